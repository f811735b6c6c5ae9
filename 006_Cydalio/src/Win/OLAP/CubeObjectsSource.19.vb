' Handles two context-menu commands for an OLAP object tree and exposes a fixed color schema.
' Adding level members fills the selected level node with one child per member returned by
' SelectLevelMembers, and adds placeholder children so the tree still shows an expand marker.
' Browsing KPIs passes the clicked menu item's Tag on through OnRaisePropertyChangedEvent with
' BrowseKPIs.
Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense

#Region " Event Handlers "
    Protected Overridable Sub OnMenuAddLevelMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim tsMenu As System.Windows.Forms.ToolStripMenuItem
        Dim Member As Cydalio.Connectors.Olap.Member
        Dim CurNode, NewNode As System.Windows.Forms.TreeNode
        Dim Level As Cydalio.Connectors.Olap.Level
        Dim Members As Cydalio.Connectors.Olap.Members
        Dim bError As Boolean

        bError = MySender Is Nothing
        If bError = True Then Exit Sub
        ' The type test is exact, so a subclass of ToolStripMenuItem is rejected here, just as a
        ' subclass of Level is rejected at the Tag checks below.
        bError = MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) = False
        If bError = True Then Exit Sub
        tsMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        bError = tsMenu Is Nothing
        If bError = True Then Exit Sub
        bError = tsMenu.Tag Is Nothing
        If bError = True Then Exit Sub
        bError = tsMenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level) = False
        If bError = True Then Exit Sub
        ' The members are looked up for the Level held in the menu item's Tag. The selected node
        ' only has to carry some Level.
        Level = CType(tsMenu.Tag, Cydalio.Connectors.Olap.Level)
        CurNode = Me.SelectedNode
        bError = CurNode Is Nothing
        If bError = True Then Exit Sub
        bError = CurNode.Tag Is Nothing
        If bError = True Then Exit Sub
        bError = CurNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level) = False
        If bError = True Then Exit Sub
        ' Here bError is reused as a success flag, so True means at least one member came back.
        Members = SelectLevelMembers(Level)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.BeginUpdate()
        bError = Members IsNot Nothing AndAlso Members.Count > 0
        If bError = True Then
            ' Existing children are cleared only when members were returned. A null or empty
            ' result leaves the node as it was.
            CurNode.Nodes.Clear()
            For Each Member In Members
                ' Image index 82 is used when UniqueName is empty, and 84 otherwise.
                bError = Member.UniqueName = ""
                If bError = True Then
                    NewNode = New TreeNode(CType(Member.Caption, String), 82, 82)
                Else
                    NewNode = New TreeNode(CType(Member.Caption, String), 84, 84)
                End If
                NewNode.Tag = Member
                CurNode.Nodes.Add(NewNode)
                ' A member with children gets a placeholder child so the node can be expanded
                ' later.
                bError = Member.ChildCount > 0
                If bError = True Then
                    NewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next Member

            bError = CurNode.Nodes.Count > 0
            If bError = True Then
                CurNode.Expand()
            End If
        End If
        ' This keeps an expand marker on the level node when it ended up with no children, for
        ' example after an empty result.
        bError = CurNode.GetNodeCount(False) = 0
        If bError = True Then
            CurNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If
        Me.EndUpdate()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Protected Overridable Sub OnMenuBrowseKPIs(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuBrowseKPIs.Click
        Dim tsMenu As System.Windows.Forms.ToolStripMenuItem
        Dim bError As Boolean

        bError = MySender Is Nothing
        If bError = True Then Exit Sub
        bError = MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) = False
        If bError = True Then Exit Sub
        tsMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        bError = tsMenu Is Nothing = True
        If bError = True Then Exit Sub
        bError = tsMenu.Tag Is Nothing
        If bError = True Then Exit Sub
        ' The Tag's type is not checked, so any non-null Tag is passed to listeners.
        Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.BrowseKPIs, tsMenu.Tag)
    End Sub
#End Region

#Region " Methods "

#End Region

#Region " Properties "

#End Region

#Region " Service Property Implementation "
    ''' <summary>
    ''' The getter always returns Default, and the setter discards the assigned value.
    ''' </summary>
    Public Overridable Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Default
        End Get
        Set(ByVal Value As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property
#End Region

End Class
End Namespace
