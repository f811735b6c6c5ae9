' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataOlapReport.3.vb.

Imports Cydalio.OLAPServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Exceptions
Imports Cydalio.Resources
Imports C1.Win.C1Command
Imports Cydalio.Connectors
Imports System.Xml.Serialization

Partial Public Class DataOlapReport

    ''' <summary>
    ''' The menu is rebuilt on every press and only shown on release. InitialiseControlState must
    ''' run first, or PopupMenu is Nothing here.
    ''' </summary>
    Private Sub DataOlapReport_MouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim item As ListViewItem
        '
        'Store Nothing until an item is found under the mouse
        '
        mvarSelectedListMember = Nothing
        '
        'Clear previous commands
        '
        PopupMenu.Items.Clear()
        ' Each early exit leaves the menu empty, so MouseUp shows nothing.
        If Me.Items Is Nothing Then Exit Sub
        If Me.Items.Count <= 0 Then Exit Sub
        '
        'Find the item at that location
        '
        item = GetItemAt(e.X, e.Y)
        If item Is Nothing Then Exit Sub
        If item.Tag Is Nothing Then Exit Sub
        '
        'Item under mouse, so add menus appropiate to this item
        '
        If Not (Orientation = DataOlapReportEnum.FilterData) Then
            Select Case True
                ' Types are compared exactly, so a subclass of these types adds no commands.
                Case item.Tag.GetType Is GetType(Hierarchy)
                    PrepareSelectedHierarchyMenus(CType(item.Tag, Hierarchy))
                Case item.Tag.GetType Is GetType(Member)
                    PrepareSelectedOlapMemberMenus(CType(item.Tag, Member))
                Case item.Tag.GetType Is GetType(Level)
                    PrepareSelectedLevelMenus(CType(item.Tag, Level))
                Case item.Tag.GetType Is GetType(CVMember)
                    PrepareSelectedMemberMenus(CType(item.Tag, CVMember))
                Case item.Tag.GetType Is GetType(CVRangeMember)
                    PrepareSelectedRangeMemberMenus(CType(item.Tag, CVRangeMember))
                Case item.Tag.GetType Is GetType(CVTimeMember)
                    PrepareSelectedTimeMemberMenus(CType(item.Tag, CVTimeMember))
            End Select
        End If
        '
        'Prepare and show menu
        '
        If PopupMenu.Items.Count > 0 Then
            ' Set only when type-specific commands were added; otherwise it stays Nothing.
            mvarSelectedListMember = item
            PopupMenu.Items.Add(New ToolStripSeparator)
        End If
        '
        'Add all the remaining commands
        '
        SelectAll.Enabled = (Me.Items.Count > 1)
        RemoveMemberMenu.Enabled = (Me.Items.Count > 0)
        ' Shifting is offered only where a neighbour exists on that side.
        ShiftLeft.Enabled = (item.Index > 0 AndAlso Me.Items.Count > 1)
        ShiftRight.Enabled = (item.Index < Me.Items.Count - 1 AndAlso Me.Items.Count > 1)

        PopupMenu.Items.Add(RemoveMemberMenu)
        PopupMenu.Items.Add(SelectAll)
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(ShiftLeft)
        PopupMenu.Items.Add(ShiftRight)
    End Sub

End Class
