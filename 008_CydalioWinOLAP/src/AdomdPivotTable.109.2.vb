' Builds and shows the right-click menu for a pivot grid cell from the ADOMD members and measure
' behind that cell. Each member gets isolate and remove entries. Each member with children also
' gets a drill-down entry and six expand submenus, filled by the PrepareInternal helpers. Trailing
' "..." entries are tagged with the whole cell and route to the multi-member handlers. When the
' cell shows a visible measure value, exception entries and the cube's cell actions are added, and
' drill-through actions are given the cell's member and measure unique names. Items are appended
' to the class-level PopupMenu, which this code never clears, and it is shown at the mouse
' position only if it holds at least one item.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon

Imports Cydalio.Win.OLAP.Enumerations

Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Adomd
Imports Cydalio.Win.SolutionManagement.Collections
Imports Cydalio.Connectors.Sql
Imports Cydalio.Win.SolutionManagement
Imports Cydalio.Connectors.Olap.Enumerations


Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Popup handling code"

    ''' <summary>
    ''' Both the row and the column must be greater than zero, otherwise nothing is added or shown.
    ''' A menu appears only when the pivot cell behind that grid position has an underlying Cell.
    ''' The member section needs at least one member, and the value section needs a visible measure
    ''' with a value.
    ''' </summary>
    Private Sub OnShowPopupMenuForCell2(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal e As System.Windows.Forms.MouseEventArgs, Optional ByRef MyPopupMenu As ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)

        Dim MyPivotCell As AdomdPivotCell = Nothing

        Dim DrillDownMenuItem As ToolStripMenuItem = Nothing
        Dim DefaultExpandNextLevelMenuItem As ToolStripMenuItem = Nothing
        Dim OtherExpandNextLevelsExtMenuItem As ToolStripMenuItem = Nothing
        Dim DefaultExpandLevelMenuItem As ToolStripMenuItem = Nothing
        Dim OtherExpandLevelsExtMenuItem As ToolStripMenuItem = Nothing
        Dim DefaultExpandSetMenuItem As ToolStripMenuItem = Nothing
        Dim OtherExpandSetLevelsExtMenuItem As ToolStripMenuItem = Nothing
        Dim IsolateMenuItem As ToolStripMenuItem = Nothing
        Dim LevelMenuItem As ToolStripMenuItem = Nothing
        Dim RemoveMenuItem As ToolStripMenuItem = Nothing
        Dim NewMenuItem As ToolStripMenuItem = Nothing
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
        Dim MyActions As Cydalio.Connectors.Olap.Actions = Nothing
        Dim ExcludeMenuItem As ToolStripMenuItem = Nothing
        Dim DrillThroughMenuItem As ToolStripMenuItem = Nothing
        Dim ActionMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Nothing

        ' Without a CellSet there are no cells to look up, so no menu is built.
        If Me.CellSet Is Nothing Then
            Exit Sub
        End If

        If MyMouseRow > 0 AndAlso MyMouseCol > 0 Then

            ' CType throws an InvalidCastException if GetPivotCell returns a pivot cell that is
            ' not an AdomdPivotCell; a Nothing result passes through and is handled below.
            MyPivotCell = CType(Me.GetPivotCell(MyMouseRow, MyMouseCol), AdomdPivotCell)

            If MyPivotCell Is Nothing Then
                Exit Sub
            End If

            With MyPivotCell

                ' A pivot cell without an underlying Cell gets no menu at all, not even its member
                ' entries.
                If .Cell Is Nothing Then
                    Exit Sub
                End If

                ' An empty Members collection skips the isolate, remove, drill and expand entries,
                ' but the value and action section below can still run.
                If .Members.Count > 0 Then

                    IsolateMenuItem = New ToolStripMenuItem("")
                    RemoveMenuItem = New ToolStripMenuItem("")

                    ' These variables act as "created yet" flags. Each is created lazily for the
                    ' first member that has children, so it stays Nothing when no member has
                    ' children and is then left out of the menu.
                    DrillDownMenuItem = Nothing
                    DefaultExpandLevelMenuItem = Nothing
                    DefaultExpandNextLevelMenuItem = Nothing
                    DefaultExpandSetMenuItem = Nothing
                    OtherExpandLevelsExtMenuItem = Nothing
                    OtherExpandNextLevelsExtMenuItem = Nothing
                    OtherExpandSetLevelsExtMenuItem = Nothing

                    Dim ParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
                    Dim AxisIndex As Cydalio.Olap.Data.PivotAxisIndex

                    ' Every member gets an isolate and a remove entry whether or not it has
                    ' children. The handlers find the member through the item's Tag.
                    For Each MyMember In .Members

                        AxisIndex = GetTableAxisIndex(MyMember)
                        MyCube = Me.SourceCube
                        ParentHierarchy = AdomdHelper.GetParentHeirarchy(MyCube, MyMember)

                        NewMenuItem = New ToolStripMenuItem(MyMember.Caption)
                        NewMenuItem.Tag = MyMember
                        AddHandler NewMenuItem.Click, AddressOf IsolateMember
                        IsolateMenuItem.DropDownItems.Add(NewMenuItem)

                        NewMenuItem = New ToolStripMenuItem(MyMember.Caption)
                        NewMenuItem.Tag = MyMember
                        AddHandler NewMenuItem.Click, AddressOf RemoveMember
                        RemoveMenuItem.DropDownItems.Add(NewMenuItem)

                        ' Only members with children feed the drill and expand groups. For members
                        ' A (ChildCount 3) and B (ChildCount 0), Isolate and Remove get two
                        ' entries each, while each of the six expand submenus gets a single entry,
                        ' for A.
                        If MyMember.ChildCount > 0 Then

                            If DrillDownMenuItem Is Nothing Then
                                DrillDownMenuItem = New ToolStripMenuItem("")
                                ' The drill-down item is created once and carries the whole
                                ' Members collection, not the member that triggered its creation.
                                DrillDownMenuItem.Tag = .Members
                                AddHandler DrillDownMenuItem.Click, AddressOf DDCellClicked
                            End If

                            If DefaultExpandLevelMenuItem Is Nothing Then
                                DefaultExpandLevelMenuItem = New ToolStripMenuItem("")
                            End If
                            ' A new item is built for each submenu because a ToolStripItem can
                            ' belong to only one owner collection. Reusing one item would move it
                            ' out of the previous submenu.
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandLevelsMenu(MyMember, LevelMenuItem)
                            DefaultExpandLevelMenuItem.DropDownItems.Add(LevelMenuItem)

                            If DefaultExpandNextLevelMenuItem Is Nothing Then
                                DefaultExpandNextLevelMenuItem = New ToolStripMenuItem("")
                            End If
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandNextLevelsMenu(MyMember, LevelMenuItem)
                            DefaultExpandNextLevelMenuItem.DropDownItems.Add(LevelMenuItem)

                            If DefaultExpandSetMenuItem Is Nothing Then
                                DefaultExpandSetMenuItem = New ToolStripMenuItem("")
                            End If
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandSetLevelsMenu(MyMember, LevelMenuItem)
                            DefaultExpandSetMenuItem.DropDownItems.Add(LevelMenuItem)

                            If OtherExpandLevelsExtMenuItem Is Nothing Then
                                OtherExpandLevelsExtMenuItem = New ToolStripMenuItem("")
                            End If
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandLevelsExtMenu(MyMember, LevelMenuItem)
                            OtherExpandLevelsExtMenuItem.DropDownItems.Add(LevelMenuItem)

                            If OtherExpandNextLevelsExtMenuItem Is Nothing Then
                                OtherExpandNextLevelsExtMenuItem = New ToolStripMenuItem("")
                            End If
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandNextLevelsExtMenu(MyMember, LevelMenuItem)
                            OtherExpandNextLevelsExtMenuItem.DropDownItems.Add(LevelMenuItem)

                            If OtherExpandSetLevelsExtMenuItem Is Nothing Then
                                OtherExpandSetLevelsExtMenuItem = New ToolStripMenuItem("")
                            End If
                            LevelMenuItem = New ToolStripMenuItem(MyMember.Caption)
                            LevelMenuItem.Tag = MyMember
                            PrepareInternalExpandSetLevelsExtMenu(MyMember, LevelMenuItem)
                            OtherExpandSetLevelsExtMenuItem.DropDownItems.Add(LevelMenuItem)

                        End If

                    Next

                    ' Each loop pass adds one isolate entry, so with at least one member this
                    ' always holds. The separator and "..." entry then follow the per-member
                    ' entries.
                    If IsolateMenuItem.DropDownItems.Count > 0 Then
                        IsolateMenuItem.DropDownItems.Add(New ToolStripSeparator())
                        ' The "..." entry carries the whole pivot cell rather than a single
                        ' member, so IsolateMemberMore can work with all of the cell's members.
                        NewMenuItem = New ToolStripMenuItem("" & "...")
                        NewMenuItem.Tag = MyPivotCell
                        AddHandler NewMenuItem.Click, AddressOf IsolateMemberMore
                        IsolateMenuItem.DropDownItems.Add(NewMenuItem)
                    End If

                    If RemoveMenuItem.DropDownItems.Count > 0 Then
                        RemoveMenuItem.DropDownItems.Add(New ToolStripSeparator())
                        NewMenuItem = New ToolStripMenuItem("" & "...")
                        NewMenuItem.Tag = MyPivotCell
                        AddHandler NewMenuItem.Click, AddressOf RemoveMemberMore
                        RemoveMenuItem.DropDownItems.Add(NewMenuItem)
                    End If

                    ' Isolate and Remove always come first. Drill-down and the two expand groups
                    ' follow, each behind its own separator, which fixes the menu layout.
                    PopupMenu.Items.Add(IsolateMenuItem)
                    PopupMenu.Items.Add(RemoveMenuItem)

                    If DrillDownMenuItem IsNot Nothing Then
                        PopupMenu.Items.Add(New ToolStripSeparator())
                        PopupMenu.Items.Add(DrillDownMenuItem)
                    End If

                    If DefaultExpandLevelMenuItem IsNot Nothing Then
                        PopupMenu.Items.Add(New ToolStripSeparator())
                        PopupMenu.Items.Add(DefaultExpandLevelMenuItem)

                        ' The "..." entry appears only when at least two members had children.
                        ' With exactly one, the submenu holds just that member's item.
                        If DefaultExpandLevelMenuItem.DropDownItems.Count > 1 Then
                            NewMenuItem = New ToolStripMenuItem("" & "...")
                            NewMenuItem.Tag = MyPivotCell
                            AddHandler NewMenuItem.Click, AddressOf DDMemberMoreClicked
                            DefaultExpandLevelMenuItem.DropDownItems.Add(New ToolStripSeparator())
                            DefaultExpandLevelMenuItem.DropDownItems.Add(NewMenuItem)
                        End If

                        ' The next-level and set submenus are created in the same loop block as
                        ' the level submenu, so they are either all present or all Nothing.
                        ' Nesting these checks under the level check therefore loses nothing.
                        If DefaultExpandNextLevelMenuItem IsNot Nothing Then
                            PopupMenu.Items.Add(DefaultExpandNextLevelMenuItem)

                            If DefaultExpandNextLevelMenuItem.DropDownItems.Count > 1 Then
                                NewMenuItem = New ToolStripMenuItem("" & "...")
                                NewMenuItem.Tag = MyPivotCell
                                AddHandler NewMenuItem.Click, AddressOf DDLevelMoreClicked
                                DefaultExpandNextLevelMenuItem.DropDownItems.Add(New ToolStripSeparator())
                                DefaultExpandNextLevelMenuItem.DropDownItems.Add(NewMenuItem)
                            End If
                        End If

                        If DefaultExpandSetMenuItem IsNot Nothing Then
                            PopupMenu.Items.Add(DefaultExpandSetMenuItem)

                            If DefaultExpandSetMenuItem.DropDownItems.Count > 1 Then
                                NewMenuItem = New ToolStripMenuItem("" & "...")
                                NewMenuItem.Tag = MyPivotCell
                                AddHandler NewMenuItem.Click, AddressOf DDSetMoreClicked
                                DefaultExpandSetMenuItem.DropDownItems.Add(New ToolStripSeparator())
                                DefaultExpandSetMenuItem.DropDownItems.Add(NewMenuItem)
                            End If
                        End If
                    End If

                    ' The second expand group mirrors the first but routes its "..." entries to
                    ' the WithParent handlers. It also gets its own leading separator.
                    If OtherExpandLevelsExtMenuItem IsNot Nothing Then
                        PopupMenu.Items.Add(New ToolStripSeparator())
                        PopupMenu.Items.Add(OtherExpandLevelsExtMenuItem)

                        If OtherExpandLevelsExtMenuItem.DropDownItems.Count > 1 Then
                            NewMenuItem = New ToolStripMenuItem("" & "...")
                            NewMenuItem.Tag = MyPivotCell
                            AddHandler NewMenuItem.Click, AddressOf DDMemberMoreWithParentClicked
                            OtherExpandLevelsExtMenuItem.DropDownItems.Add(New ToolStripSeparator())
                            OtherExpandLevelsExtMenuItem.DropDownItems.Add(NewMenuItem)
                        End If

                        If OtherExpandNextLevelsExtMenuItem IsNot Nothing Then
                            PopupMenu.Items.Add(OtherExpandNextLevelsExtMenuItem)

                            If OtherExpandNextLevelsExtMenuItem.DropDownItems.Count > 1 Then
                                NewMenuItem = New ToolStripMenuItem("" & "...")
                                NewMenuItem.Tag = MyPivotCell
                                AddHandler NewMenuItem.Click, AddressOf DDLevelMoreWithParentClicked
                                OtherExpandNextLevelsExtMenuItem.DropDownItems.Add(New ToolStripSeparator())
                                OtherExpandNextLevelsExtMenuItem.DropDownItems.Add(NewMenuItem)
                            End If
                        End If

                        If OtherExpandSetLevelsExtMenuItem IsNot Nothing Then
                            PopupMenu.Items.Add(OtherExpandSetLevelsExtMenuItem)

                            If OtherExpandSetLevelsExtMenuItem.DropDownItems.Count > 1 Then
                                NewMenuItem = New ToolStripMenuItem("" & "...")
                                NewMenuItem.Tag = MyPivotCell
                                AddHandler NewMenuItem.Click, AddressOf DDSetMoreWithParentClicked
                                OtherExpandSetLevelsExtMenuItem.DropDownItems.Add(New ToolStripSeparator())
                                OtherExpandSetLevelsExtMenuItem.DropDownItems.Add(NewMenuItem)
                            End If
                        End If
                    End If

                End If

                ' The value section needs a Cell with both a raw and a formatted value, plus a
                ' visible PivotMeasure. It runs independently of whether the cell had members.
                If .Cell IsNot Nothing AndAlso .Cell.Value IsNot Nothing AndAlso .Cell.FormattedValue IsNot Nothing AndAlso .PivotMeasure IsNot Nothing AndAlso .PivotMeasure.Visible Then

                    ' The separator is added only when something is already above it, so the menu
                    ' never starts with a separator.
                    If PopupMenu.Items.Count > 0 Then
                        PopupMenu.Items.Add(New ToolStripSeparator())
                    End If

                    ExcludeMenuItem = New ToolStripMenuItem("")
                    ' PrepareExceptionsMenus fills the exclude item from this cell; it is always
                    ' added once the value conditions hold.
                    PrepareExceptionsMenus(ExcludeMenuItem, MyPivotCell)
                    PopupMenu.Items.Add(ExcludeMenuItem)

                    ' Actions are looked up by the measure's unique name, at the cell coordinate
                    ' level, and for all invocation types.
                    MyActions = Me.SourceCube.GetActions(.PivotMeasure.UniqueName, Cydalio.Connectors.Olap.ActionCoordinateTypeEnum.Cell, Cydalio.Connectors.Olap.ActionInvocationTypeEnum.All)

                    If MyActions IsNot Nothing AndAlso MyActions.Count > 0 Then

                        PopupMenu.Items.Add(New ToolStripSeparator())
                        ' One parent item lists every returned action. Each child item's Tag
                        ' carries its Action object to OnRunAction.
                        DrillThroughMenuItem = New ToolStripMenuItem("Drill Through Actions...")

                        Dim MyAction As Cydalio.Connectors.Olap.Action
                        Dim ActionMenuItem As ToolStripMenuItem

                        For Each MyAction In MyActions
                            ActionMenuItem = New ToolStripMenuItem(MyAction.Caption)
                            ActionMenuItem.Tag = MyAction
                            AddHandler ActionMenuItem.Click, AddressOf OnRunAction
                            DrillThroughMenuItem.DropDownItems.Add(ActionMenuItem)

                            ' For drill-through actions, the cell's member unique names are sorted
                            ' by level. Names on the "[Measures].[MeasuresLevel]" level go to the
                            ' action's Measures, and all others go to its Members.
                            If MyAction.ActionType = Cydalio.Connectors.Olap.ActionTypeEnum.DrillThrough AndAlso .Members IsNot Nothing AndAlso .Members.Count > 0 Then

                                For Each ActionMember In .Members
                                    If String.Equals(ActionMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                        MyAction.Measures.Add(ActionMember.UniqueName)
                                    Else
                                        MyAction.Members.Add(ActionMember.UniqueName)
                                    End If
                                Next

                                ' If no member was on the measures level, the cell's own measure
                                ' is used. For example, members [Product].[Bikes] and
                                ' [Region].[North] both go to Members, and Measures receives
                                ' PivotMeasure.UniqueName.
                                If MyAction.Measures.Count = 0 AndAlso .PivotMeasure IsNot Nothing Then
                                    MyAction.Measures.Add(.PivotMeasure.UniqueName)
                                End If

                            End If
                        Next

                        ' The drill-through parent is added only when at least one action was
                        ' returned.
                        PopupMenu.Items.Add(DrillThroughMenuItem)

                    End If

                End If

            End With ' MyPivotCell

            If PopupMenu.Items.Count > 0 Then
                ' The mouse coordinates are relative to this control, so they are converted to
                ' screen coordinates before the menu is shown.
                PopupMenu.Show(Me.PointToScreen(New System.Drawing.Point(e.X, e.Y)))
            End If

        End If

    End Sub

#End Region

End Class
