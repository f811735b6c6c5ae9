' Builds the tree view's right-click menu in two steps. PrepareContextMenu creates any missing
' popup and menu items, keeps existing ones, then hides and untags the row, column, filter,
' refresh, find and KPI items and empties the popup. PrepareMultiReportFilters then appends an
' "Add to Report filter" submenu built from the first entry in the filter item's drop-down. That
' second step needs PopupMenu to exist and the filter drop-down to be filled first.
Namespace Win.OLAP

    Partial Public Class CubeObjectsSource
        Inherits System.Windows.Forms.TreeView
        Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

        Public Overridable Sub PrepareMultiReportFilters()

            Dim SubMenu As ToolStripMenuItem
            Dim m As ToolStripMenuItem
            Dim source As ToolStripMenuItem

            If MenuAddToFilter Is Nothing Then Return
            If Not MenuAddToFilter.HasDropDownItems Then Return
            If MenuAddToFilter.DropDownItems.Count <= 0 Then Return
            ' The exact type test also rejects a separator or a subclass in first place, so no
            ' submenu is added.
            If MenuAddToFilter.DropDownItems(0).GetType() IsNot GetType(ToolStripMenuItem) Then Return

            source = CType(MenuAddToFilter.DropDownItems(0), ToolStripMenuItem)
            ' An untagged first entry carries no filter target, so nothing is added.
            If source.Tag Is Nothing Then Return

            ' A copy is built because a ToolStripItem can sit in only one collection; adding
            ' source itself would pull it out of the filter drop-down.
            m = New ToolStripMenuItem(source.Text)
            m.Tag = source.Tag
            AddHandler m.Click, AddressOf OnMenuAddToReportFilters

            '-- Add new Menu Item Add to Report Filters
            SubMenu = New ToolStripMenuItem("Add to Report filter")
            SubMenu.DropDownItems.Add(m)

            ' Each call appends another separator and submenu, so it belongs after the Clear in
            ' PrepareContextMenu.
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(SubMenu)
        End Sub

        Public Overridable Sub PrepareContextMenu()

            ' Created once and reused, so later calls keep the same instances.
            If PopupMenu Is Nothing Then
                PopupMenu = New ContextMenuStrip
                PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            End If

            If MenuAddToRows Is Nothing Then
                MenuAddToRows = New ToolStripMenuItem("Add to Row Area")
            End If

            If MenuAddToColumns Is Nothing Then
                MenuAddToColumns = New ToolStripMenuItem("Add to Column Area")
            End If

            If MenuAddToFilter Is Nothing Then
                MenuAddToFilter = New ToolStripMenuItem("Add to Filter Area")
            End If

            If MenuAddToSubcube Is Nothing Then
                MenuAddToSubcube = New ToolStripMenuItem("Add to Subcube Area")
            End If

            If MenuRefresh Is Nothing Then
                MenuRefresh = New ToolStripMenuItem("Refresh")
            End If

            If MenuFind Is Nothing Then
                MenuFind = New ToolStripMenuItem("Find...")
            End If

            'init menu items for global kpis
            If MenuBrowseKpis Is Nothing Then
                MenuBrowseKpis = New ToolStripMenuItem("Browse KPIs...")
            End If

            MenuAddToRows.Visible = False
            MenuAddToColumns.Visible = False
            MenuAddToFilter.Visible = False
            MenuRefresh.Visible = False
            MenuFind.Visible = False
            MenuBrowseKpis.Visible = False

            ' Clearing tags stops a target from an earlier opening from being reused.
            MenuAddToRows.Tag = Nothing
            MenuAddToColumns.Tag = Nothing
            MenuAddToFilter.Tag = Nothing
            MenuRefresh.Tag = Nothing
            MenuFind.Tag = Nothing
            MenuBrowseKpis.Tag = Nothing

            PopupMenu.Items.Clear()

        End Sub

    End Class

End Namespace
