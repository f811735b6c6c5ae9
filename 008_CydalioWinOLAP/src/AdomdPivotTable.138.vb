' Builds the right-click context menu for one cell of the ADOMD pivot grid and, when asked, shows
' it at the mouse position. The cell's common location members drive the Isolate, Remove, drill
' and six expand submenus, with one entry per member. Each entry carries a member, the member
' collection, the cell or an action in its Tag, so the click handlers wired here know what to act
' on. When the cell's coordinate is complete and its measure is visible, data-format items and the
' cube's interactive cell actions are appended. Note items come last and are added only when the
' menu is to be shown and already has items. Items go onto the passed menu, or onto the control's
' PopupMenu when none is given, and nothing here clears that menu first.
Imports Cydalio.Connectors.Olap




Imports System.Xml.Serialization
Imports System.Resources


Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient


Imports Cydalio.Olap
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Sql
Imports Cydalio.Win.OLAP.Helper
Imports Cydalio.Solutions




Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Appends cell-specific items to MyPopupMenu and shows it only when MyShowPopupMenu is True.
    ''' Every early Return leaves the menu untouched.
    ''' </summary>
    Friend Sub OnShowPopupMenuForCell(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal e As MouseEventArgs, Optional ByRef MyPopupMenu As ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)
        Dim cell As AdomdPivotCell

        ' These seven drill and expand items start out unassigned and are created lazily. A
        ' submenu therefore exists only when at least one location member has children.
        Dim menuDrill, menuExpand, menuExpandNext, menuExpandSet As ToolStripMenuItem
        Dim menuExpandExt, menuExpandNextExt, menuExpandSetExt As ToolStripMenuItem
        Dim menuIsolate, menuRemove, menuFormat, menuActions As ToolStripMenuItem
        Dim menuItem, subItem As ToolStripMenuItem
        Dim menuAddNote, menuEditNote, menuRemoveNote As ToolStripMenuItem

        Dim locationMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim actionMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim axisIndex As PivotAxisIndex
        Dim locationCube As Cydalio.Connectors.Olap.Cube
        Dim parentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim cellActions As Cydalio.Connectors.Olap.Actions
        Dim cellAction As Cydalio.Connectors.Olap.Action

        Dim CellNote As PivotCellNote = Nothing


        ' With no prescription there is no menu at all. The note section below reads
        ' Prescription.CellNotes, so it needs this check.
        If Me.Prescription Is Nothing Then
            Return
        End If

        ' A row or column of zero or less returns at once, so index 0 on either axis never
        ' produces a cell menu.
        If MyMouseRow <= 0 Then
            Return
        End If

        If MyMouseCol <= 0 Then
            Return
        End If

        ' DirectCast throws if GetCell returns a cell of another type. A Nothing result passes
        ' through and is caught by the next check.
        cell = DirectCast(GetCell(MyMouseRow, MyMouseCol), AdomdPivotCell)

        If cell Is Nothing Then
            Return
        End If

        If cell.Coordinate Is Nothing Then
            Return
        End If

        ' Because the parameter is ByRef, a caller that passes Nothing gets PopupMenu back through
        ' it.
        If MyPopupMenu Is Nothing Then
            MyPopupMenu = PopupMenu
        End If

        ' Only cells located by at least one member get the isolate, remove, drill and expand
        ' entries.
        If cell.CommonLocationAxies.Count > 0 Then
            menuIsolate = New ToolStripMenuItem("")
            menuRemove = New ToolStripMenuItem("")

            ' Reset on every call, so each lazily created item reflects only this cell's members.
            menuDrill = Nothing
            menuExpand = Nothing
            menuExpandNext = Nothing
            menuExpandSet = Nothing
            menuExpandExt = Nothing
            menuExpandNextExt = Nothing
            menuExpandSetExt = Nothing

            ' Every member adds one entry to Isolate and to Remove. Only members with children add
            ' entries to the drill and expand submenus.
            For Each locationMember In cell.CommonLocationAxies
                axisIndex = GetTableAxisIndex(locationMember)
                locationCube = Me.Cube
                parentHierarchy = AdomdHelper.GetParentHeirarchy(locationCube, locationMember)

                menuItem = New ToolStripMenuItem(locationMember.Caption)
                ' Handlers read the clicked item's Tag, so each entry carries its own member
                ' rather than relying on shared state.
                menuItem.Tag = locationMember
                AddHandler menuItem.Click, AddressOf IsolateMember
                menuIsolate.DropDownItems.Add(menuItem)

                menuItem = New ToolStripMenuItem(locationMember.Caption)
                menuItem.Tag = locationMember
                AddHandler menuItem.Click, AddressOf RemoveMember
                menuRemove.DropDownItems.Add(menuItem)

                ' A leaf member can still be isolated or removed but cannot be drilled or
                ' expanded.
                If locationMember.ChildCount > 0 Then
                    If menuDrill Is Nothing Then
                        menuDrill = New ToolStripMenuItem("")
                        ' The single drill item is created for the first member with children. Its
                        ' Tag holds the whole member collection, not one member.
                        menuDrill.Tag = cell.CommonLocationAxies
                        AddHandler menuDrill.Click, AddressOf DDCellClicked
                    End If

                    If menuExpand Is Nothing Then
                        menuExpand = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    ' The Prepare call fills this member's sub-entry with its own level choices.
                    ' For example, with three members of which two have children, each expand
                    ' submenu ends up with two entries.
                    PrepareInternalExpandLevelsMenu(locationMember, subItem)
                    menuExpand.DropDownItems.Add(subItem)

                    If menuExpandNext Is Nothing Then
                        menuExpandNext = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    PrepareInternalExpandNextLevelsMenu(locationMember, subItem)
                    menuExpandNext.DropDownItems.Add(subItem)

                    If menuExpandSet Is Nothing Then
                        menuExpandSet = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    PrepareInternalExpandSetLevelsMenu(locationMember, subItem)
                    menuExpandSet.DropDownItems.Add(subItem)

                    If menuExpandExt Is Nothing Then
                        menuExpandExt = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    PrepareInternalExpandLevelsExtMenu(locationMember, subItem)
                    menuExpandExt.DropDownItems.Add(subItem)

                    If menuExpandNextExt Is Nothing Then
                        menuExpandNextExt = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    PrepareInternalExpandNextLevelsExtMenu(locationMember, subItem)
                    menuExpandNextExt.DropDownItems.Add(subItem)

                    If menuExpandSetExt Is Nothing Then
                        menuExpandSetExt = New ToolStripMenuItem("")
                    End If
                    subItem = New ToolStripMenuItem(locationMember.Caption)
                    subItem.Tag = locationMember
                    PrepareInternalExpandSetLevelsExtMenu(locationMember, subItem)
                    menuExpandSetExt.DropDownItems.Add(subItem)
                End If
            Next

            ' The loop adds one Isolate entry per member, so this branch always runs once the
            ' outer branch is entered. More... carries the whole cell in its Tag.
            If menuIsolate.DropDownItems.Count > 0 Then
                menuIsolate.DropDownItems.Add(New ToolStripSeparator())
                menuItem = New ToolStripMenuItem("More...")
                menuItem.Tag = cell
                AddHandler menuItem.Click, AddressOf IsolateMemberMore
                menuIsolate.DropDownItems.Add(menuItem)
            End If

            MyPopupMenu.Items.Add(menuIsolate)
            MyPopupMenu.Items.Add(menuRemove)

            ' The separators split the menu into three groups: drill, the three plain expand
            ' submenus, and the three extended ones.
            If menuDrill IsNot Nothing Then
                MyPopupMenu.Items.Add(New ToolStripSeparator())
                MyPopupMenu.Items.Add(menuDrill)
            End If

            If menuExpand IsNot Nothing Then
                MyPopupMenu.Items.Add(New ToolStripSeparator())
                MyPopupMenu.Items.Add(menuExpand)

                ' The count is taken before the separator is added, so "..." appears only when two
                ' or more members contributed. For example, two expandable members give two
                ' entries, which then get a separator and "..."; a single member gets neither.
                If menuExpand.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDMemberMoreClicked
                    menuExpand.DropDownItems.Add(New ToolStripSeparator())
                    menuExpand.DropDownItems.Add(menuItem)
                End If
            End If

            If menuExpandNext IsNot Nothing Then
                MyPopupMenu.Items.Add(menuExpandNext)

                If menuExpandNext.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDLevelMoreClicked
                    menuExpandNext.DropDownItems.Add(New ToolStripSeparator())
                    menuExpandNext.DropDownItems.Add(menuItem)
                End If
            End If

            If menuExpandSet IsNot Nothing Then
                MyPopupMenu.Items.Add(menuExpandSet)

                If menuExpandSet.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDSetMoreClicked
                    menuExpandSet.DropDownItems.Add(New ToolStripSeparator())
                    menuExpandSet.DropDownItems.Add(menuItem)
                End If
            End If

            ' The extended submenus mirror the plain ones but route "..." to the WithParent
            ' handlers.
            If menuExpandExt IsNot Nothing Then
                MyPopupMenu.Items.Add(New ToolStripSeparator())
                MyPopupMenu.Items.Add(menuExpandExt)

                If menuExpandExt.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDMemberMoreWithParentClicked
                    menuExpandExt.DropDownItems.Add(New ToolStripSeparator())
                    menuExpandExt.DropDownItems.Add(menuItem)
                End If
            End If

            If menuExpandNextExt IsNot Nothing Then
                MyPopupMenu.Items.Add(menuExpandNextExt)

                If menuExpandNextExt.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDLevelMoreWithParentClicked
                    menuExpandNextExt.DropDownItems.Add(New ToolStripSeparator())
                    menuExpandNextExt.DropDownItems.Add(menuItem)
                End If
            End If

            If menuExpandSetExt IsNot Nothing Then
                MyPopupMenu.Items.Add(menuExpandSetExt)

                If menuExpandSetExt.DropDownItems.Count > 1 Then
                    menuItem = New ToolStripMenuItem("...")
                    menuItem.Tag = cell
                    AddHandler menuItem.Click, AddressOf DDSetMoreWithParentClicked
                    menuExpandSetExt.DropDownItems.Add(New ToolStripSeparator())
                    menuExpandSetExt.DropDownItems.Add(menuItem)
                End If
            End If
        End If


        ' This section needs the coordinate's CubeCommonLocation and Prescription, and it runs
        ' even when the cell had no location members.
        If cell.Coordinate IsNot Nothing AndAlso cell.Coordinate.CubeCommonLocation IsNot Nothing AndAlso cell.Coordinate.Prescription IsNot Nothing Then
            If cell.Measure IsNot Nothing AndAlso cell.Measure.Visible Then

                ' Avoids a leading separator when the menu is still empty. Items a caller already
                ' put on the menu also count here.
                If MyPopupMenu.Items.Count > 0 Then
                    MyPopupMenu.Items.Add(New ToolStripSeparator())
                End If

                menuFormat = New ToolStripMenuItem("&Data Formats...")
                PrepareExceptionsMenus(menuFormat, cell)
                MyPopupMenu.Items.Add(menuFormat)

                ' Actions are requested for the measure's unique name with the Cell coordinate
                ' type and Interactive invocation.
                cellActions = Me.Cube.GetActions(cell.Measure.UniqueName, ActionCoordinateTypeEnum.Cell, ActionInvocationTypeEnum.Interactive)

                If cellActions IsNot Nothing AndAlso cellActions.Count > 0 Then
                    MyPopupMenu.Items.Add(New ToolStripSeparator())

                    menuActions = New ToolStripMenuItem("Drill Through Actions...")

                    ' Every returned action gets an entry whatever its type. OnRunAction receives
                    ' the action through the Tag.
                    For Each cellAction In cellActions
                        subItem = New ToolStripMenuItem(cellAction.Name)
                        subItem.Tag = cellAction
                        AddHandler subItem.Click, AddressOf OnRunAction
                        menuActions.DropDownItems.Add(subItem)

                        ' Only drill-through actions are given the cell's context. Members on the
                        ' "[Measures].[MeasuresLevel]" level go into Measures, and all other
                        ' members go into Members.
                        If cellAction.ActionType = ActionTypeEnum.DrillThrough AndAlso cell.CommonLocationAxies IsNot Nothing AndAlso cell.CommonLocationAxies.Count > 0 Then
                            For Each actionMember In cell.CommonLocationAxies
                                If String.Equals(actionMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                    cellAction.Measures.Add(actionMember.UniqueName)
                                Else
                                    cellAction.Members.Add(actionMember.UniqueName)
                                End If
                            Next

                            ' When no measure appears among the location members, the cell's own
                            ' measure becomes the single drill-through measure.
                            If cellAction.Measures.Count = 0 AndAlso cell.Measure IsNot Nothing Then
                                cellAction.Measures.Add(cell.Measure.UniqueName)
                            End If
                        End If
                    Next

                    MyPopupMenu.Items.Add(menuActions)
                End If
            End If
        End If


        ' Note items are added only when the menu will be shown and is already non-empty. A cell
        ' that produced no other items therefore gets no note menu either.
        If MyShowPopupMenu Then
            If MyPopupMenu.Items.Count > 0 Then
                CellNote = Nothing

                ' An existing note gets Edit and Remove entries. SetCellNoteMembers runs on it
                ' first, with the same row and column.
                If HasCellNote(MyMouseRow, MyMouseCol) Then
                    CellNote = Me.Prescription.CellNotes(MyMouseRow, MyMouseCol)

                    If CellNote IsNot Nothing Then
                        SetCellNoteMembers(MyMouseRow, MyMouseCol, CellNote)

                        menuEditNote = New ToolStripMenuItem("Edit Cell note...")
                        menuRemoveNote = New ToolStripMenuItem("Remove Cell note...")
                        menuEditNote.Tag = CellNote
                        menuRemoveNote.Tag = CellNote
                        AddHandler menuEditNote.Click, AddressOf OnEditCellNote
                        AddHandler menuRemoveNote.Click, AddressOf OnRemoveCellNote
                        ' Images are taken from the control's ImageList by index. Edit and Add
                        ' share index 29.
                        menuEditNote.Image = Me.ImageList.Images(29)
                        menuRemoveNote.Image = Me.ImageList.Images(7)

                        MyPopupMenu.Items.Add(New ToolStripSeparator())
                        MyPopupMenu.Items.Add(menuEditNote)
                        MyPopupMenu.Items.Add(menuRemoveNote)
                    End If
                Else
                    menuAddNote = New ToolStripMenuItem("Add Cell note...")
                    ' The note object is built before the user clicks. The Add entry appears only
                    ' when CreateCellNote returns a note, and the handler gets that note through
                    ' the Tag.
                    CellNote = CreateCellNote(MyMouseRow, MyMouseCol)

                    If CellNote IsNot Nothing Then
                        menuAddNote.Tag = CellNote
                        AddHandler menuAddNote.Click, AddressOf OnAddCellNote
                        menuAddNote.Image = Me.ImageList.Images(29)

                        MyPopupMenu.Items.Add(New ToolStripSeparator())
                        MyPopupMenu.Items.Add(menuAddNote)
                    End If
                End If

                ' The mouse event's X and Y are relative to this control, so PointToScreen turns
                ' them into the screen point that Show expects.
                MyPopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
            End If
        End If

    End Sub

End Class
