' Builds and shows the right-click menu for a member clicked in the pivot grid. Items are appended
' to whatever PopupMenu already holds, because nothing here clears it. A member with children
' first gets a members submenu whose items depend on whether the member lies on the column or the
' row axis. The deeper drill and property items appear only when the member's hierarchy is found
' in the parser model of the first cube. Every member then gets the chart and expand/reduce items,
' plus any actions the local cube defines for it. The menu is shown at the mouse position as the
' last step.
Imports System.Text
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Runtime.InteropServices

Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Utilities
Imports Cydalio.Win.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.Olap.PivotTable

#Region "Menu Management"

#Region "Pivot Table Menu Management"

#Region "Members Menu Management"
    ''' <summary>
    ''' MyMouseRow and MyMouseCol are grid coordinates of the click, and e supplies the point where
    ''' the menu opens. The method also writes the shared field MenuDrillDowntoLevel, so its value
    ''' reflects the most recently opened member menu.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Parameters
        Dim MyMenuItem As ToolStripMenuItem

        ' With no member the method returns before Show, so no menu appears at all, not even the
        ' chart or actions items.
        If MyMember Is Nothing Then
            Return
        End If

        Me.PopupMenu.Items.Add(New ToolStripSeparator)

        ' Only members with children get the members submenu. A leaf member goes straight to the
        ' chart, expand/reduce and actions items further down.
        If MyMember.ChildCount > 0 Then

            Me.PopupMenu.Items.Add(New ToolStripSeparator)

            ' Member Drill value
            MyMenuItem = New ToolStripMenuItem(ActionShowMember)
            ' Every item built here carries the ADOMD member in Tag, which is how the click
            ' handlers learn which member the menu was opened on.
            MyMenuItem.Tag = MyMember
            Me.PopupMenu.Items.Add(MyMenuItem)

            ' Members list
            Dim MyMembersMenuItem As ToolStripMenuItem = Nothing
            Dim MyAxisIndex As PivotAxisIndex
            Dim MyMenuItem2 As ToolStripMenuItem
            Dim MyPivotMember As AdomdPivotMember
            Dim MyMouseIndex As Integer

            Dim MyMembers As AdomdMembers
            Dim MyDrillDownMenuLevel As ToolStripMenuItem
            Dim MyHierarchy As ParserHierarchy

            MyMembersMenuItem = New ToolStripMenuItem(ActionChangeMembers)

            MyPivotMember = Nothing

            ' The Select handles only the column and row axes. For any other axis value no submenu
            ' items are built and MyMembersMenuItem is never added to the popup.
            MyAxisIndex = Me.GetTableAxisIndex(MyMember)
            Select Case MyAxisIndex
                Case PivotAxisIndex.ColumnAxis
                    ' The clear-parents item is offered only when the first table has at least one
                    ' column, and its click runs OnMenuFind.
                    If Me.Tables(0).Columns.Count > 0 Then
                        MyMenuItem2 = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionClearParents))
                        MyMenuItem2.Tag = MyMember
                        MyMembersMenuItem.DropDownItems.Add(MyMenuItem2)
                        AddHandler MyMenuItem2.Click, AddressOf OnMenuFind
                    End If

                    ' MenuCollapsFields is a shared item prepared elsewhere. Adding a
                    ' ToolStripItem to another collection moves it there, so after this it belongs
                    ' to this submenu.
                    If MenuCollapsFields IsNot Nothing AndAlso MenuCollapsFields.Enabled Then
                        MyMembersMenuItem.DropDownItems.Add(MenuCollapsFields)
                    End If

                    ' The grid column is shifted down by one before the check. For example,
                    ' MyMouseCol = 3 gives index 2, and a pivot member is built, while MyMouseCol
                    ' = 0 gives -1, and none is built.
                    MyMouseIndex = MyMouseCol - 1
                    If MyMouseIndex >= 0 Then
                        MyPivotMember = New AdomdPivotMember(MyMember, PivotAxisIndex.ColumnAxis)
                    End If

                    ' Filter
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionMoveToFilter))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMoveMemberToFilter

                    ' Isolate
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionKeepOnly))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf IsolateMember

                    ' Isolate extene
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionKeepOnlyExt))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf IsolateMemberMore

                    ' Breaks
                    MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)

                    ' Drilldown
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDown))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMenuInternalExpandMember


                    MyDrillDownMenuLevel = Nothing

                    ' Maps the ADOMD member onto the parser model of the first cube by unique
                    ' names. If the dimension lookup returns Nothing, no hierarchy is
                    ' found. If it returns a type other than ParserDimension, DirectCast
                    ' throws.
                    MyHierarchy = FindFirstCubeHierarchy(MyMember)
                    If MyHierarchy IsNot Nothing Then

                        ' Drilldown to
                        MyDrillDownMenuLevel = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDownTo))

                        ' The column under the mouse determines the drill elements, and the result
                        ' feeds PrepareMenuDrillDown on the next step.
                        MyMembers = GetDrillDownElements_Column(MyMouseCol, False)

                        ' Expand / reduce...
                        MenuDrillDowntoLevel = PrepareMenuDrillDown(MyMember, MyMembers)
                        ' The level submenu and the "..." dialog item are added together, and only
                        ' when the prepared menu exists and is enabled. Otherwise
                        ' MyDrillDownMenuLevel stays empty.
                        If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.Enabled Then
                            MyDrillDownMenuLevel.DropDownItems.Add(MenuDrillDowntoLevel)

                            ' Drilldown to
                            MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDownToEx) & "...")
                            MyMenuItem.Tag = MyMember
                            MyDrillDownMenuLevel.DropDownItems.Add(MyMenuItem)
                            AddHandler MyMenuItem.Click, AddressOf OnMenuDrillDownTo

                        End If

                        ' An empty drill-down-to submenu is dropped rather than shown with no
                        ' entries.
                        If MyDrillDownMenuLevel.DropDownItems.Count > 0 Then
                            MyMembersMenuItem.DropDownItems.Add(MyDrillDownMenuLevel)
                        End If
                    End If

                    ' Collapse
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionCollapse))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMenuInternalCollapseMember

                    ' Members
                    MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)


                    MyDrillDownMenuLevel = Nothing

                    ' The whole members submenu reaches the popup only inside this block, when the
                    ' hierarchy was found and the first table has columns. In every other case the
                    ' filter, isolate, drill and collapse items built above are discarded.
                    If MyHierarchy IsNot Nothing Then

                        ' Remove Properties
                        MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionRemoveProps))
                        MyMenuItem.Tag = MyMember
                        AddHandler MyMenuItem.Click, AddressOf OnRemoveMemberProperties
                        MyMembersMenuItem.DropDownItems.Add(MyMenuItem)

                        ' Breaks
                        If Me.Tables(0).Columns.Count > 0 Then
                            MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)

                            ' Drillthrough/Drillacross
                            Me.PopupMenu.Items.Add(MyMembersMenuItem)
                        End If

                    End If

                ' The row branch mirrors the column branch but tests the first table's rows, uses
                ' MyMouseRow and reads drill elements by row.
                Case PivotAxisIndex.RowAxis
                    If Me.Tables(0).Rows.Count > 0 Then
                        MyMenuItem2 = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionClearParents))
                        MyMenuItem2.Tag = MyMember
                        MyMembersMenuItem.DropDownItems.Add(MyMenuItem2)
                        AddHandler MyMenuItem2.Click, AddressOf OnMenuFind
                    End If

                    If MenuCollapsFields IsNot Nothing AndAlso MenuCollapsFields.Enabled Then
                        MyMembersMenuItem.DropDownItems.Add(MenuCollapsFields)
                    End If

                    ' The shift matches the column branch: MyMouseRow = 1 gives index 0 and builds
                    ' a row pivot member, while MyMouseRow = 0 builds none.
                    MyMouseIndex = MyMouseRow - 1
                    If MyMouseIndex >= 0 Then
                        MyPivotMember = New AdomdPivotMember(MyMember, PivotAxisIndex.RowAxis)
                    End If

                    ' Filter
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionMoveToFilter))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMoveMemberToFilter

                    ' Isolate
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionKeepOnly))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf IsolateMember

                    ' Isolate extene
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionKeepOnlyExt))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf IsolateMemberMore

                    ' Breaks
                    MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)

                    ' Drilldown
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDown))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMenuInternalExpandMember

                    MyDrillDownMenuLevel = Nothing

                    ' Same lookup as the column branch, and it throws the same way on a
                    ' differently typed dimension.
                    MyHierarchy = FindFirstCubeHierarchy(MyMember)
                    If MyHierarchy IsNot Nothing Then

                        ' Drilldown to
                        MyDrillDownMenuLevel = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDownTo))

                        ' The row under the mouse selects the drill elements here, in place of the
                        ' column used on the other axis.
                        MyMembers = GetDrillDownElements_Row(MyMouseRow, False)

                        ' Expand / reduce...
                        MenuDrillDowntoLevel = PrepareMenuDrillDown(MyMember, MyMembers)
                        If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.Enabled Then
                            MyDrillDownMenuLevel.DropDownItems.Add(MenuDrillDowntoLevel)

                            ' Drilldown to
                            MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionDrillDownToEx) & "...")
                            MyMenuItem.Tag = MyMember
                            MyDrillDownMenuLevel.DropDownItems.Add(MyMenuItem)
                            AddHandler MyMenuItem.Click, AddressOf OnMenuDrillDownTo

                        End If

                        If MyDrillDownMenuLevel.DropDownItems.Count > 0 Then
                            MyMembersMenuItem.DropDownItems.Add(MyDrillDownMenuLevel)
                        End If
                    End If

                    ' Collapse
                    MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionCollapse))
                    MyMenuItem.Tag = MyMember
                    MyMembersMenuItem.DropDownItems.Add(MyMenuItem)
                    AddHandler MyMenuItem.Click, AddressOf OnMenuInternalCollapseMember

                    ' Members
                    MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)

                    MyDrillDownMenuLevel = Nothing

                    ' As on the column axis, the submenu is attached to the popup only when the
                    ' hierarchy exists and the first table has rows.
                    If MyHierarchy IsNot Nothing Then

                        ' Remove Properties
                        MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionRemoveProps))
                        MyMenuItem.Tag = MyMember
                        AddHandler MyMenuItem.Click, AddressOf OnRemoveMemberProperties
                        MyMembersMenuItem.DropDownItems.Add(MyMenuItem)

                        ' Breaks
                        If Me.Tables(0).Rows.Count > 0 Then
                            MyMembersMenuItem.DropDownItems.Add(New ToolStripSeparator)

                            ' Drillthrough/Drillacross
                            Me.PopupMenu.Items.Add(MyMembersMenuItem)
                        End If

                    End If
            End Select

            ' Collapse
            If Me.PopupMenu.Items.Count > 0 Then
                Me.PopupMenu.Items.Add(New ToolStripSeparator)
            End If

        End If

        ' Chart
        MyMenuItem = New ToolStripMenuItem(Me.EngineLocalizer.GetString(Me.LanguageID, ActionChart))
        MyMenuItem.Tag = MyMember
        ' The chart item is added for every non-null member, whether or not it has children.
        Me.PopupMenu.Items.Add(MyMenuItem)

        ' Expand / reduce...
        PrepareInternalExpandLevelsMenu(MyMember, MyMenuItem)
        ' Each Prepare call is handed MyMenuItem, and the item is added to the popup only when it
        ' comes back enabled. The six calls run in a fixed order, so their items appear in that
        ' order.
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Expand / reduce all levels
        PrepareInternalExpandLevelsExtMenu(MyMember, MyMenuItem)
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Expand / reduce next level
        PrepareInternalExpandNextLevelsExtMenu(MyMember, MyMenuItem)
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Expand / reduce through
        PrepareInternalExpandNextLevelsMenu(MyMember, MyMenuItem)
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Expand / reduce to level
        PrepareInternalExpandSetLevelsExtMenu(MyMember, MyMenuItem)
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Expand / reduce to level
        PrepareInternalExpandSetLevelsMenu(MyMember, MyMenuItem)
        If MyMenuItem.Enabled Then
            Me.PopupMenu.Items.Add(MyMenuItem)
        End If

        ' Actions
        Dim MyActionMenuItem As ToolStripMenuItem
        Dim MyActions As Cydalio.Connectors.Olap.Actions

        MyActionMenuItem = Nothing

        ' Actions are requested from the local cube that matches CubeInfo, scoped to this member
        ' as the coordinate and to every invocation type.
        MyActions = DataSource.GetLocalCube(Me.CubeInfo).GetActions(MyMember, ActionCoordinateTypeEnum.Member, ActionInvocationTypeEnum.All)
        ' A Nothing result and an empty collection both mean the Actions submenu is left out.
        If MyActions IsNot Nothing Then
            If MyActions.Count > 0 Then
                MyActionMenuItem = New ToolStripMenuItem("Actions...")

                ' One entry is made per action, with the action object in Tag so that OnRunAction
                ' can run it.
                For Each onePivotAction As Cydalio.Connectors.Olap.Action In MyActions
                    MyMenuItem = New ToolStripMenuItem(onePivotAction.Name)
                    MyMenuItem.Tag = onePivotAction
                    AddHandler MyMenuItem.Click, AddressOf OnRunAction
                    MyActionMenuItem.DropDownItems.Add(MyMenuItem)
                Next
                Me.PopupMenu.Items.Add(MyActionMenuItem)
            End If
        End If

        ' e.X and e.Y are relative to this control, so they are converted to screen coordinates.
        ' For example, a click at (10, 20) on a control whose client origin is at screen (100,
        ' 200) opens the menu at (110, 220).
        Me.PopupMenu.Show(PointToScreen(New Point(e.X, e.Y)))

    End Sub

    ''' <summary>
    ''' The member's dimension is found by unique name among the dimensions of DataSource.Cubes(0),
    ''' and its hierarchy is then found by unique name inside that dimension. Only the first cube is
    ''' searched.
    ''' </summary>
    Private Function FindFirstCubeHierarchy(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member) As ParserHierarchy
        ' The unique names are reached through ParentLevel, then ParentHierarchy, then
        ' ParentDimension. A member whose level, hierarchy or dimension is missing fails here,
        ' before any lookup runs.
        Dim MyDimension As ParserDimension = DirectCast(DataSource.Cubes(0).Dimensions.FindByUniqueName(MyMember.ParentLevel.ParentHierarchy.ParentDimension.UniqueName), ParserDimension)
        If MyDimension Is Nothing Then
            Return Nothing
        End If
        ' The hierarchy search can itself return Nothing even when the dimension was found, and
        ' callers treat both cases the same way.
        Return MyDimension.Hierarchies.FindByUniqueName(MyMember.ParentLevel.ParentHierarchy.UniqueName)
    End Function
#End Region

#End Region

#End Region

End Class
