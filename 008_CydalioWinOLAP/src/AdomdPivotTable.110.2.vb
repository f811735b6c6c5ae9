' Builds the right-click context menu for a data cell of an ADOMD-backed pivot grid. The handler
' resolves the clicked grid position to an AdomdPivotCell, then fills the menu in three sections:
' member actions for each member that defines the cell, exception and cube-action entries for the
' cell's measure, and cell-note entries. Each menu item carries its target member, cell, action or
' note in its Tag, so the click handlers attached here find their input there rather than in
' shared state. The menu is only displayed when the caller asks for it. Otherwise the filled menu
' is handed back through the ByRef parameter.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Row and column are grid coordinates of the cell under the mouse. When MyPopupMenu is
    ''' omitted, the control's own PopupMenu is filled and also returned through the ByRef argument.
    ''' Items are only added, never cleared, so anything the caller already placed in the menu stays
    ''' at the top. The menu is shown at the mouse position only when MyShowPopupMenu is True.
    ''' </summary>
    Friend Overloads Sub OnShowPopupMenuForCell(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal e As System.Windows.Forms.MouseEventArgs, Optional ByRef MyPopupMenu As System.Windows.Forms.ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)

        Dim Cell As AdomdPivotCell
        Dim CellPopupMenuItem, NextLevelPopupMenuItem, ParentNextLevelPopupMenuItem, MembersPopupMenuItem, ParentPopupMenuItem, SetMembersPopupMenuItem, ParentSetPopupMenuItem, IsolateMembersPopupMenuItem, PopupMenuItem, RemoveMembersPopupMenuItem, MemberPopupMenuItem As ToolStripMenuItem
        Dim CellMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim DrillThroughActions As Cydalio.Connectors.Olap.Actions
        Dim ExceptionsPopupMenuItem, DrillThroughActionsPopupMenuItem As ToolStripMenuItem
        Dim ActionMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim CellNote As PivotCellNote
        Dim EditCellNotePopupMenuItem, RemoveCellNotePopupMenuItem, AddCellNotePopupMenuItem As ToolStripMenuItem
        Dim MyCube As Cydalio.Connectors.Olap.Cube
        Dim ParentHeirarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim TableAxisIndex As PivotAxisIndex
        Dim DrillThroughAction As Cydalio.Connectors.Olap.Action
        Dim DrillThroughPopupMenuItem As ToolStripMenuItem

        ' Without loaded pivot data there is no cell to resolve, so no menu is built.
        If Me.PivotData Is Nothing Then
            Exit Sub
        End If

        ' Row and column zero or below are rejected, so no menu is built for them.
        If MyMouseRow <= 0 Then
            Exit Sub
        End If

        If MyMouseCol <= 0 Then
            Exit Sub
        End If

        ' Turns the grid coordinates into a cell wrapper. Positions that do not map to a result
        ' cell yield Nothing, or a wrapper whose Cell is Nothing, and both end the method before
        ' anything is added to the menu.
        Cell = AdomdPivotCell.CreateInstance(Me, MyMouseRow, MyMouseCol)

        If Cell Is Nothing Then
            Exit Sub
        End If

        If Cell.Cell Is Nothing Then
            Exit Sub
        End If

        ' Falls back to the control's shared PopupMenu. Because the parameter is ByRef, the
        ' caller's variable now refers to that same menu.
        If MyPopupMenu Is Nothing Then
            MyPopupMenu = PopupMenu
        End If

        'Cell members

        If Cell.CellMembers.Count > 0 Then

            ' These two submenus always get one entry per cell member. The drill submenus below
            ' are created lazily, only once a member with children is met.
            IsolateMembersPopupMenuItem = New ToolStripMenuItem(My.Resources.OnlyInColumn)
            RemoveMembersPopupMenuItem = New ToolStripMenuItem(My.Resources.FilterOut)

            CellPopupMenuItem = Nothing
            MembersPopupMenuItem = Nothing
            NextLevelPopupMenuItem = Nothing
            SetMembersPopupMenuItem = Nothing
            ParentPopupMenuItem = Nothing
            ParentNextLevelPopupMenuItem = Nothing
            ParentSetPopupMenuItem = Nothing

            ' Every member that locates this cell (row, column and possibly measure members) gets
            ' its own entries. Each entry's Tag holds that member, so IsolateMember, RemoveMember
            ' and the expand handlers know which member was chosen.
            For Each CellMember In Cell.CellMembers

                TableAxisIndex = GetTableAxisIndex(CellMember)

                MyCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
                ParentHeirarchy = AdomdHelper.GetParentHeirarchy(MyCube, CellMember)

                MemberPopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                MemberPopupMenuItem.Tag = CellMember
                AddHandler MemberPopupMenuItem.Click, AddressOf IsolateMember
                Call IsolateMembersPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)

                MemberPopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                MemberPopupMenuItem.Tag = CellMember
                AddHandler MemberPopupMenuItem.Click, AddressOf RemoveMember
                Call RemoveMembersPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)

                ' Drill options only make sense for members that have children. A cell whose
                ' members are all leaves ends up with only the isolate and filter-out submenus.
                If CellMember.ChildCount > 0 Then

                    ' The single DrillThrough item is tagged with the whole CellMembers
                    ' collection, not one member. DDCellClicked therefore acts on the cell's full
                    ' coordinate set.
                    If CellPopupMenuItem Is Nothing Then
                        CellPopupMenuItem = New ToolStripMenuItem(My.Resources.DrillThrough)
                        CellPopupMenuItem.Tag = Cell.CellMembers
                        AddHandler CellPopupMenuItem.Click, AddressOf DDCellClicked
                    End If

                    'Members

                    If MembersPopupMenuItem Is Nothing Then
                        MembersPopupMenuItem = New ToolStripMenuItem(My.Resources.DrillToLevel)
                    End If

                    ' The six drill groups below are created together on the first expandable
                    ' member. Each group then receives one captioned child per expandable member,
                    ' and the matching PrepareInternal… call fills that child's own submenu of
                    ' levels or children.
                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    ' This group and the next two expand the member without its parent. The three
                    ' "Ext" variants further down build the same menus with the parent kept, for
                    ' the "with parent" groups.
                    Call PrepareInternalExpandLevelsMenu(CellMember, PopupMenuItem)
                    Call MembersPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                    'Next level

                    If NextLevelPopupMenuItem Is Nothing Then
                        NextLevelPopupMenuItem = New ToolStripMenuItem(My.Resources.DrillToNextLevel)
                    End If

                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    Call PrepareInternalExpandNextLevelsMenu(CellMember, PopupMenuItem)
                    Call NextLevelPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                    'Set

                    If SetMembersPopupMenuItem Is Nothing Then
                        SetMembersPopupMenuItem = New ToolStripMenuItem(My.Resources.GoToChild)
                    End If

                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    Call PrepareInternalExpandSetLevelsMenu(CellMember, PopupMenuItem)
                    Call SetMembersPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                    'Members with parent

                    If ParentPopupMenuItem Is Nothing Then
                        ParentPopupMenuItem = New ToolStripMenuItem(My.Resources.DrillToLevelWithParent)
                    End If

                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    Call PrepareInternalExpandLevelsExtMenu(CellMember, PopupMenuItem)
                    Call ParentPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                    'Next level with parent

                    If ParentNextLevelPopupMenuItem Is Nothing Then
                        ParentNextLevelPopupMenuItem = New ToolStripMenuItem(My.Resources.DrillToNextLevelWithParent)
                    End If

                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    Call PrepareInternalExpandNextLevelsExtMenu(CellMember, PopupMenuItem)
                    Call ParentNextLevelPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                    'Set with parent

                    If ParentSetPopupMenuItem Is Nothing Then
                        ParentSetPopupMenuItem = New ToolStripMenuItem(My.Resources.GoToChildWithParent)
                    End If

                    PopupMenuItem = New ToolStripMenuItem(CellMember.Caption)
                    PopupMenuItem.Tag = CellMember
                    Call PrepareInternalExpandSetLevelsExtMenu(CellMember, PopupMenuItem)
                    Call ParentSetPopupMenuItem.DropDownItems.Add(PopupMenuItem)

                End If

            Next

            ' Adds a separator and a "More..." entry tagged with the cell, so IsolateMemberMore
            ' receives the whole cell rather than a single member.
            If IsolateMembersPopupMenuItem.DropDownItems.Count > 0 Then
                Call IsolateMembersPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                MemberPopupMenuItem = New ToolStripMenuItem("More...")
                MemberPopupMenuItem.Tag = Cell
                AddHandler MemberPopupMenuItem.Click, AddressOf IsolateMemberMore
                Call IsolateMembersPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
            End If

            ' Isolate and filter-out go in first, ahead of any drill groups, whether or not any
            ' member can be drilled.
            Call MyPopupMenu.Items.Add(IsolateMembersPopupMenuItem)
            Call MyPopupMenu.Items.Add(RemoveMembersPopupMenuItem)

            If CellPopupMenuItem IsNot Nothing Then
                Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                Call MyPopupMenu.Items.Add(CellPopupMenuItem)
            End If

            ' The six drill groups are created as a set, so the checks on the next-level and set
            ' groups inside this block mirror this one.
            If MembersPopupMenuItem IsNot Nothing Then

                Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                Call MyPopupMenu.Items.Add(MembersPopupMenuItem)

                ' The count is taken before the separator is added, so it counts member entries
                ' only. Example: if both the row member and the column member have children, there
                ' are 2 entries, and "ManageInColumn..." (tagged with the cell, handled by
                ' DDMemberMoreClicked) is appended after a separator. With a single expandable
                ' member it is left out.
                If MembersPopupMenuItem.DropDownItems.Count > 1 Then
                    MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                    MemberPopupMenuItem.Tag = Cell
                    AddHandler MemberPopupMenuItem.Click, AddressOf DDMemberMoreClicked
                    Call MembersPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                    Call MembersPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                End If

                ' Same rule as above: the "..." entry appears only when two or more members can be
                ' expanded, and DDLevelMoreClicked handles it.
                If NextLevelPopupMenuItem IsNot Nothing Then

                    Call MyPopupMenu.Items.Add(NextLevelPopupMenuItem)

                    If NextLevelPopupMenuItem.DropDownItems.Count > 1 Then
                        MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                        MemberPopupMenuItem.Tag = Cell
                        AddHandler MemberPopupMenuItem.Click, AddressOf DDLevelMoreClicked
                        Call NextLevelPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                        Call NextLevelPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                    End If

                End If

                If SetMembersPopupMenuItem IsNot Nothing Then

                    Call MyPopupMenu.Items.Add(SetMembersPopupMenuItem)

                    If SetMembersPopupMenuItem.DropDownItems.Count > 1 Then
                        MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                        MemberPopupMenuItem.Tag = Cell
                        AddHandler MemberPopupMenuItem.Click, AddressOf DDSetMoreClicked
                        Call SetMembersPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                        Call SetMembersPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                    End If

                End If

            End If

            ' Parent-keeping groups follow the same layout as the plain drill groups. Their "..."
            ' entries go to the WithParent handlers instead.
            If ParentPopupMenuItem IsNot Nothing Then

                Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                Call MyPopupMenu.Items.Add(ParentPopupMenuItem)

                If ParentPopupMenuItem.DropDownItems.Count > 1 Then
                    MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                    MemberPopupMenuItem.Tag = Cell
                    AddHandler MemberPopupMenuItem.Click, AddressOf DDMemberMoreWithParentClicked
                    Call ParentPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                    Call ParentPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                End If

                If ParentNextLevelPopupMenuItem IsNot Nothing Then

                    Call MyPopupMenu.Items.Add(ParentNextLevelPopupMenuItem)

                    If ParentNextLevelPopupMenuItem.DropDownItems.Count > 1 Then
                        MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                        MemberPopupMenuItem.Tag = Cell
                        AddHandler MemberPopupMenuItem.Click, AddressOf DDLevelMoreWithParentClicked
                        Call ParentNextLevelPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                        Call ParentNextLevelPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                    End If

                End If

                If ParentSetPopupMenuItem IsNot Nothing Then

                    Call MyPopupMenu.Items.Add(ParentSetPopupMenuItem)

                    If ParentSetPopupMenuItem.DropDownItems.Count > 1 Then
                        MemberPopupMenuItem = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                        MemberPopupMenuItem.Tag = Cell
                        AddHandler MemberPopupMenuItem.Click, AddressOf DDSetMoreWithParentClicked
                        Call ParentSetPopupMenuItem.DropDownItems.Add(New ToolStripSeparator)
                        Call ParentSetPopupMenuItem.DropDownItems.Add(MemberPopupMenuItem)
                    End If

                End If

            End If

        End If

        'Exceptions and Drill Through's

        If Cell.Cell IsNot Nothing Then
            If Cell.RowMembers IsNot Nothing Then
                If Cell.ColMembers IsNot Nothing Then
                    If Cell.PivotMeasure IsNot Nothing Then
                        If Cell.PivotMeasure.Measure IsNot Nothing Then

                            ' A separator is only needed when something is already above it. That
                            ' includes items the caller supplied before the call.
                            If MyPopupMenu.Items.Count > 0 Then
                                Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                            End If

                            ' The cell must have row members, column members and a resolved
                            ' measure before exceptions or cube actions are offered.
                            ' PrepareExceptionsMenus fills this submenu from the cell.
                            ExceptionsPopupMenuItem = New ToolStripMenuItem("Exceptions")
                            Call PrepareExceptionsMenus(ExceptionsPopupMenuItem, Cell)
                            Call MyPopupMenu.Items.Add(ExceptionsPopupMenuItem)

                            ' Asks the cube for every action bound to cell coordinates for this
                            ' measure, across all invocation types. Nothing is added when the
                            ' result is Nothing or empty.
                            DrillThroughActions = Me.Cube.GetActions(Cell.PivotMeasure.Measure.UniqueName, Cydalio.Connectors.Olap.ActionCoordinateTypeEnum.Cells, Cydalio.Connectors.Olap.ActionInvocationTypeEnum.All)

                            If DrillThroughActions IsNot Nothing Then
                                If DrillThroughActions.Count > 0 Then

                                    Call MyPopupMenu.Items.Add(New ToolStripSeparator)

                                    DrillThroughActionsPopupMenuItem = New ToolStripMenuItem("Drill Through Actions...")

                                    For Each DrillThroughAction In DrillThroughActions

                                        DrillThroughPopupMenuItem = New ToolStripMenuItem(DrillThroughAction.Name)
                                        DrillThroughPopupMenuItem.Tag = DrillThroughAction
                                        AddHandler DrillThroughPopupMenuItem.Click, AddressOf OnRunAction
                                        Call DrillThroughActionsPopupMenuItem.DropDownItems.Add(DrillThroughPopupMenuItem)

                                        ' Every returned action gets a menu entry that OnRunAction
                                        ' runs from its Tag. Only drill-through actions are given
                                        ' the cell's coordinates, which are written into the
                                        ' action object itself before it is stored in the Tag.
                                        If DrillThroughAction.Type = Cydalio.Connectors.Olap.ActionTypeEnum.DrillThrough AndAlso Cell.CellMembers IsNot Nothing AndAlso Cell.CellMembers.Count > 0 Then

                                            For Each ActionMember In Cell.CellMembers
                                                ' A member on the measures level is added as a
                                                ' measure, and every other member as a coordinate.
                                                ' Example: a cell at [Date].[2020] ×
                                                ' [Measures].[Sales] puts the Sales name into
                                                ' CellMeasures and the Date name into CellMembers.
                                                If ActionMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    Call DrillThroughAction.CellMeasures.Add(ActionMember.UniqueName)
                                                Else
                                                    Call DrillThroughAction.CellMembers.Add(ActionMember.UniqueName)
                                                End If
                                            Next

                                            ' When no member came from the measures level, because
                                            ' the measure sits on neither axis, the pivot's
                                            ' current measure is used. This gives the
                                            ' drill-through at least one measure.
                                            If DrillThroughAction.CellMeasures.Count = 0 AndAlso Cell.PivotMeasure IsNot Nothing Then
                                                Call DrillThroughAction.CellMeasures.Add(Cell.PivotMeasure.Measure.UniqueName)
                                            End If

                                        End If

                                    Next

                                    Call MyPopupMenu.Items.Add(DrillThroughActionsPopupMenuItem)

                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If

        'Cell notes

        If MyShowPopupMenu Then

            ' Note entries are only added to a menu that already has items, and only when the menu
            ' is about to be shown. Note entries are therefore never returned to a caller that
            ' shows the menu itself.
            If MyPopupMenu.Items.Count > 0 Then

                CellNote = Nothing

                ' An existing note gets Edit and Remove entries. Before they are added,
                ' SetCellNoteMembers is called on the note with the cell's row and column.
                If Me.HasCellNote(MyMouseRow, MyMouseCol) Then

                    CellNote = Me.PivotData.PivotCellNotes.Item(MyMouseRow, MyMouseCol)

                    If CellNote IsNot Nothing Then

                        Call SetCellNoteMembers(MyMouseRow, MyMouseCol, CellNote)

                        EditCellNotePopupMenuItem = New ToolStripMenuItem("Edit Cell note...")
                        RemoveCellNotePopupMenuItem = New ToolStripMenuItem("Remove Cell note...")
                        EditCellNotePopupMenuItem.Tag = CellNote
                        RemoveCellNotePopupMenuItem.Tag = CellNote
                        AddHandler EditCellNotePopupMenuItem.Click, AddressOf OnEditCellNote
                        AddHandler RemoveCellNotePopupMenuItem.Click, AddressOf OnRemoveCellNote
                        EditCellNotePopupMenuItem.Image = Me.ImageList16.Images(29)
                        RemoveCellNotePopupMenuItem.Image = Me.ImageList16.Images(7)

                        Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                        Call MyPopupMenu.Items.Add(EditCellNotePopupMenuItem)
                        Call MyPopupMenu.Items.Add(RemoveCellNotePopupMenuItem)

                    End If

                Else

                    AddCellNotePopupMenuItem = New ToolStripMenuItem("Add Cell note...")
                    ' A new note object is prepared now and stored in the Tag, so OnAddCellNote
                    ' receives a note already bound to this row and column. If it cannot be
                    ' created, no Add entry is offered.
                    CellNote = Me.CreatePivotCellNote(MyMouseRow, MyMouseCol)

                    If CellNote IsNot Nothing Then

                        AddCellNotePopupMenuItem.Tag = CellNote
                        AddHandler AddCellNotePopupMenuItem.Click, AddressOf OnAddCellNote
                        AddCellNotePopupMenuItem.Image = Me.ImageList16.Images(29)

                        Call MyPopupMenu.Items.Add(New ToolStripSeparator)
                        Call MyPopupMenu.Items.Add(AddCellNotePopupMenuItem)

                    End If

                End If

                ' MouseEventArgs coordinates are relative to the control, so they are converted to
                ' screen coordinates for ContextMenuStrip.Show.
                Call MyPopupMenu.Show(Me.PointToScreen(New System.Drawing.Point(e.X, e.Y)))

            End If

        End If

    End Sub

End Class
