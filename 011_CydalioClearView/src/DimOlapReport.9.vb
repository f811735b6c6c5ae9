' Fills the shared pivot popup menu for a KPI or a single KPI member. Each overload enables the
' rows, columns and filter items from where the member's name already sits on the pivot. It clears
' their old sub-items, tags each with the clicked object and appends them to PopupMenu. Submenus
' are built only when the member is already on a pivot axis. Each sub-item carries its own Tag,
' which the OnMenuAddToRows and OnMenuAddToColumns handlers receive as the menu sender.
Imports Cydalio.Win.Controls
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.MDX
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.KPI
Imports Cydalio.Win.OLAP.Source
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports Cydalio.Win.SQL.Objects

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region "Other Functions"

    ''' <summary>
    ''' KPI overload: when the KPI is placed on Rows, Columns or Measures, each of its KPIMember
    ''' children becomes a sub-item under the enabled axis menus.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As KPI)
        Dim NewItem As ToolStripMenuItem
        If MyMember Is Nothing Then Exit Sub
        If MyParserBuilder Is Nothing Then Exit Sub
        'Get the Index (rows or columns)
        Dim MyIndex As PivotAxisIndex = WinOlapParserBuilder.FindMemberOnAnyPivot(MyParserBuilder, MyMember.Name)
        ' A member found on Measures enables both Rows and Columns. One found on Rows enables only
        ' Rows. Filter is enabled only when the name is on no axis (PivotAxisIndex.None), so it is
        ' never enabled together with Rows or Columns.
        MenuAddToRows.Enabled = (MyIndex = PivotAxisIndex.Measures OrElse MyIndex = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (MyIndex = PivotAxisIndex.Measures OrElse MyIndex = PivotAxisIndex.Columns)
        MenuAddToFilter.Enabled = (MyIndex = PivotAxisIndex.None)
        'Remove old members
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        ' The parent menus are tagged with the clicked object. The sub-items get their own Tag
        ' below.
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' An unplaced member only gets the Filter entry, with no submenu.
        If MenuAddToFilter.Enabled Then Exit Sub
        ' A KPI with a null or empty Members collection still shows the three top-level items,
        ' just without sub-items.
        If MyMember.Members Is Nothing OrElse MyMember.Members.Count <= 0 Then Exit Sub
        'Rows
        If MenuAddToRows.Enabled Then
            For Each SubActionPlan As KPIMember In MyMember.Members
                NewItem = New ToolStripMenuItem(SubActionPlan.Name, Nothing, AddressOf OnMenuAddToRows)
                NewItem.Tag = SubActionPlan
                ' The separator goes in only when an All-type member is the very first child. For
                ' children ordered All, Value, Goal the result is All, separator, Value, Goal. If
                ' All came later, it would be listed with no separator.
                If SubActionPlan.KPIType = KPIMemberTypeEnum.All AndAlso MenuAddToRows.DropDownItems.Count = 0 Then
                    MenuAddToRows.DropDownItems.Add(NewItem)
                    'Add a seperator between kpi types
                    MenuAddToRows.DropDownItems.Add(New ToolStripSeparator())
                Else
                    MenuAddToRows.DropDownItems.Add(NewItem)
                End If
            Next
        End If
        'Columns
        If MenuAddToColumns.Enabled Then
            ' Same list as for Rows, but wired to OnMenuAddToColumns so a click places the member
            ' on the column axis.
            For Each SubActionPlan As KPIMember In MyMember.Members
                NewItem = New ToolStripMenuItem(SubActionPlan.Name, Nothing, AddressOf OnMenuAddToColumns)
                NewItem.Tag = SubActionPlan
                If SubActionPlan.KPIType = KPIMemberTypeEnum.All AndAlso MenuAddToColumns.DropDownItems.Count = 0 Then
                    MenuAddToColumns.DropDownItems.Add(NewItem)
                    'Add a seperator between kpi types
                    MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator())
                Else
                    MenuAddToColumns.DropDownItems.Add(NewItem)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' KPIMember overload: uses the same enabling and clearing rules, but offers one sub-item named
    ''' after this member's own KPI type rather than a list of children.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As KPIMember)
        Dim NewItem As ToolStripMenuItem
        If MyMember Is Nothing Then Exit Sub
        If MyParserBuilder Is Nothing Then Exit Sub
        'Get the Index (rows or columns)
        Dim MyIndex As PivotAxisIndex = WinOlapParserBuilder.FindMemberOnAnyPivot(MyParserBuilder, MyMember.Name)
        MenuAddToRows.Enabled = (MyIndex = PivotAxisIndex.Measures OrElse MyIndex = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (MyIndex = PivotAxisIndex.Measures OrElse MyIndex = PivotAxisIndex.Columns)
        MenuAddToFilter.Enabled = (MyIndex = PivotAxisIndex.None)
        'Remove old members
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' As in the KPI overload, a member on no axis ends here with only Filter enabled.
        If MenuAddToFilter.Enabled Then Exit Sub
        'Rows
        If MenuAddToRows.Enabled Then
            ' Only Value, Goal, Status and Trend produce an item. Any other KPIType, such as All,
            ' leaves the Rows submenu empty even though the menu stays enabled.
            Select Case MyMember.KPIType
                Case KPIMemberTypeEnum.Value
                    ' Each branch uses a fixed English label and tags the item with the member
                    ' itself, so the handler acts on the clicked member.
                    NewItem = New ToolStripMenuItem("Value", Nothing, AddressOf OnMenuAddToRows)
                    NewItem.Tag = MyMember
                    MenuAddToRows.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Goal
                    NewItem = New ToolStripMenuItem("Goal", Nothing, AddressOf OnMenuAddToRows)
                    NewItem.Tag = MyMember
                    MenuAddToRows.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Status
                    NewItem = New ToolStripMenuItem("Status", Nothing, AddressOf OnMenuAddToRows)
                    NewItem.Tag = MyMember
                    MenuAddToRows.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Trend
                    NewItem = New ToolStripMenuItem("Trend", Nothing, AddressOf OnMenuAddToRows)
                    NewItem.Tag = MyMember
                    MenuAddToRows.DropDownItems.Add(NewItem)
            End Select
        End If
        'Columns
        If MenuAddToColumns.Enabled Then
            ' Same mapping as for Rows, with each item wired to OnMenuAddToColumns instead.
            Select Case MyMember.KPIType
                Case KPIMemberTypeEnum.Value
                    NewItem = New ToolStripMenuItem("Value", Nothing, AddressOf OnMenuAddToColumns)
                    NewItem.Tag = MyMember
                    MenuAddToColumns.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Goal
                    NewItem = New ToolStripMenuItem("Goal", Nothing, AddressOf OnMenuAddToColumns)
                    NewItem.Tag = MyMember
                    MenuAddToColumns.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Status
                    NewItem = New ToolStripMenuItem("Status", Nothing, AddressOf OnMenuAddToColumns)
                    NewItem.Tag = MyMember
                    MenuAddToColumns.DropDownItems.Add(NewItem)
                Case KPIMemberTypeEnum.Trend
                    NewItem = New ToolStripMenuItem("Trend", Nothing, AddressOf OnMenuAddToColumns)
                    NewItem.Tag = MyMember
                    MenuAddToColumns.DropDownItems.Add(NewItem)
            End Select
        End If

    End Sub
#End Region

End Class
