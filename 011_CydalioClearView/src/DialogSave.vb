' A save dialog where the user names an item and picks a report folder from a tree of one solution
' or of all solutions, then exposes the result through DialogOk and SolutionFile. Folder nodes
' load lazily: each carries a "_node_Dummy_" child that BeforeExpand swaps for real subfolders
' through AddFolders. Clicks, keyboard selection and name edits all go through UpdateButtonStatus,
' which keeps txtLocation and the OK and New Folder buttons in step with mvarSelectedNode. OK and
' Cancel both end by hiding the form rather than closing it, so the caller reads DialogOk and
' SolutionFile afterwards.
Imports System.IO
Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Imports Cydalio.Common
Imports Cydalio.Common.Constants

Public Class DialogSave
    ''' <summary>
    ''' Assigned only by the parameterless InitialiseControls, from the caller's SolutionClient.
    ''' </summary>
    Private mySolutionClient As SolutionClient
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' The last clicked or selected node whose Tag is not Nothing; it is reset to Nothing whenever
    ''' a node without a Tag is chosen or the tree is rebuilt.
    ''' </summary>
    Private mvarSelectedNode As TreeNode
    Private mvarSolutionFile As SolutionFile
    ''' <summary>
    ''' WithEvents, so the Handles clauses on the tvLocation_ handlers attach only once the
    ''' tvLocation property first assigns this field.
    ''' </summary>
    Private WithEvents mvarTreeView As TreeView
    Private mvarCurrentSolution As Solution
    Private mvarCaller As IPowerPanel
    ''' <summary>
    ''' Captions come from resources; any failure there is swallowed and the designer texts remain.
    ''' A non-null MySolution limits the tree to that solution, otherwise every solution of the
    ''' caller's SolutionClient is listed.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MySolution As Solution)
        MyBase.New()
        InitializeComponent()
        mvarCaller = MyCaller
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            GroupName.Text = My.Resources.PowerPanels.ELEMENT_NAME
            GroupLocation.Text = My.Resources.PowerPanels.ELEMENT_LOCATION
            ButtonNewFolder.Text = My.Resources.PowerPanels.ELEMENT_NEW_FOLDER & "..."
            RMOptions.Text = My.Resources.PowerPanels.ELEMENT_OPTIONS
            Me.Text = My.Resources.PowerPanels.ELEMENT_SAVE
        Catch ex As Exception

        End Try

        mvarCurrentSolution = MySolution
        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)
        ' KeyPreview lets the form's KeyDown handler see Enter, Escape and F1 before the focused
        ' child control does.
        Me.KeyPreview = True
        If Not (MySolution Is Nothing) Then
            Me.InitialiseControls(MySolution)
        Else
            Me.InitialiseControls()
        End If
    End Sub
    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property
    ''' <summary>
    ''' The first access fetches the inner TreeView of HostTreeView1 and stores it in the WithEvents
    ''' field, which is what wires up the tree event handlers below.
    ''' </summary>
    Public ReadOnly Property tvLocation As TreeView
        Get
            If mvarTreeView Is Nothing Then
                mvarTreeView = HostTreeView1.TreeView
                mvarTreeView.BorderStyle = BorderStyle.None
            End If
            Return mvarTreeView
        End Get
    End Property
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return mvarSolutionFile
        End Get
    End Property
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    ''' <summary>
    ''' The type test uses GetType Is, so it matches SolutionFolder exactly and not derived types;
    ''' solution and client nodes give Nothing.
    ''' </summary>
    Public ReadOnly Property SolutionFolder() As SolutionFolder
        Get
            If mvarSelectedNode Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedNode.Tag Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedNode.Tag.GetType Is GetType(SolutionFolder) Then
                Return CType(mvarSelectedNode.Tag, SolutionFolder)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' If a node still shows only the placeholder after expanding, it is collapsed again so the
    ''' dummy entry never stays visible.
    ''' </summary>
    Private Sub tvLocation_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles mvarTreeView.AfterExpand
        Dim tnX As TreeNode
        tnX = CType(e.Node, TreeNode)
        If tnX Is Nothing Then Exit Sub
        If tnX.GetNodeCount(False) = 1 Then
            If tnX.Nodes.Item(0).Text.Equals("_node_Dummy_") Then
                tnX.Collapse()
            End If
        End If
    End Sub
    Private Sub tvLocation_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles mvarTreeView.BeforeExpand
        Dim Node As TreeNode
        Node = CType(e.Node, TreeNode)
        If Node Is Nothing Then Exit Sub
        ' Nodes already loaded have real children and exit here, so expanding them again does not
        ' duplicate folders.
        If Not Node.GetNodeCount(False) = 1 Or Not Node.Nodes.Item(0).Text = "_node_Dummy_" Then
            Exit Sub
        Else
            ' The placeholder is removed before loading; a folder with no valid subfolders ends
            ' with no children and so no expand glyph.
            Node.Nodes.Clear()
            AddFolders(e.Node)
        End If
    End Sub
    Private Sub tvLocation_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles mvarTreeView.NodeMouseClick
        mvarSelectedNode = Nothing
        If Not e.Node.Tag Is Nothing Then
            ' Setting SelectedNode also raises AfterSelect, which repeats the same selection
            ' logic.
            tvLocation.SelectedNode = CType(e.Node, TreeNode)
            mvarSelectedNode = CType(e.Node, TreeNode)
        End If
        UpdateButtonStatus()
    End Sub
    Private Sub tvLocation_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles mvarTreeView.AfterSelect
        ' Keyboard navigation moves the selection as a click does.
        mvarSelectedNode = Nothing
        If Not e.Node Is Nothing AndAlso Not e.Node.Tag Is Nothing Then
            mvarSelectedNode = e.Node
        End If
        UpdateButtonStatus()
    End Sub
    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim myValue As String
        Dim mvarSolutionFolder As SolutionFolder
        Dim mvarEnabled As Boolean
        myValue = String.Empty
        ' The folder part comes from txtLocation, which UpdateButtonStatus fills with the selected
        ' folder's DisplayLocation. For example, "C:\R" and "Sales" give "C:\R\Sales.Cydalio".
        myValue = txtLocation.Text & "\" & txtName.Text & ".Cydalio"
        mvarEnabled = String.IsNullOrEmpty(myValue)
        If mvarEnabled Then Exit Sub
        mvarEnabled = Not CheckItemName()
        If mvarEnabled Then Exit Sub
        ' The name is checked against the file system here, so an existing file stops the dialog
        ' even though the folder objects are never consulted.
        mvarEnabled = File.Exists(myValue)
        If mvarEnabled Then
            MessageBox.Show("File by this name already exists in the selected path.")
            Exit Sub
        End If
        mvarSolutionFolder = Nothing
        ' SolutionFile is built only for a SolutionFolder node; otherwise mvarSolutionFile keeps
        ' its earlier value while DialogOk still becomes True.
        mvarEnabled = Not mvarSelectedNode Is Nothing AndAlso Not mvarSelectedNode.Tag Is Nothing AndAlso mvarSelectedNode.Tag.GetType Is GetType(SolutionFolder)
        If mvarEnabled Then
            mvarSolutionFolder = mvarSelectedNode.Tag
            mvarSolutionFile = mvarSolutionFolder.GetQueryFile(myValue)
        End If
        ' Hide instead of Close keeps the form and its properties usable after ShowDialog returns.
        Me.Hide()
        mvarDialogOk = True
    End Sub
    Private Sub OnButtonCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Hide()
        mvarDialogOk = False
    End Sub
    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub
    ''' <summary>
    ''' IndexOfAny returns -1 when none of the listed characters occur in the trimmed name; for
    ''' "Q1/Q2" it returns 2, so the message shows and the result is False.
    ''' </summary>
    Private Function CheckItemName() As Boolean
        Dim _mvarResult As Boolean
        Dim _mvarValid As Boolean
        Dim InvalidFileNameCharacters As Char() = {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}
        Dim charResult As Integer = txtName.Text.Trim().IndexOfAny(InvalidFileNameCharacters)
        _mvarResult = charResult = -1
        Select Case _mvarResult
            Case True
                _mvarValid = True
            Case False
                MessageBox.Show("Invalid item name." & Chr(13) & "Since item naming is strictly followed." & _
                "Item cannot contain any of the following character." & Chr(13) & _
                "The invalid characters are: '\','/', ':', '*','?','" & Chr(34) & "','<','>',|'", _
                "Item Name checking", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                _mvarValid = False
        End Select
        Return _mvarValid
    End Function
    ''' <summary>
    ''' Builds a single root for the given solution with its Reports folder beneath it; the
    ''' ImageList is set before the null check, so it is applied even when no tree is built.
    ''' </summary>
    Private Sub InitialiseControls(ByVal MySolution As Solution)
        Dim myTreeNode As TreeNode
        tvLocation.ImageList = Caller.ImageList16
        If MySolution Is Nothing Then Exit Sub
        tvLocation.Nodes.Clear()
        tvLocation.BeginUpdate()
        myTreeNode = tvLocation.Nodes.Add(MySolution.DisplayName)
        myTreeNode.ImageIndex = 23
        myTreeNode.SelectedImageIndex = 23
        myTreeNode.Tag = MySolution
        Me.AddReports(MySolution, myTreeNode)
        myTreeNode.Expand()
        tvLocation.EndUpdate()
    End Sub
    ''' <summary>
    ''' The root "Solutions" node is tagged with the client, so it can be selected but never enables
    ''' OK, since only SolutionFolder tags do.
    ''' </summary>
    Private Sub InitialiseControls()
        Dim cnSolution As Solution
        Dim cnSolutionNode As TreeNode
        Dim mvarSolutionsNode As TreeNode
        tvLocation.ImageList = Caller.ImageList16
        mySolutionClient = CType(Caller.SolutionClient, SolutionClient)
        tvLocation.Nodes.Clear()
        tvLocation.BeginUpdate()
        mvarSolutionsNode = tvLocation.Nodes.Add("Solutions")
        mvarSolutionsNode.ImageIndex = 9
        mvarSolutionsNode.SelectedImageIndex = 9
        mvarSolutionsNode.Tag = mySolutionClient
        If Not mySolutionClient.Solutions Is Nothing AndAlso mySolutionClient.Solutions.Count > 0 Then
            For Each cnSolution In mySolutionClient.Solutions
                cnSolutionNode = mvarSolutionsNode.Nodes.Add(cnSolution.DisplayName)
                cnSolutionNode.ImageIndex = 23
                cnSolutionNode.SelectedImageIndex = 23
                cnSolutionNode.Tag = cnSolution
                Me.AddReports(cnSolution, cnSolutionNode)
            Next
            mvarSolutionsNode.Expand()
        End If
        tvLocation.EndUpdate()
    End Sub
    ''' <summary>
    ''' OK is enabled only when the trimmed name is non-empty and the selected node's Tag is a
    ''' SolutionFolder; only then does txtLocation show that folder's DisplayLocation. For example,
    ''' name "Sales" with a solution node selected leaves OK disabled and "(not selected)" shown,
    ''' and a blank name shows "(not selected)" even with a folder selected.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim myArray As Boolean
        Dim myValue As Boolean
        Dim myValid As Boolean
        myArray = True
        myArray = txtName.Text.Trim().Length > 0
        txtLocation.Text = "(not selected)"
        myValue = mvarSelectedNode Is Nothing
        If myValue Then
            myArray = False
        End If
        myValue = myArray
        If myValue Then
            myValid = Not mvarSelectedNode.Tag Is Nothing AndAlso mvarSelectedNode.Tag.GetType Is GetType(SolutionFolder)
            If myValid Then
                txtLocation.Text = CType(mvarSelectedNode.Tag, SolutionFolder).DisplayLocation
            End If
            myValid = myArray AndAlso mvarSelectedNode.Tag Is Nothing
            If myValid Then
                myArray = False
            End If
            myValid = myArray AndAlso Not mvarSelectedNode.Tag Is Nothing AndAlso mvarSelectedNode.Tag.GetType Is GetType(SolutionFolder)
            If myValid Then
                myArray = txtName.Text.Trim().Length > 0
                txtLocation.Text = CType(mvarSelectedNode.Tag, SolutionFolder).DisplayLocation
            Else
                myArray = False
            End If
        End If
        ButtonOK.Enabled = myArray
        ' New Folder depends only on a folder being selected, not on the name.
        ButtonNewFolder.Enabled = Not Me.SolutionFolder Is Nothing
    End Sub
    ''' <summary>
    ''' Only the solution's Reports folder is added, with a placeholder child so its subfolders load
    ''' on first expansion.
    ''' </summary>
    Private Sub AddReports(ByVal MySolution As Solution, ByVal MySolutionNode As TreeNode)
        Dim mySolutionFolder As SolutionFolder
        Dim myTreeNode As TreeNode
        mySolutionFolder = MySolution.Reports
        If mySolutionFolder Is Nothing Then Exit Sub
        myTreeNode = New TreeNode(mySolutionFolder.DisplayName)
        myTreeNode.ImageIndex = 9
        myTreeNode.SelectedImageIndex = 9
        myTreeNode.Tag = mySolutionFolder
        myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        MySolutionNode.Nodes.Add(myTreeNode)
    End Sub
    ''' <summary>
    ''' A Solution tag is wrapped into a new one-item collection holding its Reports folder, while a
    ''' SolutionFolder tag supplies its own subfolders; folders whose IsValid is False are skipped
    ''' and each added node gets its own placeholder.
    ''' </summary>
    Private Sub AddFolders(ByVal MyParentNode As TreeNode)
        Dim mySolutionFolders As SolutionFolders
        Dim mySolutionFolder As SolutionFolder
        Dim myTreeNode As TreeNode
        Dim myArray As Boolean
        myArray = MyParentNode.Tag Is Nothing
        If myArray Then Exit Sub
        mySolutionFolders = Nothing
        Select Case True
            Case MyParentNode.Tag.GetType Is GetType(Solution)
                mySolutionFolders = New SolutionFolders
                mySolutionFolders.Add(CType(MyParentNode.Tag, Solution).Reports)
            Case MyParentNode.Tag.GetType Is GetType(SolutionFolder)
                mySolutionFolders = CType(MyParentNode.Tag, SolutionFolder).SolutionFolders
        End Select
        myArray = mySolutionFolders Is Nothing
        If myArray Then Exit Sub
        myArray = mySolutionFolders.Count <= 0
        If myArray Then Exit Sub
        For Each mySolutionFolder In mySolutionFolders
            myArray = mySolutionFolder.IsValid
            If myArray Then
                myTreeNode = New TreeNode(mySolutionFolder.DisplayName)
                myTreeNode.ImageIndex = 9
                myTreeNode.SelectedImageIndex = 9
                myTreeNode.Tag = mySolutionFolder
                myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                MyParentNode.Nodes.Add(myTreeNode)
            End If
        Next
    End Sub
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' Needs a selected SolutionFolder whose Solution has a non-empty DisplayLocation; DialogFolder
    ''' opens at the parent's location and is disposed in Finally whether or not ShowDialog throws.
    ''' </summary>
    Private Sub OnTSNewFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewFolder.Click
        Dim mySolution As Solution
        Dim mySolutionFolderParent As SolutionFolder
        Dim mySolutionFolder As SolutionFolder
        Dim mySolutionFolders As SolutionFolders
        Dim myTreeNode As TreeNode
        Dim myFolder As DialogFolder
        Dim myArray As Boolean
        Dim myValue As Boolean
        mySolution = Nothing
        mySolutionFolderParent = Me.SolutionFolder
        myArray = mySolutionFolderParent Is Nothing
        If myArray Then Exit Sub
        mySolution = mySolutionFolderParent.Solution
        myArray = mySolution Is Nothing
        If myArray Then Exit Sub
        myArray = mySolutionFolderParent Is Nothing
        If myArray Then Exit Sub
        myArray = String.IsNullOrEmpty(mySolution.DisplayLocation)
        If myArray Then Exit Sub
        mySolutionFolder = Nothing
        myFolder = New DialogFolder(Caller.ColorSchema, mySolutionFolderParent.DisplayLocation)
        Try
            myFolder.ShowDialog(Me)
            myArray = myFolder.DialogOk
            If myArray Then
                mySolutionFolder = New SolutionFolder(mySolution, mySolutionFolderParent, myFolder.ItemLocation)
            End If
            myFolder.Close()
        Finally
            myArray = Not myFolder Is Nothing
            If myArray Then
                myFolder.Dispose()
            End If
        End Try
        myArray = Not mySolutionFolder Is Nothing AndAlso mySolutionFolder.IsValid
        If Not myArray Then Exit Sub
        ' The new folder is registered with the caller's SolutionSource and then with the parent's
        ' SolutionFolders collection, if that collection exists.
        Caller.SolutionSource.AddFolder(mySolutionFolder)
        mySolutionFolders = mySolutionFolderParent.SolutionFolders
        myArray = Not mySolutionFolders Is Nothing
        If myArray Then
            mySolutionFolders.Add(mySolutionFolder)
        End If
        myArray = Not mvarSelectedNode Is Nothing
        If Not myArray Then Exit Sub
        ' While the parent still holds its placeholder, no node is added here; the next expansion
        ' loads from SolutionFolders, which already includes the new folder, so it appears once.
        myValue = mvarSelectedNode.GetNodeCount(False) = 1 AndAlso mvarSelectedNode.Nodes.Item(0).Text = "_node_Dummy_"
        If myValue Then Exit Sub
        myTreeNode = New TreeNode(mySolutionFolder.DisplayName)
        myTreeNode.ImageIndex = 9
        myTreeNode.SelectedImageIndex = 9
        myTreeNode.Tag = mySolutionFolder
        myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        mvarSelectedNode.Nodes.Add(myTreeNode)
    End Sub
    ''' <summary>
    ''' Enter runs OK only while the button is enabled, mirroring what a mouse click allows; F1
    ''' calls the help handler, which has no body.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim myBA As Boolean

        Select Case e.KeyCode
            Case Keys.Enter
                myBA = Not ButtonOK.Enabled
                If myBA Then Exit Sub
                OnButtonOkClick(Nothing, EventArgs.Empty)
            Case Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case Keys.F1
                OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select
    End Sub
    ''' <summary>
    ''' Controls grow only past the design size of 348 by 492; for a panel height of 400 the tree
    ''' becomes 290 high, keeping a fixed 110 for the other rows.
    ''' </summary>
    Private Sub MainInputPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainInputPanel.Resize
        Try
            If Me.MainInputPanel.Height > 348 Then
                Me.HostTreeView1.Height = Me.MainInputPanel.Height - 110
            End If
            If Me.MainInputPanel.Width > 492 Then
                Me.HostTreeView1.Width = Me.MainInputPanel.Width - 17
                Me.txtName.Width = Me.MainInputPanel.Width - 17
                Me.txtLocation.Width = Me.MainInputPanel.Width - 17
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Both radio buttons rebuild the whole tree; choosing the current solution falls back to all
    ''' solutions when the dialog was opened without one.
    ''' </summary>
    Private Sub RBCurrentSolution_Click(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBCurrentSolution.Click, RBAllSolution.Click
        Select Case True
            Case MySender Is RBCurrentSolution
                If Not mvarCurrentSolution Is Nothing Then
                    Me.InitialiseControls(mvarCurrentSolution)
                Else
                    Me.InitialiseControls()
                End If
            Case MySender Is RBAllSolution
                Me.InitialiseControls()
        End Select
        ' The old nodes are gone after the rebuild, so the selection is cleared and the buttons
        ' are recomputed.
        mvarSelectedNode = Nothing
        UpdateButtonStatus()
    End Sub
End Class
