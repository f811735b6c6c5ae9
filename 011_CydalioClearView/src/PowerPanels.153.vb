' Keeps a recent-documents list in a ribbon's right pane, holding each file path in a string
' collection in step with a ribbon item placed `listTopIndex` positions further into the pane's
' items. Inserts and removals touch both collections at matching positions, and saving writes the
' path collection to the application settings. Each item shows the file's name with a pin toggle,
' and clicking it passes the full path to a load delegate.
Imports System.IO
Imports System.Collections.Specialized

Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region " Methods "
    Partial Private Class RecentDocumentList
        Private ReadOnly rightPaneItems As RibbonItemCollection
        ''' <summary>
        ''' Index i here matches ribbon item `listTopIndex + i`, so both must change together.
        ''' </summary>
        Private ReadOnly files As StringCollection
        Private ReadOnly listTopIndex As Integer

        ''' <summary>
        ''' Scans entries by position, comparing full paths, and returns -1 when no entry matches.
        ''' </summary>
        Private Function IndexOf(ByVal fullFileName As String) As Integer
            Dim i As Integer
            For i = 0 To Me.Count - 1
                Dim searchedItem As RecentDocumentItem = Me(i)
                If searchedItem.FullFileName = fullFileName Then
                    Return i
                End If
            Next
            Return (-1)
        End Function
        ''' <summary>
        ''' With `listTopIndex` 2, removing i = 0 drops ribbon item 2 and path 0, keeping the two
        ''' aligned.
        ''' </summary>
        Private Sub RemoveAt(ByVal i As Integer)
            Me.rightPaneItems.RemoveAt(Me.listTopIndex + i)
            Me.files.RemoveAt(i)
        End Sub
        Private Sub Insert(ByVal i As Integer, ByVal item As RecentDocumentItem)
            Me.rightPaneItems.Insert(Me.listTopIndex + i, item)
            Me.files.Insert(i, item.FullFileName)
        End Sub
        ''' <summary>
        ''' Does nothing while the path collection is Nothing; otherwise stores it and persists
        ''' settings.
        ''' </summary>
        Public Sub SaveRecentDocumentList()
            If (Me.files IsNot Nothing) Then
                My.Settings.RecentDocuments = Me.files
                My.Settings.Save()
            End If
        End Sub

        Partial Public Class RecentDocumentItem
            Inherits RibbonListItem

            Private ReadOnly label As RibbonLabel
            Private WithEvents pin As RibbonToggleButton
            Private ReadOnly fullFileNameValue As String
            Private ReadOnly loadDocument As LoadDocumentDelegate
            Public Sub New(ByVal MyRenamedFullFileName As String, ByVal MyPinned As Boolean, ByVal MyLoadDocument As LoadDocumentDelegate)
                MyBase.New
                Me.InitializeComponent
                Me.fullFileNameValue = MyRenamedFullFileName
                Me.loadDocument = MyLoadDocument
                ' The label shows only the name part, e.g. "C:\Docs\report.txt" gives
                ' "report.txt"; the tooltip keeps the full path.
                Dim str As String = New FileInfo(MyRenamedFullFileName).Name
                Me.label = New RibbonLabel(str)
                Me.pin = New RibbonToggleButton
                Me.pin.CanDepress = True
                Me.pin.Pressed = MyPinned
                ' Called before the toggle is added so its first image already matches `MyPinned`.
                Me.SetPinImage()
                MyBase.Items.Add(Me.label)
                MyBase.Items.Add(Me.pin)
                Me.ToolTip = MyRenamedFullFileName
            End Sub
            ''' <summary>
            ''' For "C:\Docs\report.txt" returns "report"; returns an empty string for null or empty
            ''' input, a missing file, or any exception.
            ''' </summary>
            Private Function GetDocumentName(ByVal MyFileName As String) As String
                If String.IsNullOrEmpty(MyFileName) Then
                    Return String.Empty
                End If
                If File.Exists(MyFileName) Then
                    Dim info As New FileInfo(MyFileName)
                    Try
                        If info.Exists Then
                            Dim name As String = Replace(info.Name, info.Extension, String.Empty)
                            name = Replace(name, "\", String.Empty)
                            name = Replace(name, "/", String.Empty)
                            name = Replace(name, info.DirectoryName, String.Empty)
                            Return name
                        End If
                    Catch ex As Exception
                    End Try
                End If
                Return String.Empty
            End Function
            ''' <summary>
            ''' Keeps the pinned or unpinned image in step with the toggle after each press.
            ''' </summary>
            Private Sub Pin_PressedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pin.PressedChanged
                Me.SetPinImage()
            End Sub
            Private Sub Me_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
                ' Hands the stored full path, not the label text, to the delegate given at
                ' construction.
                Me.loadDocument(Me.FullFileName)
            End Sub
            Private Sub SetPinImage()
                If Me.pin.Pressed Then
                    Me.pin.SmallImage = My.Resources.Pinned
                Else
                    Me.pin.SmallImage = My.Resources.Unpinned
                End If
            End Sub
            Public ReadOnly Property FullFileName As String
                Get
                    Return Me.fullFileNameValue
                End Get
            End Property
            Public ReadOnly Property Pinned As Boolean
                Get
                    ' Read live from the toggle, so it reflects the user's latest press.
                    Return Me.pin.Pressed
                End Get
            End Property
        End Class
    End Class
#End Region

End Class
