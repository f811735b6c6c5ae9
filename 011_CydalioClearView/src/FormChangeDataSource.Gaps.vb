' FormChangeDataSource: members its own code uses and no file of the first commit holds.
' The designer lays out a find group (the data source to look for), a replace group (the one to use
' instead) and a scan group (the solution's report panels, ticked to be changed).

Imports Cydalio.Solutions

Partial Public Class FormChangeDataSource

    ' Opens on a solution; the data source to find is picked with the find button.
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MySolution As Solution)
        InitializeComponent()
        mvarFirstPass = True
        mvarCaller = MyCaller
        mvarSolution = MySolution
        Me.HsTreeView.TreeView.CheckBoxes = True
        AddHandler Me.HsTreeView.TreeView.AfterCheck, AddressOf tvLocation_AfterCheck
        AddHandler Me.HsTreeView.TreeView.BeforeExpand, AddressOf SolutionSource_BeforeExpand
        AddHandler Me.HsTreeView.TreeView.AfterExpand, AddressOf SolutionSource_AfterExpand
        mvarFirstPass = False
        EnableControls()
    End Sub

    ' Opens on the data source to find, in its solution.
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyDataSource As DataSource)
        Me.New(MyCaller, MyDataSource.Solution)
        mvarFindDataSource = MyDataSource
        ShowFindDataSource(MyDataSource)
    End Sub

    ' The ticked report panels take the replacement data source, and the dialog closes accepted.
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        If mvarReplaceDataSource IsNot Nothing Then ChangeDataSource(Me.HsTreeView.TreeView.Nodes)
        mvarDialogOk = True
        Me.Close()
    End Sub

    ' The find boxes show the server, database and cube of the data source to look for.
    Private Sub ShowFindDataSource(ByVal MyDataSource As DataSource)
        Me.TextBoxFindServer.Text = MyDataSource.ServerName
        Me.TextBoxFindDatabase.Text = MyDataSource.DatabaseName
        Me.TextBoxFindCube.Text = MyDataSource.CubeName
    End Sub

    ' The first node of a scan is the selected one.
    Private Sub SelectFirstNode(ByVal MyNodes As TreeNodeCollection)
        If MyNodes.Count > 0 Then Me.HsTreeView.TreeView.SelectedNode = MyNodes(0)
    End Sub

    ' OK changes something only with a replacement chosen and a report panel ticked.
    Private Sub EnableControls()
        mvarNodeSelected = False
        CheckNodeSelected(Me.HsTreeView.TreeView.Nodes)
        Me.ButtonOK.Enabled = mvarReplaceDataSource IsNot Nothing AndAlso mvarNodeSelected
    End Sub

End Class
