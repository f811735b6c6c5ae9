' Fills the report's context menu with "add to rows, columns, filter or subcube" commands for one
' OLAP hierarchy, based on where the query being built already uses it. The four menu entries are
' reused: their old drop-down items are cleared and rebuilt on each call. Each command is enabled
' only if the hierarchy is unused or already sits on that axis. The leaf items route clicks to the
' matching OnMenuAdd handler, and each item's Tag carries the Hierarchy, Level or ParserHierarchy
' that the click refers to.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region " PreparePopupMenu "

    ''' <summary>
    ''' Takes the query builder, which reports where the hierarchy is already placed, and the
    ''' hierarchy the menu is for. It adds items to PopupMenu but does not clear it first.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder, ByVal MyHierarchy As Hierarchy)
        Dim lGroupOfMenuItems As ToolStripMenuItem
        Dim lAxisIndexOfMyHierarchy As Cydalio.Olap.Data.PivotAxisIndex
        Dim lSubcubeIndexOfMyHierarchy As Cydalio.Olap.Data.PivotAxisIndex
        Dim lLevel As Level
        Dim lIsParentChild As Boolean

        ' A missing hierarchy or builder leaves PopupMenu and the four entries unchanged,
        ' including their enabled state and old drop-downs.
        If MyHierarchy Is Nothing Then
            Return
        End If

        If MyParserBuilder Is Nothing Then
            Return
        End If

        ' The axis test allows a hierarchy on only one of rows, columns or filter. For example, if
        ' GetMaximumIndexOf returns Columns, only MenuAddToColumns stays enabled, so it can be
        ' re-added there but not moved to rows or filter. None enables all three.
        lAxisIndexOfMyHierarchy = MyParserBuilder.GetMaximumIndexOf(MyHierarchy)
        MenuAddToRows.Enabled = (lAxisIndexOfMyHierarchy = PivotAxisIndex.None OrElse lAxisIndexOfMyHierarchy = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (lAxisIndexOfMyHierarchy = PivotAxisIndex.None OrElse lAxisIndexOfMyHierarchy = PivotAxisIndex.Columns)
        MenuAddToFilter.Enabled = (lAxisIndexOfMyHierarchy = PivotAxisIndex.None OrElse lAxisIndexOfMyHierarchy = PivotAxisIndex.AxisIndexFilter)

        ' Subcube placement is checked on its own, so a hierarchy already on rows can still be
        ' offered for the subcube.
        lSubcubeIndexOfMyHierarchy = MyParserBuilder.GetSubcubeIndexOf(MyHierarchy)
        MenuAddToSubcube.Enabled = (lSubcubeIndexOfMyHierarchy = PivotAxisIndex.None OrElse lSubcubeIndexOfMyHierarchy = PivotAxisIndex.AxisIndexSubcube)

        ' The entries are shared between calls, so items built for an earlier hierarchy must be
        ' removed before new ones are added.
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToSubcube.DropDownItems.Clear()

        ' The parent entries also carry the hierarchy, so a handler can reach it even from an
        ' entry with no drop-down items.
        MenuAddToRows.Tag = MyHierarchy
        MenuAddToColumns.Tag = MyHierarchy
        MenuAddToFilter.Tag = MyHierarchy
        MenuAddToSubcube.Tag = MyHierarchy

        ' Disabled entries are still added, and shown greyed out. The separator keeps the subcube
        ' command apart from the three axis commands.
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(MenuAddToSubcube)

        lIsParentChild = MyHierarchy.IsParentChildHierarchy

        ' Parent-child hierarchies get only a member-selection item, with no level list.
        ' As in the path below, its Tag is a ParserHierarchy.
        If lIsParentChild Then
            ' Only enabled entries get drop-down items. A disabled entry is left with an empty
            ' list.
            If MenuAddToRows.Enabled Then
                lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToRows))
                lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
                MenuAddToRows.DropDownItems.Add(lGroupOfMenuItems)
            End If

            If MenuAddToColumns.Enabled Then
                lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToColumns))
                lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
                MenuAddToColumns.DropDownItems.Add(lGroupOfMenuItems)
            End If

            If MenuAddToSubcube.Enabled Then
                lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToSubcube))
                lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
                MenuAddToSubcube.DropDownItems.Add(lGroupOfMenuItems)
            End If

            If MenuAddToFilter.Enabled Then
                lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToFilter))
                lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
                MenuAddToFilter.DropDownItems.Add(lGroupOfMenuItems)
            End If

            ' Returning here skips the caption and level items built below.
            Return
        End If

        '-
        If MenuAddToRows.Enabled Then
            ' The first item places the whole hierarchy. Its Tag is the Hierarchy itself, which
            ' tells a click on it apart from a click on a level item or the member-selection item.
            lGroupOfMenuItems = New ToolStripMenuItem(MyHierarchy.Caption, Nothing, New EventHandler(AddressOf Me.OnMenuAddToRows))
            lGroupOfMenuItems.Tag = MyHierarchy
            MenuAddToRows.DropDownItems.Add(lGroupOfMenuItems)

            ' A hierarchy with one level gets only the caption item and the member-selection item.
            ' With two or more, each level is listed between two separators.
            If MyHierarchy.Levels.Count > 1 Then
                MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)

                For Each lLevel In MyHierarchy.Levels
                    ' The image comes from the shared ImageList, keyed by level type. The caption
                    ' passed here is replaced on the next line by caption plus member count, for
                    ' example "Year (5 member(s))" for a level captioned Year with MemberCount 5.
                    lGroupOfMenuItems = New ToolStripMenuItem(lLevel.Caption, Me.ImageList.Images(GetImageKey(lLevel.LevelType)), New EventHandler(AddressOf Me.OnMenuAddToRows))
                    lGroupOfMenuItems.Text = lLevel.Caption & " (" & lLevel.MemberCount.ToString() & " member(s))"
                    lGroupOfMenuItems.Tag = lLevel
                    MenuAddToRows.DropDownItems.Add(lGroupOfMenuItems)
                Next

                MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)
            End If

            ' The member-selection item always comes last. Its Tag is a new ParserHierarchy
            ' wrapping the hierarchy, not the Hierarchy itself.
            lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToRows))
            lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
            MenuAddToRows.DropDownItems.Add(lGroupOfMenuItems)
        End If

        '-
        If MenuAddToColumns.Enabled Then
            ' Same layout as the rows block, but every item is wired to OnMenuAddToColumns.
            lGroupOfMenuItems = New ToolStripMenuItem(MyHierarchy.Caption, Nothing, New EventHandler(AddressOf Me.OnMenuAddToColumns))
            lGroupOfMenuItems.Tag = MyHierarchy
            MenuAddToColumns.DropDownItems.Add(lGroupOfMenuItems)

            If MyHierarchy.Levels.Count > 1 Then
                MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)

                For Each lLevel In MyHierarchy.Levels
                    lGroupOfMenuItems = New ToolStripMenuItem(lLevel.Caption, Me.ImageList.Images(GetImageKey(lLevel.LevelType)), New EventHandler(AddressOf Me.OnMenuAddToColumns))
                    lGroupOfMenuItems.Text = lLevel.Caption & " (" & lLevel.MemberCount.ToString() & " member(s))"
                    lGroupOfMenuItems.Tag = lLevel
                    MenuAddToColumns.DropDownItems.Add(lGroupOfMenuItems)
                Next

                MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)
            End If

            lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToColumns))
            lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
            MenuAddToColumns.DropDownItems.Add(lGroupOfMenuItems)
        End If

        '-
        If MenuAddToSubcube.Enabled Then
            ' Same layout again for the subcube, with items wired to OnMenuAddToSubcube.
            lGroupOfMenuItems = New ToolStripMenuItem(MyHierarchy.Caption, Nothing, New EventHandler(AddressOf Me.OnMenuAddToSubcube))
            lGroupOfMenuItems.Tag = MyHierarchy
            MenuAddToSubcube.DropDownItems.Add(lGroupOfMenuItems)

            If MyHierarchy.Levels.Count > 1 Then
                MenuAddToSubcube.DropDownItems.Add(New ToolStripSeparator)

                For Each lLevel In MyHierarchy.Levels
                    lGroupOfMenuItems = New ToolStripMenuItem(lLevel.Caption, Me.ImageList.Images(GetImageKey(lLevel.LevelType)), New EventHandler(AddressOf Me.OnMenuAddToSubcube))
                    lGroupOfMenuItems.Text = lLevel.Caption & " (" & lLevel.MemberCount.ToString() & " member(s))"
                    lGroupOfMenuItems.Tag = lLevel
                    MenuAddToSubcube.DropDownItems.Add(lGroupOfMenuItems)
                Next

                MenuAddToSubcube.DropDownItems.Add(New ToolStripSeparator)
            End If

            lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToSubcube))
            lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
            MenuAddToSubcube.DropDownItems.Add(lGroupOfMenuItems)
        End If

        '-
        If MenuAddToFilter.Enabled Then
            ' The filter entry never lists the hierarchy or its levels. It offers only member
            ' selection, for any hierarchy type.
            lGroupOfMenuItems = New ToolStripMenuItem(My.Resources.SelectMembers & "...", Nothing, New EventHandler(AddressOf Me.OnMenuAddToFilter))
            lGroupOfMenuItems.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
            MenuAddToFilter.DropDownItems.Add(lGroupOfMenuItems)
        End If
    End Sub

#End Region

End Class
