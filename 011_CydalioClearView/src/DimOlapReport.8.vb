' Builds the context menu for a legend node, with one overload of PreparePopupMenuForOlapReport
' per node kind, picked by the declared type of the member passed in. Every overload returns early
' when the member or parser builder is Nothing, and otherwise appends to PopupMenu without
' clearing it. Each new item carries the node in Tag so the shared OnMenu handlers know what to
' act on. The named set overload also reuses and resets the class-level axis menu items on every
' call, and asks the parser builder which pivot axis each hierarchy is on.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Data

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class DimOlapReport
    Inherits Cydalio.Win.OLAP.CubeObjectsSource

#Region "Context popup menu for legends members"

    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As NamedSetGroup)

        ' Groups of any other type get no items at all.
        If MyMember Is Nothing OrElse MyParserBuilder Is Nothing OrElse MyMember.GroupType <> NamedSetGroupEnum.NamedSets Then Exit Sub

        Dim m As ToolStripMenuItem

        ' create
        m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuCreate), Nothing, New EventHandler(AddressOf Me.OnMenuCreate))
        m.Tag = MyMember
        PopupMenu.Items.Add(m)

        PopupMenu.Items.Add(New ToolStripSeparator)

        ' refresh
        m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuRefresh), Me.ImageList.Images(20), New EventHandler(AddressOf Me.OnMenuRefresh))
        m.Tag = MyMember
        PopupMenu.Items.Add(m)

        ' edit
        m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuEdit) & "...", Nothing, New EventHandler(AddressOf Me.OnMenuEdit))
        m.Tag = MyMember
        PopupMenu.Items.Add(m)

        PopupMenu.Items.Add(New ToolStripSeparator)

        ' delete
        m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuDelete), Me.ImageList.Images(7), New EventHandler(AddressOf Me.OnMenuDelete))
        m.Tag = MyMember
        PopupMenu.Items.Add(m)
    End Sub

#End Region

#Region "Context popup menu for Named Sets"

    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As NamedSet)

        Dim h As Hierarchy
        Dim axisIndex As PivotAxisIndex

        If MyMember Is Nothing OrElse MyParserBuilder Is Nothing Then Exit Sub

        Dim m As ToolStripMenuItem

        ' reset the axis menus
        MenuAddToRows.Checked = False
        MenuAddToFilter.Checked = False
        MenuAddToColumns.Checked = False
        MenuAddToRows.Enabled = True
        MenuAddToColumns.Enabled = True
        MenuAddToFilter.Enabled = True
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember

        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)

        'set menus as checked or not
        For Each h In MyMember.Hierarchies
            axisIndex = MyParserBuilder.GetPivotAxisIndex(h)
            If Me.MenuAddToRows.Checked = False Then
                MenuAddToRows.Checked = (axisIndex = PivotAxisIndex.Row)
            End If
            If Me.MenuAddToColumns.Checked = False Then
                MenuAddToColumns.Checked = (axisIndex = PivotAxisIndex.Column)
            End If
        Next h

        ' A set split across rows and columns gets no add items and, since this exits before the
        ' scope check, no edit or delete items either.
        If MenuAddToRows.Checked AndAlso MenuAddToColumns.Checked Then Exit Sub

        ' Checked now means "offer this axis": an axis is offered only when every hierarchy of
        ' the set is on it or on no axis. With no hierarchies, both stay unchecked and no add
        ' items appear.
        Dim isFirst As Boolean = True
        ' Example: hierarchy A on rows and B on no axis. The first pass leaves rows checked and
        ' columns unchecked; here A keeps rows true and sets columns false, then B keeps rows
        ' true, so only an add-to-rows item is built.
        For Each h In MyMember.Hierarchies
            axisIndex = MyParserBuilder.GetPivotAxisIndex(h)
            MenuAddToRows.Checked = (isFirst OrElse MenuAddToRows.Checked) AndAlso (axisIndex = PivotAxisIndex.None OrElse axisIndex = PivotAxisIndex.Row)
            MenuAddToColumns.Checked = (isFirst OrElse MenuAddToColumns.Checked) AndAlso (axisIndex = PivotAxisIndex.None OrElse axisIndex = PivotAxisIndex.Column)
            isFirst = False
        Next h

        ' add to rows
        If MenuAddToRows.Checked = True Then
            m = New ToolStripMenuItem(MyMember.ToString, Nothing, New EventHandler(AddressOf Me.OnMenuAddToRows))
            m.Tag = MyMember
            MenuAddToRows.DropDownItems.Add(m)
        End If

        ' add to columns
        If MenuAddToColumns.Checked = True Then
            m = New ToolStripMenuItem(MyMember.ToString, Nothing, New EventHandler(AddressOf Me.OnMenuAddToColumns))
            m.Tag = MyMember
            MenuAddToColumns.DropDownItems.Add(m)
        End If

        ' Only global sets can be edited or deleted from this menu.
        If MyMember.ScopeType = NamedSetScopeType.Global Then

            PopupMenu.Items.Add(New ToolStripSeparator)

            ' edit
            m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuEdit) & "...", Nothing, New EventHandler(AddressOf Me.OnMenuEdit))
            m.Tag = MyMember
            PopupMenu.Items.Add(m)

            PopupMenu.Items.Add(New ToolStripSeparator)

            ' delete
            m = New ToolStripMenuItem(Res.GetString(Diag.PopupMenuDelete), Me.ImageList.Images(7), New EventHandler(AddressOf Me.OnMenuDelete))
            m.Tag = MyMember
            PopupMenu.Items.Add(m)
        End If

    End Sub

#End Region


#Region "Context popup menu for KPI"

    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As KPIs)

        If MyMember Is Nothing OrElse MyParserBuilder Is Nothing Then Exit Sub

        If KPIsSource IsNot Nothing Then
            ' KPIsSource is a single shared item; it is skipped when Nothing, and its Tag is
            ' replaced by the current KPIs node on each call.
            KPIsSource.Checked = True
            KPIsSource.Tag = MyMember
            PopupMenu.Items.Add(KPIsSource)
        End If

    End Sub

    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As KPIGroup)

        ' KPI groups add nothing to the menu.
        If MyMember Is Nothing OrElse MyParserBuilder Is Nothing Then Exit Sub

    End Sub

#End Region

End Class
