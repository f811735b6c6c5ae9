' Fills the shared context menu PopupMenu for a cube object, with one overload per object kind: a
' measure group, a measure, or the calculated-members node. Each overload returns without changes
' if either argument is Nothing. Otherwise it appends items to PopupMenu.Items, which is never
' cleared here. Placement menus are enabled by asking the ParserBuilder which axis already holds
' the object's UniqueName. The reused MenuAddTo* items get their drop-downs rebuilt and their Tag
' reset to the current object. Every created item carries the object in Tag.
Imports System.Windows.Forms
Imports Cydalio.ClearView.DimReports
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Dialogs
Imports Cydalio.Win.Controls.Dialogs.ClearView
Imports Cydalio.Win.OLAP


Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region "Popup menu"
#Region "Common to all"
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As MeasureGroup)
        Dim MyMenu As ToolStripMenuItem
        Dim MyAxis As PivotAxisIndex

        If MyMember Is Nothing Then
            Return
        End If
        If MyParserBuilder Is Nothing Then
            Return
        End If

        ' A placement target is offered only when the group is on no axis yet or already on that
        ' same axis. For example, a group on Columns leaves only MenuAddToColumns enabled.
        MyAxis = MyParserBuilder.GetLevelAxis(MyMember.UniqueName)
        MenuAddToRows.Enabled = (MyAxis = PivotAxisIndex.None OrElse MyAxis = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (MyAxis = PivotAxisIndex.None OrElse MyAxis = PivotAxisIndex.Columns)
        ' Filter placement is never offered for a measure group. The item is still added below
        ' with its Tag set, but it gets no drop-down entries.
        MenuAddToFilter.Enabled = False

        ' These parent items are reused across menu openings, so entries left from an earlier
        ' object must be removed before new ones are added.
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)

        ' The drop-down holds one entry, captioned with the group, and only when its parent is
        ' enabled. A disabled parent stays visible but empty.
        If MenuAddToRows.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, ImageList.Images(79), AddressOf OnMenuAddToRows)
            MyMenu.Tag = MyMember
            MenuAddToRows.DropDownItems.Add(MyMenu)
        End If

        If MenuAddToColumns.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, ImageList.Images(79), AddressOf OnMenuAddToColumns)
            MyMenu.Tag = MyMember
            MenuAddToColumns.DropDownItems.Add(MyMenu)
        End If

        ' Only custom measure groups get the create, configuration, delete and refresh commands,
        ' separated into blocks. Other group types end the menu at the placement items.
        If MyMember.MeasureGroupType = MeasureGroupEnum.Custom Then
            PopupMenu.Items.Add(New ToolStripSeparator)

            MyMenu = New ToolStripMenuItem(Resources_ClearView.CreateGroup, Nothing, AddressOf OnMenuCreate)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)

            PopupMenu.Items.Add(New ToolStripSeparator)

            MyMenu = New ToolStripMenuItem(Resources_ClearView.Configuration, Nothing, AddressOf OnMenuEdit)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)

            MyMenu = New ToolStripMenuItem(Resources_ClearView.Delete, ImageList.Images(7), AddressOf OnMenuDelete)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)

            PopupMenu.Items.Add(New ToolStripSeparator)

            MyMenu = New ToolStripMenuItem(Resources_ClearView.Refresh, ImageList.Images(20), AddressOf OnMenuRefresh)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)
        End If
    End Sub
#End Region
#Region "Measures"
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As Measure)
        Dim MyMenu As ToolStripMenuItem
        Dim MyAxis As PivotAxisIndex, MyAttributeAxis As PivotAxisIndex

        If MyMember Is Nothing Then
            Return
        End If
        If MyParserBuilder Is Nothing Then
            Return
        End If

        ' Unlike the measure-group overload, a measure may also go to the filter axis, so all
        ' three main targets are tested against the same axis lookup.
        MyAxis = MyParserBuilder.GetLevelAxis(MyMember.UniqueName)
        MenuAddToRows.Enabled = (MyAxis = PivotAxisIndex.None OrElse MyAxis = PivotAxisIndex.Rows)
        MenuAddToColumns.Enabled = (MyAxis = PivotAxisIndex.None OrElse MyAxis = PivotAxisIndex.Columns)
        MenuAddToFilter.Enabled = (MyAxis = PivotAxisIndex.None OrElse MyAxis = PivotAxisIndex.AxisIndexFilter)
        ' Subcube placement is read separately, so it is enabled regardless of the rows,
        ' columns or filter placement.
        MyAttributeAxis = MyParserBuilder.GetSubcubeAxisIndex(MyMember.UniqueName)
        MenuAddToSubcube.Enabled = (MyAttributeAxis = PivotAxisIndex.None OrElse MyAttributeAxis = PivotAxisIndex.AxisIndexSubcube)

        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToSubcube.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        MenuAddToSubcube.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' The separator sets the subcube item apart from the rows, columns and filter targets,
        ' matching its separate axis lookup.
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(MenuAddToSubcube)

        ' Child entries are built in the order rows, columns, subcube, filter. That differs from
        ' the top-level order but has no effect, since each entry goes into its own parent's
        ' drop-down.
        If MenuAddToRows.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToRows)
            MyMenu.Tag = MyMember
            MenuAddToRows.DropDownItems.Add(MyMenu)
        End If

        If MenuAddToColumns.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToColumns)
            MyMenu.Tag = MyMember
            MenuAddToColumns.DropDownItems.Add(MyMenu)
        End If

        If MenuAddToSubcube.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToSubcube)
            MyMenu.Tag = MyMember
            MenuAddToSubcube.DropDownItems.Add(MyMenu)
        End If

        If MenuAddToFilter.Enabled Then
            MyMenu = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToFilter)
            MyMenu.Tag = MyMember
            MenuAddToFilter.DropDownItems.Add(MyMenu)
        End If

        ' Editing and deleting are offered only for calculated measures. Any other scope ends the
        ' menu at the placement items.
        If MyMember.Scope = MeasureScopeEnum.Calculated Then
            PopupMenu.Items.Add(New ToolStripSeparator)

            ' Unlike the measure-group version, the configuration caption here gets an ellipsis
            ' appended.
            MyMenu = New ToolStripMenuItem(Resources_ClearView.Configuration & "...", Nothing, AddressOf OnMenuEdit)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)

            MyMenu = New ToolStripMenuItem(Resources_ClearView.Delete, Nothing, AddressOf OnMenuDelete)
            MyMenu.Tag = MyMember
            PopupMenu.Items.Add(MyMenu)
        End If
    End Sub
#End Region
#Region "Calculations"
    ''' <summary>
    ''' The calculated-members node cannot be placed on an axis, so no MenuAddTo* items are touched.
    ''' It only offers creating a member and refreshing.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As CalculatedMembers)
        Dim MyMenu As ToolStripMenuItem

        If MyMember Is Nothing Then
            Return
        End If
        If MyParserBuilder Is Nothing Then
            Return
        End If

        ' Tag holds the node itself rather than a member, so OnMenuCreate is reached with the same
        ' node type for which this overload was chosen.
        MyMenu = New ToolStripMenuItem(Resources_ClearView.CreateCalculatedMember, Nothing, AddressOf OnMenuCreate)
        MyMenu.Tag = MyMember
        PopupMenu.Items.Add(MyMenu)

        PopupMenu.Items.Add(New ToolStripSeparator)

        MyMenu = New ToolStripMenuItem(Resources_ClearView.Refresh, ImageList.Images(20), AddressOf OnMenuRefresh)
        MyMenu.Tag = MyMember
        PopupMenu.Items.Add(MyMenu)
    End Sub
#End Region

#End Region

End Class
