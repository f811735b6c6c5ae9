' Drives the start page's node tree: a text notification carrying a SolutionFile adds a styled
' sibling node, and mouse events on nodes build and show a context menu or open the clicked item.
' A right-button press fills mvarTreeMenu and stores the clicked node in the Tags of the usable
' items, and the following release shows that menu, so press must come before release. The move
' handlers read the node back from those Tags, while mvarSelectedNode holds the last pressed node
' for OnMenuOpen.
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions

Partial Public Class DockStartPage
    Inherits C1DockingTabPage

    ''' <summary>
    ''' Exits without refreshing when the data or sender is missing, the sender is not exactly a
    ''' StartPageNode (derived types fail the GetType test), or it has no parent; any property other
    ''' than PropText just refreshes the page.
    ''' </summary>
    Friend Sub InvokeNodePropertyChanged(ByVal MySender As Object, ByVal MyProperty As StartPage.PropertyEnum, ByRef MyData As Object)
        Dim objSender As StartPageNode
        Dim objNode As StartPageNode
        Dim objSolutionFile As SolutionFile

        Select Case MyProperty
            Case StartPage.PropertyEnum.PropText
                If MyData Is Nothing Then Exit Sub
                If MySender Is Nothing Then Exit Sub
                If MySender.GetType IsNot GetType(StartPageNode) Then Exit Sub

                ' Get the source
                '
                objSender = CType(MySender, StartPageNode)
                If objSender.Parent Is Nothing Then Exit Sub

                If objSender.ImageList Is Nothing Then
                    objSender.ImageList = mvarStartPage.ImageList
                End If

                ' Only an exact SolutionFile payload adds a node; any other payload falls through
                ' to the refresh.
                Select Case True
                    Case MyData.GetType Is GetType(SolutionFile)
                        ' handle the add
                        '
                        objSolutionFile = CType(MyData, SolutionFile)
                        ' Added to the sender's parent, so it becomes the sender's sibling and
                        ' copies its colours, font and indent; the SolutionFile DataSource is what
                        ' later lets a left click open it.
                        objNode = New StartPageNode
                        objSender.Parent.Nodes.Add(objNode)
                        objNode.Font = objSender.Font
                        objNode.ForeColor = objSender.ForeColor
                        objNode.BackColor = objSender.BackColor
                        objNode.Visible = True
                        objNode.Text = objSolutionFile.Name
                        objNode.HoverForeColor = objSender.HoverForeColor
                        objNode.SelectedForeColor = objSender.SelectedForeColor
                        objNode.SelectedBackColor = objSender.SelectedBackColor
                        objNode.Image = Nothing
                        objNode.ImageList = mvarStartPage.ImageList
                        objNode.ImagePosition = ImagePosition.Left
                        objNode.ImageIndex = -1
                        objNode.Indent = objSender.Indent
                        objNode.Progress = 0
                        objNode.NodeType = SPNodeTypeEnum.SolutionFile
                        objNode.DataSource = Nothing
                        objNode.ToolTipText = ""
                        objNode.Weight = 0
                        objNode.DataSource = objSolutionFile
                        AdjustNodeIndex(objNode)
                End Select
        End Select

        RefreshStartPage()

    End Sub


    Friend Sub InvokeNodeMouseUp(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
        Dim objPoint As Point

        ' Only a right-button press fills the menu, so an empty menu means there is nothing to
        ' show.
        If mvarTreeMenu.Items.Count <= 0 Then Exit Sub

        If e.Node IsNot Nothing AndAlso e.Button = MouseButtons.Right Then
            ' Show needs screen coordinates, so the point is converted from the tree's client
            ' space.
            objPoint = New Point(e.XLocation, e.YLocation)
            mvarTreeMenu.Show(mvarOLAPTree.PointToScreen(objPoint))
        End If

    End Sub


    Friend Sub InvokeNodeMouseDown(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
        Dim I As Integer
        Dim intIndex As Integer

        mvarSelectedNode = Nothing
        If e.Node Is Nothing Then Exit Sub

        ' Remeber the active node
        '
        mvarSelectedNode = CType(e.Node, StartPageNode)

        If e.Button = MouseButtons.Right Then
            ' Every right-click rebuilds the menu and resets texts, Enabled flags and Tags, so no
            ' Tag left from an earlier node can be acted on.
            mvarTreeMenu.Items.Clear()

            mvarMenuOpen.Text = My.Resources.MenuOpen
            mvarMenuRemove.Text = My.Resources.MenuRemove
            mvarMenuRename.Text = My.Resources.MenuRename
            mvarMenuDelete.Text = My.Resources.MenuDelete
            mvarMenuMoveLeft.Text = My.Resources.MenuMoveLeft
            mvarMenuMoveRight.Text = My.Resources.MenuMoveRight

            mvarMenuOpen.Enabled = False
            mvarMenuRemove.Enabled = False
            mvarMenuRename.Enabled = False
            mvarMenuDelete.Enabled = False
            mvarMenuMoveLeft.Enabled = False
            mvarMenuMoveRight.Enabled = False

            mvarMenuOpen.Tag = Nothing
            mvarMenuRemove.Tag = Nothing
            mvarMenuRename.Tag = Nothing
            mvarMenuDelete.Tag = Nothing
            mvarMenuMoveLeft.Tag = Nothing
            mvarMenuMoveRight.Tag = Nothing

            ' Renumber the nodes if the index has not been set
            '
            If e.Node.Index < 0 Then
                ' Indexes become 0 to Count-1 in collection order, e.g. three siblings get 0, 1
                ' and 2.
                intIndex = 0
                For I = 0 To e.Node.Parent.Nodes.Count - 1
                    e.Node.Parent.Nodes(I).Index = intIndex
                    intIndex += 1
                Next
            End If

            mvarMenuRename.Enabled = True
            ' Move left needs an index of at least 1, so the node at 0 never gets it.
            mvarMenuMoveLeft.Enabled = e.Node.Index > 0
            ' With three siblings, the node at index 2 fails 2 < 2, so the last node cannot move
            ' right and a lone node cannot move at all.
            mvarMenuMoveRight.Enabled = e.Node.Index < e.Node.Parent.Nodes.Count - 1
            mvarMenuMoveLeft.Tag = e.Node
            mvarMenuMoveRight.Tag = e.Node

            ' Solution nodes are removable only when CanRemove allows it, SolutionFile nodes can
            ' always be removed and opened, and other types get only rename and moves; Delete
            ' stays disabled here.
            Select Case e.Node.NodeType
                Case SPNodeTypeEnum.Solution
                    mvarMenuRemove.Enabled = e.Node.CanRemove
                    If mvarMenuRemove.Enabled Then
                        mvarMenuRemove.Tag = e.Node
                    End If

                Case SPNodeTypeEnum.SolutionFile
                    mvarMenuRemove.Enabled = True
                    mvarMenuOpen.Enabled = True

            End Select

            ' This also tags SolutionFile nodes, which the Select enables but does not tag.
            If mvarMenuRemove.Enabled Then
                mvarMenuRemove.Tag = e.Node
            End If
            mvarMenuRename.Tag = e.Node

            mvarTreeMenu.Items.Add(mvarMenuOpen)
            mvarTreeMenu.Items.Add(New ToolStripSeparator)
            mvarTreeMenu.Items.Add(mvarMenuRemove)
            mvarTreeMenu.Items.Add(mvarMenuRename)
            mvarTreeMenu.Items.Add(New ToolStripSeparator)
            mvarTreeMenu.Items.Add(mvarMenuMoveLeft)
            mvarTreeMenu.Items.Add(mvarMenuMoveRight)
            mvarTreeMenu.Items.Add(New ToolStripSeparator)
            mvarTreeMenu.Items.Add(mvarMenuDelete)
        End If

        ' A node without a DataSource can still be selected and get a menu, but it is never
        ' opened.
        If e.Node.DataSource Is Nothing Then Exit Sub

        ' A left press opens the node at once, and OnMenuOpen learns which node from
        ' mvarSelectedNode.
        If e.Button = MouseButtons.Left Then
            mvarSelectedNode = CType(e.Node, StartPageNode)
            OnMenuOpen(Nothing, EventArgs.Empty)
        End If

    End Sub


    Private Sub OnMenuMoveRight(ByVal MySender As Object, ByVal e As EventArgs)

        ' This stops when no node was stored; MoveNode gets False here and True from the left
        ' handler.
        If mvarMenuMoveRight.Tag Is Nothing Then Exit Sub
        If mvarMenuMoveRight.Tag.GetType IsNot GetType(StartPageNode) Then Exit Sub

        MoveNode(False, CType(mvarMenuMoveRight.Tag, StartPageNode))

    End Sub

    Private Sub OnMenuMoveLeft(ByVal MySender As Object, ByVal e As EventArgs)

        If mvarMenuMoveLeft.Tag Is Nothing Then Exit Sub
        If mvarMenuMoveLeft.Tag.GetType IsNot GetType(StartPageNode) Then Exit Sub

        MoveNode(True, CType(mvarMenuMoveLeft.Tag, StartPageNode))

    End Sub


End Class
