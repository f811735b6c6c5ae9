' Builds and updates a tree of solutions, report folders and report files, where each node carries
' its model object in Tag. AddFolders and AddFiles fill in a node's children from its tagged
' Solution or SolutionFolder, showing a wait cursor and a status-bar progress message on the host
' form while they run. AddFolder and AddFile insert a single item under the node found by
' FindTreeNode, which returns its result through the shared mvarFindNode field. The host form is
' cast to IStatusBar, so it must implement that interface.
#Region "Imports"

Imports Cydalio.Win.Controls
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports Cydalio.Common

#End Region

Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense

#Region " Member Variables "


#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' Adds a node for each valid subfolder of the parent's tagged object: a Solution contributes
    ''' its Reports folders, and a SolutionFolder contributes its own subfolders. Any other tag type
    ''' adds nothing.
    ''' </summary>
    Private Sub AddFolders(ByVal MyParentNode As TreeNode)

        Dim MyFolders As SolutionFolders
        Dim MyFolder As SolutionFolder
        Dim MyChildParentNode As TreeNode

        ' An untagged node, such as the dummy placeholder, returns before the cursor and status
        ' bar are changed, so there is nothing to restore.
        If MyParentNode.Tag Is Nothing Then
            Return
        End If

        MyFolders = Nothing

        Me.FindForm.Cursor = Cursors.WaitCursor
        CType(Me.FindForm, IStatusBar).SetPanelProgress("Adding Folders...", True)

        Try

            ' Select Case True runs the first case whose expression is True. GetType Is tests for
            ' the exact type, so subclasses of Solution or SolutionFolder match neither case.
            Select Case True
                Case MyParentNode.Tag.GetType Is GetType(Solution)
                    MyFolders = New SolutionFolders
                    MyFolders.AddRange(CType(MyParentNode.Tag, Solution).Reports.SolutionFolders)
                Case MyParentNode.Tag.GetType Is GetType(SolutionFolder)
                    MyFolders = CType(MyParentNode.Tag, SolutionFolder).SolutionFolders
            End Select

            Select Case True
                Case Not MyFolders Is Nothing AndAlso MyFolders.Count > 0

                    For Each MyFolder In MyFolders

                        If MyFolder.IsValid Then

                            MyChildParentNode = New TreeNode(MyFolder.DisplayName)
                            MyChildParentNode.SelectedImageIndex = 9
                            MyChildParentNode.ImageIndex = 9
                            MyChildParentNode.Tag = MyFolder
                            ' The placeholder child gives the folder an expand glyph before its
                            ' own contents are loaded.
                            MyChildParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))

                            MyParentNode.Nodes.Add(MyChildParentNode)

                        End If

                    Next

            End Select

        Catch ex As Exception
            ' Errors are shown to the user instead of being rethrown, and the cleanup below runs
            ' after the Try in either case.
            MessageBox.Show(ex.Message, "Adding Folders", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        CType(Me.FindForm, IStatusBar).SetPanelProgress("", False)
        Me.FindForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Adds a node for each valid report file of a tagged SolutionFolder. A Solution node gets no
    ''' files here.
    ''' </summary>
    Private Sub AddFiles(ByVal MyParentNode As TreeNode)

        Dim MyFiles As SolutionFiles
        Dim MyFile As SolutionFile
        Dim MyChildParentNode As TreeNode

        Me.FindForm.Cursor = Cursors.WaitCursor
        CType(Me.FindForm, IStatusBar).SetPanelProgress("Adding Reports...", True)

        Try

            If MyParentNode.Tag Is Nothing Then
                ' Exit Try jumps past the Catch to the cleanup lines, so the wait cursor and
                ' progress message set above are still reset.
                Exit Try
            End If

            MyFiles = Nothing

            If MyParentNode.Tag.GetType Is GetType(SolutionFolder) Then
                MyFiles = CType(MyParentNode.Tag, SolutionFolder).SolutionFiles
            End If

            If MyFiles Is Nothing Then
                Exit Try
            End If

            If MyFiles.Count <= 0 Then
                Exit Try
            End If

            For Each MyFile In MyFiles

                If MyFile.IsValid Then

                    MyChildParentNode = New TreeNode(MyFile.Name)
                    MyChildParentNode.SelectedImageIndex = 36
                    MyChildParentNode.ImageIndex = 36
                    MyChildParentNode.Tag = MyFile
                    MyParentNode.Nodes.Add(MyChildParentNode)

                End If

            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Adding Reports", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        CType(Me.FindForm, IStatusBar).SetPanelProgress("", False)
        Me.FindForm.Cursor = Cursors.Default

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Inserts one folder node under its parent's node unless a sibling folder already has the same
    ''' DisplayLocation. The comparison ignores case through ToUpper, so "Reports\Sales" matches
    ''' "reports\SALES". A folder with no parent, or whose parent has no node, is ignored.
    ''' </summary>
    Friend Sub AddFolder(ByVal MySolutionFolder As SolutionFolder)

        Dim MyNode As TreeNode
        Dim MyParentNode As TreeNode
        Dim MyParentFolder As SolutionFolder
        Dim sourceFound As Boolean

        If MySolutionFolder Is Nothing Then
            Return
        End If

        If MySolutionFolder.Parent Is Nothing Then
            Return
        End If

        ' The field is cleared first because FindTreeNode reports through it, and a stale node
        ' from an earlier search would otherwise be used as the parent.
        mvarFindNode = Nothing
        FindTreeNode(MySolutionFolder.Parent, Me.Nodes)

        If Not mvarFindNode Is Nothing Then

            sourceFound = False

            If mvarFindNode.Nodes.Count > 0 Then

                ' The loop keeps running after a match because only the flag is needed.
                For Each MyParentNode In mvarFindNode.Nodes
                    If Not MyParentNode.Tag Is Nothing AndAlso MyParentNode.Tag.GetType Is GetType(SolutionFolder) Then
                        MyParentFolder = CType(MyParentNode.Tag, SolutionFolder)
                        If String.Equals(MySolutionFolder.DisplayLocation.ToUpper, MyParentFolder.DisplayLocation.ToUpper) Then
                            sourceFound = True
                        End If
                    End If
                Next

            End If

            If Not sourceFound Then

                MyNode = New TreeNode(MySolutionFolder.DisplayName)
                MyNode.SelectedImageIndex = 9
                MyNode.ImageIndex = 9
                MyNode.Tag = MySolutionFolder
                MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))

                mvarFindNode.Nodes.Add(MyNode)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Works like AddFolder, but detects duplicates by FullName and only among file siblings. The
    ''' new node also becomes the selected node.
    ''' </summary>
    Friend Sub AddFile(ByVal MyDestFile As SolutionFile)

        Dim MyNode As TreeNode
        Dim MyParentNode As TreeNode
        Dim MyParentFile As SolutionFile
        Dim sourceFound As Boolean

        mvarFindNode = Nothing
        FindTreeNode(MyDestFile.SolutionFolder, Me.Nodes)

        If mvarFindNode Is Nothing Then
            Return
        End If

        sourceFound = False

        If mvarFindNode.Nodes.Count > 0 Then

            For Each MyParentNode In mvarFindNode.Nodes
                If Not MyParentNode.Tag Is Nothing AndAlso MyParentNode.Tag.GetType Is GetType(SolutionFile) Then
                    MyParentFile = CType(MyParentNode.Tag, SolutionFile)
                    If String.Equals(MyDestFile.FullName.ToUpper, MyParentFile.FullName.ToUpper) Then
                        sourceFound = True
                    End If
                End If
            Next

        End If

        If Not sourceFound Then

            MyNode = New TreeNode(MyDestFile.Name)
            MyNode.SelectedImageIndex = 36
            MyNode.ImageIndex = 36
            MyNode.Tag = MyDestFile

            mvarFindNode.Nodes.Add(MyNode)
            ' Only a newly added file is selected; when a duplicate is found, the current
            ' selection stays as it is.
            Me.SelectedNode = MyNode

        End If

    End Sub

#End Region

End Class
