' Builds the comparison entries of a pivot cell's isolate menu and handles two menu actions that
' rebuild the pivot's MDX query. Each menu item stores the clicked AdomdPivotCell or AdomdMembers
' in its Tag. The click handlers accept that Tag only when its type matches exactly. They then add
' filter functions or drilled members to the row and column parsers held by ParserBuilder and
' recompile each changed axis. Only after that do they read ParserBuilder.MdxQuery and pass it to
' ExecuteQuery if it is not empty.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.CSWrapper
Imports System.Data.OleDb
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap


Partial Public Class AdomdPivotTable
    Inherits PivotTable



#Region " Isolate Cell Menu Preparation "

    ''' <summary>
    ''' Adds seven items in three groups separated by separators: &gt;= and &lt;=, then &gt; and
    ''' &lt;, then = and &lt;&gt;, then a custom "..." entry. Each label joins the data field
    ''' caption, the operator and the cell value as text, so a Sales cell holding 120 gives "Sales
    ''' &gt;= 120". Every item's Tag is the same cell object, which is how the handlers get the cell
    ''' back.
    ''' </summary>
    Private Sub PrepareIsolateCellMenus(ByRef MyParentMenu As ToolStripMenuItem, ByVal MyAdomdPivotCell As AdomdPivotCell)

        Dim mnu As ToolStripMenuItem

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " >= " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellMaxMoreClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " <= " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellMinMoreClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " > " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellMaxClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " < " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellMinClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " = " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellEqualClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " <> " & CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf IsolateCellNotEqualClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        mnu = New ToolStripMenuItem(MyAdomdPivotCell.DataField.Caption & " ... ", Nothing, AddressOf IsolateCellCustomClicked)
        mnu.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(mnu)

    End Sub

#End Region


#Region " Isolate Cell Menu "


    Private Sub IsolateCellMaxMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub IsolateCellMinMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub IsolateCellMaxClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub IsolateCellMinClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub IsolateCellEqualClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub IsolateCellNotEqualClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens DialogIsolateCells with the cell's value as both bounds. From the dialog's expression
    ''' and bounds it builds "Filter" parser functions, adds them to the axis parsers and runs the
    ''' recompiled query.
    ''' </summary>
    Private Sub IsolateCellCustomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyAdomdPivotCell As AdomdPivotCell
        Dim mypf As ParserFunction
        Dim mp As Parser
        Dim mn As String
        Dim mnu As ToolStripMenuItem
        Dim mypfCol As ParserFunction
        Dim mpCol As Parser

        ' Both checks compare exact types, so a subclass of ToolStripMenuItem, or a Tag whose type
        ' derives from AdomdPivotCell, is ignored and nothing happens.
        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        mnu = DirectCast(MySender, ToolStripMenuItem)
        If mnu Is Nothing Then Exit Sub
        If mnu.Tag Is Nothing Then Exit Sub
        If Not mnu.Tag.GetType Is GetType(AdomdPivotCell) Then Exit Sub
        MyAdomdPivotCell = DirectCast(mnu.Tag, AdomdPivotCell)
        ' The dialog constructor and the menu captions both need DataField, so a cell without one
        ' exits before the dialog is shown.
        If MyAdomdPivotCell.DataField Is Nothing Then Exit Sub

        mypfCol = Nothing
        mypf = Nothing
        ' The dialog's Value1, Value2 and TextBoxExp1 are read inside this Using block because
        ' the dialog is disposed when the block ends. A cancelled dialog (DialogOk False: both
        ' its buttons only hide it) builds no filter; otherwise IsAllSlices decides whether a filter is built.
        Using mydlg As New DialogIsolateCells(MyAdomdPivotCell.DataField, Me.ScenarioId)
            ' CDbl turns a Nothing value into 0 and throws if the cell value cannot be converted
            ' to Double, before the dialog ever appears.
            mydlg.Value1 = CDbl(MyAdomdPivotCell.Cell.Value)
            mydlg.Value2 = CDbl(MyAdomdPivotCell.Cell.Value)
            mydlg.ShowDialog(Me)
            If Not mydlg.DialogOk Then Return

            If mydlg.IsAllSlices Then
                ' A cell with row members gets a filter that is later added to the column parser,
                ' and a cell with column members gets one for the row parser. A cell with members
                ' on both axes gets a filter on each.
                If MyAdomdPivotCell.RowMembers.Count > 0 Then
                    mypfCol = MyAdomdPivotCell.GetParserFuntion(Me.Cube, "Filter", mydlg.TextBoxExp1.Text, mydlg.Value1, mydlg.Value2)
                End If
                If MyAdomdPivotCell.ColMembers.Count > 0 Then
                    mypf = MyAdomdPivotCell.GetParserFuntion(Me.Cube, "Filter", mydlg.TextBoxExp1.Text, mydlg.Value1, mydlg.Value2)
                End If
            End If
        End Using

        ' Nothing is recompiled or run when no filter was built, for example when IsAllSlices is
        ' False or the cell has no row or column members.
        If mypfCol Is Nothing AndAlso mypf Is Nothing Then Return

        mp = Me.ParserBuilder.RowParser
        mpCol = Me.ParserBuilder.ColParser

        ' Each axis is compiled only when a filter was added to it, and the column axis is
        ' compiled before the row axis.
        If mypfCol IsNot Nothing Then
            mpCol.Filter.Add(mypfCol)
            Me.ParserBuilder.ColParser.Compile(PivotAxisIndex.Col, False)
        End If

        If mypf IsNot Nothing Then
            mp.Filter.Add(mypf)
            Me.ParserBuilder.RowParser.Compile(PivotAxisIndex.Row, False)
        End If

        ' MdxQuery is read once, after both compiles, so one query covers whichever filters were
        ' added. An empty query is not executed.
        mn = Me.ParserBuilder.MdxQuery
        If Not String.IsNullOrEmpty(mn) Then
            Me.ExecuteQuery(mn, False)
        End If
    End Sub

    Private Sub IsolateCellClicked(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub


#End Region


#Region " Drill Down Cell Menu "


    ''' <summary>
    ''' Drills into each member stored in the menu item's Tag. Each member is added to the parser
    ''' hierarchy named after the member's parent hierarchy on the row or column axis, that axis is
    ''' recompiled, and a single query runs at the end.
    ''' </summary>
    Private Sub DDCellClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyAdomdMembers As AdomdMembers
        Dim mn As String
        Dim mnu As ToolStripMenuItem
        Dim MyAdomdMember As Member
        Dim MyParentHeirarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim MyParserHierarchy As ParserHierarchy
        Dim MyTableAxis As PivotAxisIndex

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        mnu = DirectCast(MySender, ToolStripMenuItem)
        If mnu Is Nothing Then Exit Sub
        If mnu.Tag Is Nothing Then Exit Sub
        If Not mnu.Tag.GetType Is GetType(AdomdMembers) Then Exit Sub

        MyAdomdMembers = DirectCast(mnu.Tag, AdomdMembers)

        If MyAdomdMembers Is Nothing Then Return
        ' An empty member collection exits before any parser is changed.
        If MyAdomdMembers.Count <= 0 Then Exit Sub

        ' mn keeps the query read after the last member placed on the row or column axis. Members
        ' on any other axis leave it unchanged, and if no member qualifies, no query runs.
        mn = String.Empty

        For Each MyAdomdMember In MyAdomdMembers
            ' Members whose level name contains the measures level are skipped, so measures never
            ' reach the parser hierarchies.
            If MyAdomdMember.LevelName.Contains("[Measures].[MeasuresLevel]") Then Continue For

            MyTableAxis = GetTableAxisIndex(MyAdomdMember)
            MyParentHeirarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyAdomdMember)
            MyParserHierarchy = Nothing
            ' GetTableAxisIndex decides which parser receives the member. Only Row and Col change
            ' a parser.
            Select Case MyTableAxis
                Case PivotAxisIndex.Row
                    MyParserHierarchy = Me.ParserBuilder.RowParser.Hierarchies(MyParentHeirarchy.UniqueName)
                    ' The new PivotMember carries the member's unique name, caption, axis and
                    ' parent level, which are looked up from the cube.
                    MyParserHierarchy.Add(New PivotMember(MyAdomdMember.UniqueName, MyAdomdMember.Caption, MyTableAxis, AdomdHelper.GetParentLevel(Me.Cube, MyAdomdMember)), True)
                    Me.ParserBuilder.RowParser.Compile(PivotAxisIndex.Row, False)
                    mn = mvarParserBuilder.MdxQuery
                Case PivotAxisIndex.Col
                    MyParserHierarchy = Me.ParserBuilder.ColParser.Hierarchies(MyParentHeirarchy.UniqueName)
                    MyParserHierarchy.Add(New PivotMember(MyAdomdMember.UniqueName, MyAdomdMember.Caption, MyTableAxis, AdomdHelper.GetParentLevel(Me.Cube, MyAdomdMember)), True)
                    Me.ParserBuilder.ColParser.Compile(PivotAxisIndex.Col, False)
                    mn = mvarParserBuilder.MdxQuery
                Case Else
                    'no other valid options
            End Select
        Next

        ' Execution happens once, after the loop, rather than after each member.
        If Not String.IsNullOrEmpty(mn) Then
            Me.ExecuteQuery(mn, False)
        End If

    End Sub

    Private Sub DDMemberMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DDLevelMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DDSetMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DDMemberMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DDLevelMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DDSetMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

End Class
