' Models a solution's directory on disk as a node in a tree of folders and *.Cydalio files,
' building its child folders and files from the directory whenever the cached lists are empty. All
' disk work goes through the stored full path, which the constructor, RenameFolder and
' ParentChanged set, and the display name is read from the directory's last path segment when the
' directory exists. The AddItem overloads copy a file or a whole directory into this folder,
' picking a "Copy of" name through the shared name helpers when the target is taken, then add the
' result to the cached lists. Refresh empties those lists so the next access rescans disk, while a
' rename or parent change pushes the new path down through the children already loaded. A short
' HTML-style tooltip shows the folder name, solution name and location.
Option Explicit On

Imports System.IO
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Numbers
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.ToolTipFormatting
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.OlapServer
Imports Cydalio.Common.Strings

Public Class SolutionFolder
    Implements Cydalio.Common.IToolTip

    ''' <summary>
    ''' Last segment of the directory path, e.g. "Sales" for "C:\R\Sales"; stays empty when the
    ''' directory did not exist at construction or rename time, which also makes ParentChanged build
    ''' a path ending in "\".
    ''' </summary>
    Private mvarDisplayName As String

    ''' <summary>
    ''' Full directory path; every scan, copy and rename starts from it, and children derive theirs
    ''' from it through ParentChanged.
    ''' </summary>
    Private mvarDisplayLocation As String

    Private mvarSolution As Solution

    Private mvarParent As SolutionFolder

    ''' <summary>
    ''' Cached child folders; an empty list counts as not yet loaded, so a folder without
    ''' subdirectories is rescanned from disk on every access.
    ''' </summary>
    Private mvarSolutionFolders As SolutionFolders

    ''' <summary>
    ''' Cached *.Cydalio files, loaded and reloaded under the same empty-means-unloaded rule as the
    ''' folders.
    ''' </summary>
    Private mvarSolutionFiles As SolutionFiles

    Private mvarIsDeleteable As Boolean

    Private mvarType As SolutionFolderType

    ''' <summary>
    ''' Path is stored as given and is not required to exist; a folder with no parent is typed Root,
    ''' any other Child.
    ''' </summary>
    Public Sub New(ByRef MySolution As Solution, ByVal MyParent As SolutionFolder, ByVal MyDirectory As String)

        MyBase.New()

        mvarSolution = MySolution
        mvarParent = MyParent
        mvarDisplayLocation = MyDirectory
        mvarDisplayName = ""
        mvarIsDeleteable = True

        If MyParent Is Nothing Then
            mvarType = SolutionFolderType.Root
        Else
            mvarType = SolutionFolderType.Child
        End If

        ' Runs after the path is stored because the name is read from that path.
        Me.InitialiseRepository()

    End Sub

    Private Sub InitialiseRepository()

        ' Any exception from reading the directory is swallowed, leaving the display name as it
        ' was.
        Try

            If mvarDisplayLocation Is Nothing Then

                Exit Sub

            ElseIf mvarDisplayLocation.Equals(String.Empty) Then

                Exit Sub

            End If

            Dim myDirectory As New DirectoryInfo(mvarDisplayLocation)

            If myDirectory.Exists Then

                ' A directory missing on disk keeps the previous name, so after a rename to a path
                ' that does not exist the old name stays.
                mvarDisplayName = myDirectory.Name

            End If

        Catch ex As Exception

        End Try

    End Sub

    Public ReadOnly Property Solution() As Solution
        Get
            solution = mvarSolution
        End Get
    End Property

    Public ReadOnly Property Parent() As SolutionFolder

        Get
            Parent = mvarParent

        End Get
    End Property

    Public ReadOnly Property SolutionFolders() As SolutionFolders
        Get

            If mvarSolutionFolders Is Nothing Then

                mvarSolutionFolders = New SolutionFolders

            End If

            ' The collection object is kept and refilled in place, so a reference taken earlier
            ' sees the new entries.
            If mvarSolutionFolders.Count = 0 Then

                Try
                    Dim mySubDirectories() As System.IO.DirectoryInfo
                    Dim mySolutionFolder As SolutionFolder

                    If mvarDisplayLocation Is Nothing Then

                        Return mvarSolutionFolders

                    ElseIf mvarDisplayLocation.Equals(String.Empty) Then

                        Return mvarSolutionFolders

                    End If

                    Dim directory As New DirectoryInfo(mvarDisplayLocation)

                    If directory.Exists Then

                        mySubDirectories = directory.GetDirectories

                        If Not mySubDirectories Is Nothing AndAlso mySubDirectories.Length > 0 Then

                            For i As Integer = mySubDirectories.GetLowerBound(0) To mySubDirectories.GetUpperBound(0)

                                ' Each child gets this folder as parent and the subdirectory's
                                ' full path; the child sets its own name from that path.
                                mySolutionFolder = New SolutionFolder(Solution, Me, mySubDirectories(i).FullName)
                                ' The directory can vanish between listing and checking, so only
                                ' folders still on disk are kept.
                                If mySolutionFolder.IsValid Then

                                    mvarSolutionFolders.Add(mySolutionFolder)

                                End If

                            Next

                        End If

                    End If

                Catch ex As Exception

                    ' By this point the collection already exists, so folders added before a
                    ' failure are kept and, being non-empty, are not rescanned next time.
                    If mvarSolutionFolders Is Nothing Then

                        mvarSolutionFolders = New SolutionFolders

                    End If

                End Try

            End If

            Return mvarSolutionFolders

        End Get
    End Property

    Public ReadOnly Property SolutionFiles() As SolutionFiles
        Get

            If mvarSolutionFiles Is Nothing Then

                mvarSolutionFiles = New SolutionFiles

            End If

            If mvarSolutionFiles.Count = 0 Then

                Try

                    Dim myDirectory As DirectoryInfo
                    Dim myFiles() As System.IO.FileInfo
                    Dim myFile As System.IO.FileInfo
                    Dim mySolutionFile As SolutionFile

                    If mvarDisplayLocation Is Nothing Then

                        Return mvarSolutionFiles

                    ElseIf mvarDisplayLocation.Equals(String.Empty) Then

                        Return mvarSolutionFiles

                    End If

                    myDirectory = New DirectoryInfo(mvarDisplayLocation)

                    If myDirectory.Exists Then

                        ' Only files with the .Cydalio extension are listed; other files in the
                        ' directory never appear.
                        myFiles = myDirectory.GetFiles("*.Cydalio")
                        If Not myFiles Is Nothing AndAlso myFiles.Length > 0 Then

                            For Each myFile In myFiles

                                ' Failures here or in the listing are swallowed, so a partial or
                                ' empty list can come back without any error.
                                mySolutionFile = New SolutionFile(Me, myFile)

                                If mySolutionFile.IsValid Then

                                    mvarSolutionFiles.Add(mySolutionFile)

                                End If

                            Next

                        End If

                    End If

                Catch ex As Exception

                End Try

            End If

            Return mvarSolutionFiles

        End Get
    End Property


    Public ReadOnly Property DisplayName() As String
        Get
            Return mvarDisplayName

        End Get
    End Property

    Public ReadOnly Property DisplayLocation() As String
        Get

            Return mvarDisplayLocation

        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean

        Get
            ' Checked against disk on every call, not against the cached name.
            Return Directory.Exists(Me.DisplayLocation)
        End Get
    End Property

    Public Property Type() As SolutionFolderType
        Get
            Type = mvarType

        End Get
        Set(ByVal Value As SolutionFolderType)
            mvarType = Value

        End Set
    End Property

    ''' <summary>
    ''' Copies the given file into this folder and returns the new entry, or Nothing on any failure.
    ''' A name clash gives "Copy of Sales.Cydalio", then "Copy1 of Sales.Cydalio", and so on.
    ''' </summary>
    Public Function AddItem(ByRef MyItem As SolutionFile, Optional ByRef newName As String = Nothing) As SolutionFile

        Dim myLocation As String
        Dim myFileName As String

        ' Target path joins this folder's location with the item's Name and Extension, so Name
        ' must come without the extension.
        myLocation = Me.DisplayLocation & "\" & MyItem.Name & MyItem.Extension

        myFileName = MyItem.Name

        Try

            Dim myNewFile As SolutionFile
            Dim myNewName As String
            ' The file list is loaded before the copy, so the scan runs while the new file is not
            ' yet on disk and the file is then added once, below.
            Dim myFiles As SolutionFiles = Me.SolutionFiles

            If String.IsNullOrEmpty(myLocation) Then

                Return Nothing

            ElseIf IO.File.Exists(myLocation) Then

                myLocation = GetCopyFileName(Me.DisplayLocation, myFileName, MyItem.Extension, 100000)

            End If

            ' File.Copy does not overwrite, so a file created at the chosen path after the check
            ' makes the copy fail and the method return Nothing.
            IO.File.Copy(MyItem.FullName, myLocation)

            myNewFile = New SolutionFile(Me, New FileInfo(myLocation))

            myNewName = myNewFile.Name

            ' The new name is written back only when the caller passed a value; with the default
            ' Nothing the caller cannot receive it.
            If Not newName Is Nothing Then

                newName = myNewName

            End If

            ' A copy that its SolutionFile reports as invalid stays on disk, but is neither listed
            ' nor returned.
            If myNewFile.IsValid Then

                myFiles.Add(myNewFile)

                Return myNewFile

            End If

        Catch ex As Exception

        End Try


        Return Nothing

    End Function

    ''' <summary>
    ''' Copies a whole directory into this folder and returns the listed entry, or Nothing on any
    ''' failure.
    ''' </summary>
    Public Function AddItem(ByRef MyItem As SolutionFolder, Optional ByRef MyNewName As String = Nothing) _
   As SolutionFolder


        Dim myNewFolder As SolutionFolder
        Dim myLocation As String
        Dim myFileName As String

        myLocation = Me.DisplayLocation & "\" & MyItem.DisplayName

        myFileName = MyItem.DisplayName

        Try

            Dim myFolderName As String
            Dim myFolders As SolutionFolders = Me.SolutionFolders

            ' Refuses when this folder has files and already lists a folder under the item's own
            ' location, that is, when the item is already a direct child here.
            If Me.SolutionFiles.Count > 0 AndAlso Not Me.SolutionFolders(MyItem.DisplayLocation) Is Nothing Then

                Return Nothing

            ElseIf String.IsNullOrEmpty(myLocation) Then

                Return Nothing

            ElseIf IO.Directory.Exists(myLocation) Then

                ' A clash yields "Copy of Sales", then "Copy1 of Sales", and so on, checked
                ' against directories only.
                myLocation = GetCopyDirectoryName(Me.DisplayLocation, myFileName, 100000)

            End If

            ' AllDialogs shows the shell's progress and error dialogs; a user cancel raises an
            ' exception, which is caught, so Nothing is returned.
            Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(MyItem.DisplayLocation, myLocation, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs)

            ' The location as the disk lists it, so the folders, read from disk when there were none, hold it once.
            myNewFolder = New SolutionFolder(Me.Solution, Me, New IO.DirectoryInfo(myLocation).FullName)

            myFolderName = myNewFolder.DisplayName

            ' Unlike the file overload, the name is written back only when the caller passed a
            ' non-empty string.
            If Not String.IsNullOrEmpty(MyNewName) Then

                MyNewName = myFolderName

            End If

            If myNewFolder.IsValid Then

                myFolders.Add(myNewFolder)

                ' The listed folder is returned: the one read from disk, if it was.
                Return Me.SolutionFolders(myNewFolder.DisplayLocation)

            End If

        Catch ex As Exception

        End Try

        Return Nothing


    End Function

    ''' <summary>
    ''' Returns Nothing for a blank name; otherwise returns the file even when it is invalid, so
    ''' callers must check IsValid themselves.
    ''' </summary>
    Public Function GetQueryFile(ByVal MyFileName As String) As SolutionFile

        Dim myFile As SolutionFile = Nothing

        If Not String.IsNullOrEmpty(MyFileName) Then

            ' The folder's files are read before a new one is written, and the file joins them, so the
            ' explorer's node, the folder's scans and the saved document hold one file.
            Dim myFiles As SolutionFiles = Me.SolutionFiles
            ' A file already written there (a repository report's XML) is read as it stands.
            If IO.File.Exists(MyFileName) Then
                myFile = New SolutionFile(Me, New FileInfo(MyFileName))
            Else
                ' A name with no file on disk yet is handed to CreateInstance, which decides the
                ' file's location and contents.
                myFile = SolutionFile.CreateInstance(Me, MyFileName)
            End If
            If myFile.IsValid Then myFiles.Add(myFile)

        End If

        Return myFile

    End Function

    ''' <summary>
    ''' Returns a free full path for a copy and updates MyStartName to the chosen name. For example,
    ''' with "C:\R", "Sales" and ".Cydalio", the first try is "C:\R\Copy of Sales.Cydalio". If
    ''' that exists, the next is "C:\R\Copy1 of Sales.Cydalio", and MyStartName becomes "Copy1 of
    ''' Sales".
    ''' </summary>
    Public Shared Function GetCopyFileName(ByVal MyLocation As String, ByRef MyStartName As String, ByVal MyExtension As String, _
                                        Optional ByVal myLimit As Integer = 100000) As String

        Dim i As Integer
        Dim myNewName As String
        Dim myArray() As String

        myNewName = MyLocation & "\Copy of " & MyStartName & MyExtension

        If Not System.IO.File.Exists(myNewName) Then

            MyStartName = "Copy of " & MyStartName

            Return myNewName

        End If

        ' Numbered names run from "Copy1 of" upward, with no space between "Copy" and the number.
        For i = 1 To myLimit

            myArray = New String(5) {}

            myArray(0) = MyLocation
            myArray(1) = "\Copy"
            myArray(2) = i.ToString
            myArray(3) = " of "
            myArray(4) = MyStartName
            myArray(5) = MyExtension

            myNewName = String.Concat(myArray)

            If Not System.IO.File.Exists(myNewName) Then

                MyStartName = "Copy" & i.ToString & " of " & MyStartName

                Return myNewName

            End If

        Next

        ' After the loop the counter is one past the limit, so the search restarts from "Copy of"
        ' with the limit doubled, e.g. 100000 then 200000.
        If i > myLimit Then

            Return GetCopyFileName(MyLocation, MyStartName, MyExtension, myLimit * 2)

        End If

        Return MyStartName & "_" & GuidHelper.GetGUID(False, True)

    End Function


    ''' <summary>
    ''' Directory counterpart of GetCopyFileName without an extension: with "C:\R" and "Sales" it
    ''' tries "C:\R\Copy of Sales", then "C:\R\Copy1 of Sales", and sets MyStartName to the chosen
    ''' name.
    ''' </summary>
    Public Shared Function GetCopyDirectoryName(ByVal MyLocation As String, ByRef MyStartName As String, _
                                                Optional ByVal myLimit As Integer = 100000) As String

        Dim i As Integer
        Dim myNewName As String
        Dim myArray() As String

        myNewName = MyLocation & "\Copy of " & MyStartName

        If Not System.IO.Directory.Exists(myNewName) Then

            MyStartName = "Copy of " & MyStartName

            Return myNewName

        End If

        For i = 1 To myLimit

            myArray = New String(4) {}

            myArray(0) = MyLocation
            myArray(1) = "\Copy"
            myArray(2) = i.ToString
            myArray(3) = " of "
            myArray(4) = MyStartName

            myNewName = String.Concat(myArray)

            If Not System.IO.Directory.Exists(myNewName) Then

                MyStartName = "Copy" & i.ToString & " of " & MyStartName

                Return myNewName

            End If

        Next

        If i > myLimit Then

            Return GetCopyDirectoryName(MyLocation, MyStartName, myLimit * 2)

        End If

        Return MyStartName & "_" & GuidHelper.GetGUID(False, True)

    End Function

    ''' <summary>
    ''' Unlike the copy helpers, this appends a space and a counter. "Sales" becomes
    ''' "C:\R\Sales.Cydalio", then "C:\R\Sales 1.Cydalio", and MyStartName becomes "Sales 1". It
    ''' is left unchanged when the plain name is free.
    ''' </summary>
    Public Shared Function GetFileName(ByVal MyLocation As String, ByRef MyStartName As String, _
                                   ByVal MyExtension As String) As String

        Dim i As Integer
        Dim myNewName As String
        Dim MyArray() As String

        myNewName = MyLocation & "\" & MyStartName & MyExtension

        If Not System.IO.File.Exists(myNewName) Then

            Return myNewName

        End If

        ' Counts from 1, so "Sales" is followed by "Sales 1", "Sales 2" and so on; no "Sales 0" is
        ' tried.
        For i = 1 To Int32.MaxValue

            MyArray = New String(5) {}
            MyArray(0) = MyLocation
            MyArray(1) = "\"
            MyArray(2) = MyStartName
            MyArray(3) = " "
            MyArray(4) = i.ToString
            MyArray(5) = MyExtension

            myNewName = String.Concat(MyArray)

            If Not System.IO.File.Exists(myNewName) Then

                MyStartName = MyStartName & " " & i.ToString

                Return myNewName

            End If

        Next

        ' Reached only once every counter is taken; the name becomes a GUID string.
        MyStartName = GuidHelper.GetGUID(False, True)

        myNewName = MyLocation & "\" & MyStartName & MyExtension

        Return myNewName

    End Function

    ''' <summary>
    ''' Empties both caches in place so the next SolutionFolders or SolutionFiles access rescans
    ''' disk; holders of the old collections see them empty until then.
    ''' </summary>
    Public Sub Refresh()

        If Not (mvarSolutionFolders Is Nothing) Then

            mvarSolutionFolders.Clear()

        End If

        If Not mvarSolutionFiles Is Nothing Then

            mvarSolutionFiles.Clear()

        End If

    End Sub


    ''' <summary>
    ''' Updates bookkeeping only, without touching disk: the new path is the new parent's location
    ''' plus this folder's current name, so the directory must already have been moved there. The
    ''' folder's type is left unchanged.
    ''' </summary>
    Friend Sub ParentChanged(ByVal MyParent As SolutionFolder)

        Me.mvarParent = MyParent
        mvarDisplayLocation = mvarParent.DisplayLocation & "\" & mvarDisplayName
        ' Cascades depth-first through the loaded children only; unloaded ones get correct paths
        ' when they are later read from disk.
        ChangeChildrenLocation()

    End Sub

    ''' <summary>
    ''' Each child rebuilds its path from this folder's DisplayLocation, so that field must be
    ''' updated before this runs.
    ''' </summary>
    Private Sub ChangeChildrenLocation()

        If Not (mvarSolutionFiles Is Nothing) AndAlso mvarSolutionFiles.Count > 0 Then

            For Each myItem As SolutionFile In mvarSolutionFiles

                myItem.ParentChanged(Me)

            Next

        End If

        If Not (mvarSolutionFolders Is Nothing) AndAlso mvarSolutionFolders.Count > 0 Then

            For Each myItem As SolutionFolder In mvarSolutionFolders

                myItem.ParentChanged(Me)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Renames the directory on disk and returns True on success; on failure returns False with
    ''' MyErrorInfo set, always with code 1000, so cases differ only by message.
    ''' </summary>
    Public Function RenameFolder(ByVal MyNewName As String, ByRef MyErrorInfo As ApplicationError) As Boolean

        Dim myLocation As String
        Dim myExists As Boolean

        If String.IsNullOrEmpty(MyNewName) Then

            MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.High, 1000, _
                                                       "Folder name cannot be blank.", GetType(SolutionFolder).Name _
                                                , "")

            Return False

        ElseIf Me.DisplayName.Equals(MyNewName) Then

            Return True

        End If

        Try

            ' A root folder has no parent; the exception raised here is caught and reported
            ' through MyErrorInfo.
            myLocation = mvarParent.DisplayLocation & "\" & MyNewName

            ' A name differing only in case is not treated as taken: renaming "sales" to "Sales"
            ' passes even though Directory.Exists finds the old directory.
            myExists = System.IO.Directory.Exists(myLocation) AndAlso _
                Not String.Equals(Me.DisplayName, MyNewName, StringComparison.OrdinalIgnoreCase)

            If myExists = False Then
                ' Moves the directory, then stores the new path, rereads the name from disk and
                ' passes the path down to the loaded children, in that order.
                Rename(Me.DisplayLocation, myLocation)
                mvarDisplayLocation = myLocation

                Me.InitialiseRepository()

                Me.ChangeChildrenLocation()

                Return True

            Else

                MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.High, 1000, _
                                                       "Folder name already exists.", GetType(SolutionFolder).Name _
                                                , "")

            End If

            Return False

        Catch ex As Exception

            MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.High, 1000, ex.Message, _
                                               GetType(SolutionFolder).Name, "")

            Return False

        End Try

    End Function


    ''' <summary>
    ''' Only the short tooltip has content; this one is always empty.
    ''' </summary>
    Public ReadOnly Property LongTooltip() As String Implements Cydalio.Common.IToolTip.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Builds markup with a folder-icon header holding the name, a rule, then a two-row table of
    ''' solution name and location. Each placeholder is replaced inside its own fragment before that
    ''' fragment is appended.
    ''' </summary>
    Public ReadOnly Property ShortTooltip() As String Implements Cydalio.Common.IToolTip.ShortTooltip
        Get
            Dim mySection As String
            Dim myTip As String

            myTip = String.Empty
            myTip &= "<table><tr><td><parm><img src='res://FolderClosed'></parm></td>"
            myTip &= "<td><parm></parm></td>"
            myTip &= "<td><b><parm>@Title</parm></b></td></tr></table>"

            myTip = Replace(myTip, "@Title", Me.DisplayName)

            myTip &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

            mySection = String.Empty

            myTip &= "<table>"

            mySection = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            ' The row labels are the literal strings "@Solution" and "@Location", not values taken
            ' from the folder.
            mySection = Replace(mySection, "@PropertyName", "@Solution")
            mySection = Replace(mySection, "@PropertyValue", Me.Solution.DisplayName)

            myTip &= mySection

            mySection = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            mySection = Replace(mySection, "@PropertyName", "@Location")
            mySection = Replace(mySection, "@PropertyValue", Me.DisplayLocation)

            myTip &= mySection

            myTip &= "</table>"

            ShortTooltip = myTip

        End Get

    End Property
    Public Sub SetToolTip() Implements Cydalio.Common.IToolTip.SetToolTip


    End Sub

End Class
