' Recursively walks a directory tree from a start path and collects FileInfo objects for files
' matching any of several semicolon-separated patterns. StartSearch rejects an empty path and
' skips re-entry through the started flag. SearchDir then goes depth-first, calling CheckFiles on
' each directory before descending into its subdirectories. Matches accumulate in the one list the
' constructor creates, which is never cleared, so repeated searches append. ShowPath is raised per
' subdirectory and Finish once per completed walk.
Imports Cydalio.Common.Files
Imports System.IO
Namespace Files

    Public Class SearchFiles

#Region "Properties"

        Private mvarStartPath As String
        Private mvarSearchFilename As String
        Private mvarIsStarted As Boolean
        Private mvarFileArray As ArrayList
        Private mvarFoundFilesArray As ArrayList
        Public Event ShowPath(ByVal Path As String)
        Public Event Finish(ByVal FoundItems As ArrayList, ByVal path As String)
#End Region


#Region "ctor"

        Public Sub New(ByVal StartPath As String, ByVal SearchFilename As String)
            mvarIsStarted = False

            mvarFileArray = New ArrayList

            mvarFoundFilesArray = New ArrayList
            Me.mvarStartPath = StartPath

            Me.mvarSearchFilename = SearchFilename

            Me.mvarFileArray.Clear()

            ' Each segment becomes its own GetFiles pattern, so "*.txt;*.log" gives two entries,
            ' and a trailing ";" adds an empty entry.
            Dim arr As String() = mvarSearchFilename.Split(";"c)
            Me.mvarFileArray.AddRange(arr)
        End Sub

#End Region

#Region "Public Properties"
        Public ReadOnly Property SearchFor() As String
            Get
                Return mvarSearchFilename
            End Get
        End Property

        Public ReadOnly Property StartPath() As String
            Get
                Return mvarStartPath
            End Get
        End Property

        Public ReadOnly Property Started() As Boolean
            Get
                Return mvarIsStarted
            End Get
        End Property

        Public ReadOnly Property FoundFiles() As ArrayList
            Get
                Return mvarFoundFilesArray
            End Get
        End Property
#End Region

#Region "Methods"

        Public Sub StartSearch()
            If Me.mvarStartPath = "" Then
                MsgBox("You have to specify a starting directory to search.", MsgBoxStyle.Exclamation)
                Return
            End If

            ' If already started once don't start again
            If Not Me.mvarIsStarted Then
                ' The flag is set before the walk, so a ShowPath handler calling StartSearch
                ' returns at once. It is reset on an exception so a later call can retry.
                Me.mvarIsStarted = True
                Try
                    Me.SearchDir(Me.mvarStartPath)
                Catch
                    Me.mvarIsStarted = False
                    Throw
                End Try
            Else
                Return
            End If

            ' Handlers receive the field itself, so changes they make show up in FoundFiles.
            RaiseEvent Finish(mvarFoundFilesArray, Me.mvarStartPath)

            ' Not started, we are finished
            Me.mvarIsStarted = False

        End Sub

        Private Sub SearchDir(ByVal Path As String)
            Dim objDir As DirectoryInfo
            Dim objSubDirs As DirectoryInfo() = Nothing

            If Path = "" Then Exit Sub

            ' If the directory can't be opened or listed, objSubDirs stays Nothing. Its files are
            ' still checked, but nothing below it is searched.
            Try
                objDir = New DirectoryInfo(Path)
                objSubDirs = objDir.GetDirectories
            Catch ex As Exception
            Finally
                objDir = Nothing
            End Try
            Try
                ' Check files
                Me.CheckFiles(Path)
            Catch ex As UnauthorizedAccessException
                'no permission
            End Try
            If Not objSubDirs Is Nothing Then
                ' Loop through subdirectories

                For Each objDir In objSubDirs

                    If Not objDir Is Nothing Then
                        Try
                            ' Search the subdirectory
                            Me.SearchDir(objDir.FullName)

                            ' The event fires only after the whole subtree is searched, so deeper
                            ' paths are reported before their parents. An
                            ' UnauthorizedAccessException during that subtree skips it.
                            RaiseEvent ShowPath(objDir.FullName)

                        Catch ex As UnauthorizedAccessException
                        End Try
                    End If

                Next
            End If
        End Sub
        Private Sub CheckFiles(ByVal Path As String)
            Dim resultPath As FileInfo()
            Dim s2 As String
            For Each s2 In mvarFileArray
                Try
                    resultPath = New DirectoryInfo(Path).GetFiles(s2)
                    If resultPath IsNot Nothing Then
                        Me.mvarFoundFilesArray.AddRange(resultPath)

                    End If
                Catch ex As Exception
                    ' A failure on one pattern abandons the remaining patterns for this directory,
                    ' but matches already added are kept.
                    Return
                End Try

            Next
        End Sub

#End Region


    End Class
End Namespace
