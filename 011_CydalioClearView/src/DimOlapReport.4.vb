' Builds the right-click menu for a cube level in the OLAP report, as part of the DimOlapReport
' class. The builder reports which pivot axis and which subcube axis already hold the level, and
' that decides which "add to" entries are enabled. It refills the submenus of the enabled entries
' and tags every item with the level so the click handlers know what to act on. Find and Refresh
' items always end the menu. The four parent items are shared fields reused on every call, while
' the popup menu itself is only appended to here.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports System.Drawing
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input


Imports Cydalio.OlapParser
Imports Cydalio.Locale
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Report
Imports Cydalio.Common.Data

Imports System.Net.Mail

Imports C1.Win.C1Chart3D
Imports Cydalio.Common.Utilities
Imports Cydalio.Win.OLAP.Utilities
Imports Cydalio.Common.Logging

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region "Popup Menu"

    ' Updated as of 2.9 for visibility and enable status of several items of popup menu
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, _
                                        ByVal MyLevel As Level)
        Dim MyMenuItem As ToolStripMenuItem
        Dim AxisIndex, SubcubeAxisIndex As PivotAxisIndex

        ' A missing level or builder returns at once, so neither the enabled states nor the popup
        ' menu change.
        If MyLevel Is Nothing Then
            Return
        End If

        If MyParserBuilder Is Nothing Then
            Return
        End If

        ' A placement target stays enabled only if the level is unplaced or already on that axis.
        ' For example, a level already on Rows gives AxisIndex = Rows, so Rows stays enabled and
        ' Columns and Filter are disabled. An unplaced level (None) enables all three.
        AxisIndex = MyParserBuilder.GetAxisIndex(MyLevel.UniqueName)
        MenuAddToRows.Enabled = (AxisIndex = PivotAxisIndex.None OrElse AxisIndex = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (AxisIndex = PivotAxisIndex.None OrElse AxisIndex = PivotAxisIndex.Columns)
        MenuAddToFilter.Enabled = (AxisIndex = PivotAxisIndex.None OrElse AxisIndex = PivotAxisIndex.AxisIndexFilter)

        ' Subcube placement is looked up apart from the pivot axes, so a level on Rows can still
        ' be offered for the subcube.
        SubcubeAxisIndex = MyParserBuilder.GetSubcubeAxisIndex(MyLevel.UniqueName)
        MenuAddToSubcube.Enabled = (SubcubeAxisIndex = PivotAxisIndex.None OrElse SubcubeAxisIndex = PivotAxisIndex.AxisIndexSubcube)

        ' The parent items are reused across calls, so their old submenu entries are removed
        ' first; otherwise entries would pile up each time the menu opens.
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToSubcube.DropDownItems.Clear()

        ' The parent items carry the level too, so whatever reads their Tag sees the level most
        ' recently prepared.
        MenuAddToRows.Tag = MyLevel
        MenuAddToColumns.Tag = MyLevel
        MenuAddToFilter.Tag = MyLevel
        MenuAddToSubcube.Tag = MyLevel

        ' Items are appended in the order rows, columns, filter, separator, subcube. The popup
        ' menu isn't cleared in this method.
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' Add a separator
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(MenuAddToSubcube)

        ' Add To Rows... 
        If MenuAddToRows.Enabled Then
            ' The first entry adds the level directly; its Tag is the Level itself.
            MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, ResourceWrapper.GetLevelImageIndex(MyLevel.LevelType)), _
                                               AddressOf Me.OnMenuAddToRows)
            MyMenuItem.Tag = MyLevel
            MenuAddToRows.DropDownItems.Add(MyMenuItem)

            MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)

            ' Add internal set function
            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.InternalSetFunction)
            MyMenuItem.Tag = MyLevel
            ' The internal set function entry has its click handler wired by AddHandler because it
            ' is built without an image or handler argument.
            AddHandler MyMenuItem.Click, AddressOf Me.OnMenuCreateInnerSetFunction
            MenuAddToRows.DropDownItems.Add(MyMenuItem)

            MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)

            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.Ellipsis & "...", _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, 8), _
                                               AddressOf Me.OnMenuAddToRows)
            ' The ellipsis entry shares OnMenuAddToRows with the caption entry but is tagged with
            ' a ParserLevel wrapping the level, so the handler receives a different Tag type for
            ' the two entries.
            MyMenuItem.Tag = New ParserLevel(MyLevel)
            MenuAddToRows.DropDownItems.Add(MyMenuItem)
        End If

        ' Add To Column
        If MenuAddToColumns.Enabled Then
            ' Same three-part submenu as rows (caption, internal set function, ellipsis), routed
            ' to the column handlers.
            MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, ResourceWrapper.GetLevelImageIndex(MyLevel.LevelType)), _
                                               AddressOf Me.OnMenuAddToColumns)
            MyMenuItem.Tag = MyLevel
            MenuAddToColumns.DropDownItems.Add(MyMenuItem)

            MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)

            ' Add internal set function
            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.InternalSetFunction)
            MyMenuItem.Tag = MyLevel
            AddHandler MyMenuItem.Click, AddressOf Me.OnMenuCreateInnerSetFunction
            MenuAddToColumns.DropDownItems.Add(MyMenuItem)

            MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)

            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.Ellipsis & "...", _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, 8), _
                                               AddressOf Me.OnMenuAddToColumns)
            MyMenuItem.Tag = New ParserLevel(MyLevel)
            MenuAddToColumns.DropDownItems.Add(MyMenuItem)
        End If

        ' Add To Subcube
        If MenuAddToSubcube.Enabled Then
            ' The subcube submenu is filled before the filter one, but its parent was already
            ' placed after the separator above.
            MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, ResourceWrapper.GetLevelImageIndex(MyLevel.LevelType)), _
                                               AddressOf Me.OnMenuAddToSubcube)
            MyMenuItem.Tag = MyLevel
            MenuAddToSubcube.DropDownItems.Add(MyMenuItem)

            MenuAddToSubcube.DropDownItems.Add(New ToolStripSeparator)

            ' Add internal set function
            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.InternalSetFunction)
            MyMenuItem.Tag = MyLevel
            AddHandler MyMenuItem.Click, AddressOf Me.OnMenuCreateInnerSetFunction
            MenuAddToSubcube.DropDownItems.Add(MyMenuItem)

            MenuAddToSubcube.DropDownItems.Add(New ToolStripSeparator)

            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.Ellipsis & "...", _
                                               ResourceWrapper.GetImage(Me.GetType().BaseType, 8), _
                                               AddressOf Me.OnMenuAddToSubcube)
            MyMenuItem.Tag = New ParserLevel(MyLevel)
            MenuAddToSubcube.DropDownItems.Add(MyMenuItem)
        End If

        ' Add To Filter
        If MenuAddToFilter.Enabled Then
            ' The filter submenu offers only the ellipsis entry, with no image, tagged with a
            ' ParserLevel.
            MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.Ellipsis & "...", _
                                               Nothing, _
                                               AddressOf Me.OnMenuAddToFilter)
            MyMenuItem.Tag = New ParserLevel(MyLevel)
            MenuAddToFilter.DropDownItems.Add(MyMenuItem)
        End If

        ' Add a separator
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Items.Add(New ToolStripSeparator)
        End If

        ' Add a menu item
        MyMenuItem = New ToolStripMenuItem("Find...", Nothing, AddressOf Me.OnMenuAddLevelMembers)
        MyMenuItem.Tag = MyLevel
        PopupMenu.Items.Add(MyMenuItem)

        ' Add a separator
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Items.Add(New ToolStripSeparator)
        End If

        ' Add a menu item
        MyMenuItem = New ToolStripMenuItem(Locale.Menu.Common.Refresh, Nothing, AddressOf Me.OnMenuRefresh)
        MyMenuItem.Tag = MyLevel
        PopupMenu.Items.Add(MyMenuItem)

    End Sub
#End Region

End Class
