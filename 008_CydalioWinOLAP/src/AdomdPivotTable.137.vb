' Builds and shows the right-click context menu for a data cell of the ADOMD-backed pivot grid.
' The cell under the mouse is found from its grid row and column, and each of its members gets an
' entry in an isolate submenu and a toggle submenu. Members that have children also feed six drill
' groups, whose sub-entries are filled by the PrepareInternalExpand helpers. When the cell's table
' has a cube and a connection and its measure is visible, an exceptions submenu and the cube's
' interactive cell actions are appended. Entries carry their member, cell or action in Tag for the
' click handlers to read back, and the shared PopupMenu is shown only if it ends up holding at
' least one item.
Imports System.Drawing
Imports System.Windows.Forms

Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Items are appended to the class-level PopupMenu, which is not cleared here, so anything it
    ''' already holds stays ahead of the new entries; e supplies the control-relative mouse position
    ''' used to place the menu.
    ''' </summary>
    Private Sub OnShowPopupMenuForCell2(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal e As MouseEventArgs, Optional ByRef MyPopupMenu As ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)

        Dim C As AdomdPivotCell

        Dim DDCellMore As System.Windows.Forms.ToolStripMenuItem

        Dim DDMemberMore As System.Windows.Forms.ToolStripMenuItem

        Dim DDLevelMore As System.Windows.Forms.ToolStripMenuItem

        Dim DDSetMore As System.Windows.Forms.ToolStripMenuItem

        Dim DDMemberMoreWithParent As System.Windows.Forms.ToolStripMenuItem

        Dim DDLevelMoreWithParent As System.Windows.Forms.ToolStripMenuItem

        Dim DDSetMoreWithParent As System.Windows.Forms.ToolStripMenuItem

        Dim IsolateMemberParent As System.Windows.Forms.ToolStripMenuItem

        Dim RemoveMemberAsParent As System.Windows.Forms.ToolStripMenuItem

        Dim SubMenuItem As System.Windows.Forms.ToolStripMenuItem

        Dim myMenuItem As System.Windows.Forms.ToolStripMenuItem

        Dim M As Microsoft.AnalysisServices.AdomdClient.Member

        Dim ActionList As Connectors.Olap.Actions

        Dim ExceptionsParent As System.Windows.Forms.ToolStripMenuItem

        Dim DrillThroughParent As System.Windows.Forms.ToolStripMenuItem

        Dim ActionMember As Microsoft.AnalysisServices.AdomdClient.Member

        Dim OlapCube As Cube

        Dim H As Connectors.Olap.Hierarchy

        Dim PAI As PivotAxisIndex

        Dim OlapAction As Connectors.Olap.Action

        Dim ActionItem As System.Windows.Forms.ToolStripMenuItem

        ' Only a bound table and positive row and column indices reach GetCell; otherwise nothing
        ' is built and no menu is shown.
        If Me.Table Is Nothing Then Exit Sub

        If MyMouseRow <= 0 Then Exit Sub

        If MyMouseCol <= 0 Then Exit Sub

        '-- Did we click on data cell?
        C = CType(Me.GetCell(MyMouseRow, MyMouseCol), AdomdPivotCell)

        ' A position with no cell, or a cell not bound to a table, ends the method before any item
        ' is added.
        If C Is Nothing Then Exit Sub

        If C.Table Is Nothing Then Exit Sub

        ' Cells without members skip straight to the exceptions and actions section below.
        If C.Members.Count > 0 Then

            ' These two parents get one entry per member whether or not it has children.
            IsolateMemberParent = New ToolStripMenuItem("Isolate Members When More...")
            RemoveMemberAsParent = New ToolStripMenuItem("Toggle Members When More...")

            ' The six drill groups stay Nothing until the first member with children creates them,
            ' so a cell whose members are all leaves gets none of them; the code after the loop
            ' tests for Nothing to decide what to add.
            DDCellMore = Nothing
            DDMemberMore = Nothing
            DDLevelMore = Nothing
            DDSetMore = Nothing
            DDMemberMoreWithParent = Nothing
            DDLevelMoreWithParent = Nothing
            DDSetMoreWithParent = Nothing

            For Each M In C.Members

                PAI = GetTableAxisIndex(M)
                OlapCube = Me.Cube
                H = AdomdHelper.GetParentHeirarchy(OlapCube, M)

                ' Two separate items are built per member because a ToolStripItem can belong to
                ' only one drop-down at a time; each Tag holds the member so IsolateMember and
                ' RemoveMember know which one was clicked.
                myMenuItem = New ToolStripMenuItem(M.Caption)
                myMenuItem.Tag = M
                AddHandler myMenuItem.Click, AddressOf IsolateMember
                IsolateMemberParent.DropDownItems.Add(myMenuItem)

                myMenuItem = New ToolStripMenuItem(M.Caption)
                myMenuItem.Tag = M
                AddHandler myMenuItem.Click, AddressOf RemoveMember
                RemoveMemberAsParent.DropDownItems.Add(myMenuItem)

                ' Only members with children can be drilled. Example: a cell on a year that has
                ' quarters and on a measure with no children gives each drill group exactly one
                ' entry, for the year.
                If M.ChildCount > 0 Then

                    ' Cell Drilldown is created once however many members qualify, and its Tag
                    ' holds the whole member collection rather than a single member.
                    If DDCellMore Is Nothing Then
                        DDCellMore = New ToolStripMenuItem("Cell Drilldown...")
                        DDCellMore.Tag = C.Members
                        AddHandler DDCellMore.Click, AddressOf DDCellClicked
                    End If

                    If DDMemberMore Is Nothing Then
                        DDMemberMore = New ToolStripMenuItem("Add Members To Table...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    ' Each helper receives the member and the submenu item it should fill, so the
                    ' six groups differ only in which helper populates their sub-entries.
                    PrepareInternalExpandLevelsMenu(M, SubMenuItem)
                    DDMemberMore.DropDownItems.Add(SubMenuItem)

                    If DDLevelMore Is Nothing Then
                        DDLevelMore = New ToolStripMenuItem("Add Level To Table...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    PrepareInternalExpandNextLevelsMenu(M, SubMenuItem)
                    DDLevelMore.DropDownItems.Add(SubMenuItem)

                    If DDSetMore Is Nothing Then
                        DDSetMore = New ToolStripMenuItem("Expand Members To...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    PrepareInternalExpandSetLevelsMenu(M, SubMenuItem)
                    DDSetMore.DropDownItems.Add(SubMenuItem)

                    If DDMemberMoreWithParent Is Nothing Then
                        DDMemberMoreWithParent = New ToolStripMenuItem("Add Members With Parent To Table...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    PrepareInternalExpandLevelsExtMenu(M, SubMenuItem)
                    DDMemberMoreWithParent.DropDownItems.Add(SubMenuItem)

                    If DDLevelMoreWithParent Is Nothing Then
                        DDLevelMoreWithParent = New ToolStripMenuItem("Add Level With Parent To Table...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    PrepareInternalExpandNextLevelsExtMenu(M, SubMenuItem)
                    DDLevelMoreWithParent.DropDownItems.Add(SubMenuItem)

                    If DDSetMoreWithParent Is Nothing Then
                        DDSetMoreWithParent = New ToolStripMenuItem("Expand Members With Parent To...")
                    End If
                    SubMenuItem = New ToolStripMenuItem(M.Caption)
                    SubMenuItem.Tag = M
                    PrepareInternalExpandSetLevelsExtMenu(M, SubMenuItem)
                    DDSetMoreWithParent.DropDownItems.Add(SubMenuItem)

                End If

            Next

            ' The trailing More entry is tagged with the cell rather than a member, so its handler
            ' has access to all of the cell's members.
            If IsolateMemberParent.DropDownItems.Count > 0 Then
                IsolateMemberParent.DropDownItems.Add(New ToolStripSeparator)
                myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                myMenuItem.Tag = C
                AddHandler myMenuItem.Click, AddressOf IsolateMemberMore
                IsolateMemberParent.DropDownItems.Add(myMenuItem)
            End If

            If RemoveMemberAsParent.DropDownItems.Count > 0 Then
                RemoveMemberAsParent.DropDownItems.Add(New ToolStripSeparator)
                myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                myMenuItem.Tag = C
                AddHandler myMenuItem.Click, AddressOf RemoveMemberMore
                RemoveMemberAsParent.DropDownItems.Add(myMenuItem)
            End If

            ' Isolate and toggle come first, ahead of every drill group.
            PopupMenu.Items.Add(IsolateMemberParent)
            PopupMenu.Items.Add(RemoveMemberAsParent)

            If Not (DDCellMore Is Nothing) Then
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(DDCellMore)
            End If

            ' The plain drill groups form one block behind a single separator: DDMemberMore leads,
            ' and the level and set groups follow with no separator between them. They can sit
            ' inside this check because all three are created by the same member.
            If Not (DDMemberMore Is Nothing) Then
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(DDMemberMore)

                ' More is offered only when the group lists more than one member; with one member
                ' with children the submenu holds just that member's entry.
                If DDMemberMore.DropDownItems.Count > 1 Then
                    myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                    myMenuItem.Tag = C
                    AddHandler myMenuItem.Click, AddressOf DDMemberMoreClicked
                    DDMemberMore.DropDownItems.Add(New ToolStripSeparator)
                    DDMemberMore.DropDownItems.Add(myMenuItem)
                End If

                If Not (DDLevelMore Is Nothing) Then
                    PopupMenu.Items.Add(DDLevelMore)

                    If DDLevelMore.DropDownItems.Count > 1 Then
                        myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                        myMenuItem.Tag = C
                        AddHandler myMenuItem.Click, AddressOf DDLevelMoreClicked
                        DDLevelMore.DropDownItems.Add(New ToolStripSeparator)
                        DDLevelMore.DropDownItems.Add(myMenuItem)
                    End If
                End If

                If Not (DDSetMore Is Nothing) Then
                    PopupMenu.Items.Add(DDSetMore)

                    If DDSetMore.DropDownItems.Count > 1 Then
                        myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                        myMenuItem.Tag = C
                        AddHandler myMenuItem.Click, AddressOf DDSetMoreClicked
                        DDSetMore.DropDownItems.Add(New ToolStripSeparator)
                        DDSetMore.DropDownItems.Add(myMenuItem)
                    End If
                End If
            End If

            ' The with-parent groups form a second block after their own separator, follow the
            ' same More rule, and route More to the WithParent handlers.
            If Not (DDMemberMoreWithParent Is Nothing) Then
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(DDMemberMoreWithParent)

                If DDMemberMoreWithParent.DropDownItems.Count > 1 Then
                    myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                    myMenuItem.Tag = C
                    AddHandler myMenuItem.Click, AddressOf DDMemberMoreWithParentClicked
                    DDMemberMoreWithParent.DropDownItems.Add(New ToolStripSeparator)
                    DDMemberMoreWithParent.DropDownItems.Add(myMenuItem)
                End If

                If Not (DDLevelMoreWithParent Is Nothing) Then
                    PopupMenu.Items.Add(DDLevelMoreWithParent)

                    If DDLevelMoreWithParent.DropDownItems.Count > 1 Then
                        myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                        myMenuItem.Tag = C
                        AddHandler myMenuItem.Click, AddressOf DDLevelMoreWithParentClicked
                        DDLevelMoreWithParent.DropDownItems.Add(New ToolStripSeparator)
                        DDLevelMoreWithParent.DropDownItems.Add(myMenuItem)
                    End If
                End If

                If Not (DDSetMoreWithParent Is Nothing) Then
                    PopupMenu.Items.Add(DDSetMoreWithParent)

                    If DDSetMoreWithParent.DropDownItems.Count > 1 Then
                        myMenuItem = New ToolStripMenuItem(ML.Tool("More", "..."))
                        myMenuItem.Tag = C
                        AddHandler myMenuItem.Click, AddressOf DDSetMoreWithParentClicked
                        DDSetMoreWithParent.DropDownItems.Add(New ToolStripSeparator)
                        DDSetMoreWithParent.DropDownItems.Add(myMenuItem)
                    End If
                End If
            End If

        End If

        ' The exceptions and actions section requires the cell's table to have a cube and a
        ' connection, and a measure that is both present and visible.
        If Not (C.Table Is Nothing) AndAlso Not (C.Table.Cube Is Nothing) AndAlso Not (C.Table.Connection Is Nothing) Then

            If Not (C.Measure Is Nothing) AndAlso C.Measure.Visible Then

                ' The separator is added only when something is already above it, so the menu
                ' never starts with a separator.
                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                '-- Adding Exceptions
                ExceptionsParent = New ToolStripMenuItem("Analysis Exceptions...")
                ' PrepareExceptionsMenus fills this submenu using the clicked cell.
                PrepareExceptionsMenus(ExceptionsParent, C)
                PopupMenu.Items.Add(ExceptionsParent)

                ' Actions are requested for the measure's unique name at cell scope with
                ' interactive invocation; a Nothing or empty list adds no drill-through section.
                ActionList = Me.Cube.GetActions(C.Measure.UniqueName, ActionCoordinateTypeEnum.Cell, ActionInvocationTypeEnum.Interactive)

                If Not (ActionList Is Nothing) AndAlso ActionList.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    DrillThroughParent = New ToolStripMenuItem("Drill Through Actions...")

                    ' Every returned action becomes an entry tagged with the action object, which
                    ' OnRunAction reads back on click.
                    For Each OlapAction In ActionList
                        ActionItem = New ToolStripMenuItem(OlapAction.Caption)
                        ActionItem.Tag = OlapAction
                        AddHandler ActionItem.Click, AddressOf OnRunAction
                        DrillThroughParent.DropDownItems.Add(ActionItem)

                        ' For drill-through actions the cell's coordinates are written into the
                        ' action object while the menu is built, so OnRunAction receives them
                        ' through the Tag. Members on the measures level go to Measures, and all
                        ' others go to Members.
                        If OlapAction.ActionType = ActionTypeEnum.DrillThrough AndAlso Not (C.Members Is Nothing) AndAlso C.Members.Count > 0 Then
                            For Each ActionMember In C.Members
                                If ActionMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                                    OlapAction.Measures.Add(ActionMember.UniqueName)
                                Else
                                    OlapAction.Members.Add(ActionMember.UniqueName)
                                End If
                            Next

                            ' If none of the cell's members is a measure, the cell's own measure
                            ' fills the gap. Example: a cell on a year and a region with Sales as
                            ' its measure puts two names in Members and leaves Measures empty, so
                            ' Sales' unique name is added.
                            If OlapAction.Measures.Count = 0 AndAlso Not (C.Measure Is Nothing) Then
                                OlapAction.Measures.Add(C.Measure.UniqueName)
                            End If
                        End If
                    Next

                    PopupMenu.Items.Add(DrillThroughParent)
                End If

            End If

        End If

        ' An empty menu is never shown, for instance when the cell has no members and its measure
        ' is hidden or missing. PointToScreen turns the control-relative mouse position into the
        ' screen coordinates Show expects.
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
        End If

    End Sub

End Class
