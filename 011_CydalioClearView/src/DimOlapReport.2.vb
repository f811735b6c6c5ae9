' Builds the right-click menu entries for an OLAP dimension in the pivot report, always working on
' the dimension's first hierarchy. The parser builder reports which pivot axis and which subcube
' axis that hierarchy is on. Each axis entry is checked when the hierarchy is unplaced or already
' on that axis, and only checked entries get a "Select members..." sub-item wired to its handler.
' Every entry and sub-item carries the first hierarchy in its Tag, so the handlers know their
' target. Items are appended to PopupMenu without clearing its existing top-level items.
Partial Public Class DimOlapReport
    Inherits Cydalio.Win.OLAP.CubeObjectsSource


#Region " PARSER FOR PIVOT "

    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, ByVal MyDimension As Connectors.Olap.Dimension)
        Dim MenuItem As ToolStripMenuItem
        Dim IndexColumn As Olap.Data.PivotAxisIndex
        Dim IndexSubcube As Olap.Data.PivotAxisIndex

        'We check the parameters.
        If MyDimension Is Nothing Then Exit Sub
        If MyParserBuilder Is Nothing Then Exit Sub

        ' Only a loaded dimension with at least one hierarchy produces entries. Otherwise, and for
        ' null arguments, the menu is left unchanged.
        If MyDimension.IsLoaded AndAlso MyDimension.Hierarchies.Count > 0 Then

            'We get the pivot axis index.
            IndexColumn = ParsePivotCommand_GetAxisIndex(MyParserBuilder, MyDimension.Hierarchies(0))
            ' Undefined counts as a match, so a hierarchy on no axis checks all three entries. For
            ' example, a hierarchy already on Columns checks only the columns entry.
            MenuAddToRows.Checked = (IndexColumn = Olap.Data.PivotAxisIndex.AxisIndexUndefined OrElse IndexColumn = Olap.Data.PivotAxisIndex.Rows)
            MenuAddToColumns.Checked = (IndexColumn = Olap.Data.PivotAxisIndex.AxisIndexUndefined OrElse IndexColumn = Olap.Data.PivotAxisIndex.Columns)
            MenuAddToFilter.Checked = (IndexColumn = Olap.Data.PivotAxisIndex.AxisIndexUndefined OrElse IndexColumn = Olap.Data.PivotAxisIndex.AxisIndexFilter)

            'We get the subcube axis index.
            IndexSubcube = ParseSubcubeCommand_GetAxisIndex(MyParserBuilder, MyDimension.Hierarchies(0))
            ' The subcube entry is checked when the axis is undefined or NoAxis, unlike the pivot
            ' entries, which test for their own axis.
            MenuAddToSubcube.Checked = (IndexSubcube = Olap.Data.PivotAxisIndex.AxisIndexUndefined OrElse IndexSubcube = Olap.Data.PivotAxisIndex.NoAxis)

            'We clear the sub menus.
            MenuAddToRows.DropDownItems.Clear()
            MenuAddToColumns.DropDownItems.Clear()
            MenuAddToFilter.DropDownItems.Clear()
            MenuAddToSubcube.DropDownItems.Clear()

            'We attach the hierarchy.
            MenuAddToRows.Tag = MyDimension.Hierarchies(0)
            MenuAddToColumns.Tag = MyDimension.Hierarchies(0)
            MenuAddToFilter.Tag = MyDimension.Hierarchies(0)
            MenuAddToSubcube.Tag = MyDimension.Hierarchies(0)

            'We add...
            PopupMenu.Items.Add(MenuAddToRows)
            PopupMenu.Items.Add(MenuAddToColumns)
            PopupMenu.Items.Add(MenuAddToFilter)

            'We add the separator.
            PopupMenu.Items.Add(New ToolStripSeparator)

            'We add...
            PopupMenu.Items.Add(MenuAddToSubcube)

            'We fill the sub menus.
            If MenuAddToRows.Checked Then
                ' An unchecked entry gets no sub-item, so it shows no drop-down.
                MenuItem = New ToolStripMenuItem("Select members" & "...", Nothing, New EventHandler(AddressOf OnMenuAddToRows))
                MenuItem.Tag = MyDimension.Hierarchies(0)
                MenuAddToRows.DropDownItems.Add(MenuItem)
            End If

            If MenuAddToColumns.Checked Then
                MenuItem = New ToolStripMenuItem("Select members" & "...", Nothing, New EventHandler(AddressOf OnMenuAddToColumns))
                MenuItem.Tag = MyDimension.Hierarchies(0)
                MenuAddToColumns.DropDownItems.Add(MenuItem)
            End If

            If MenuAddToSubcube.Checked Then
                MenuItem = New ToolStripMenuItem("Select members" & "...", Nothing, New EventHandler(AddressOf OnMenuAddToSubcube))
                MenuItem.Tag = MyDimension.Hierarchies(0)
                MenuAddToSubcube.DropDownItems.Add(MenuItem)
            End If

            If MenuAddToFilter.Checked Then
                MenuItem = New ToolStripMenuItem("Select members" & "...", Nothing, New EventHandler(AddressOf OnMenuAddToFilter))
                MenuItem.Tag = MyDimension.Hierarchies(0)
                MenuAddToFilter.DropDownItems.Add(MenuItem)
            End If

            'We prepare the create menu.
            MenuItem = New ToolStripMenuItem("New measure group...", Nothing, New EventHandler(AddressOf OnMenuCreate))
            MenuItem.Tag = MyDimension.Hierarchies(0)

            'We add the separator.
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(MenuItem)

            'We add the separator.
            PopupMenu.Items.Add(New ToolStripSeparator)

            'We add the refresh menu.
            MenuItem = New ToolStripMenuItem("Refresh", Me.ImageList.Images(20), New EventHandler(AddressOf OnMenuRefresh))
            MenuItem.Tag = MyDimension.Hierarchies(0)
            PopupMenu.Items.Add(MenuItem)

        End If

    End Sub

#End Region

End Class
