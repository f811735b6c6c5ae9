' Handles two context-menu actions on an ADOMD pivot grid by editing the row and column parsers
' held in ParserBuilder and then running the query again. Each handler reads its input from the
' clicked ToolStripMenuItem's Tag. That input is an AdomdPivotCell when isolating a cell through a
' dialog, or an AdomdMembers set when drilling down. Edits go into the axis parsers first, and
' each edited axis string is redrawn. Only then is the full query text rebuilt with ToOlapString
' and passed to ExecuteQuery.
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Lets the user filter by the clicked cell's measure value and adds the resulting Filter
    ''' function to each axis that holds members for that cell.
    ''' </summary>
    Private Sub IsolateCellCustomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        '' Drilldowns 
        Dim MyDDItem As ToolStripMenuItem
        Dim IsEnabled As Boolean
        Dim MyDDCell As AdomdPivotCell
        Dim MyCellMeasureUnique As String
        Dim MyPP As Parser
        Dim QMyCell As ParserFunction
        Dim QM1 As Parser
        Dim mvarDialogIsolateCells As Source.DialogIsolateCells
        Dim fndFunction As Boolean
        Dim MyCellFilter As ParserFunction

        If MySender Is Nothing Then Exit Sub
        ' The comparison is on the exact type, so a subclass of ToolStripMenuItem is ignored just
        ' like any other sender.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        MyDDItem = MySender
        If MyDDItem Is Nothing Then Exit Sub
        IsEnabled = MyDDItem.Tag Is Nothing
        If IsEnabled Then Exit Sub
        ' The Tag must be exactly an AdomdPivotCell; a null Tag or any other type ends the handler
        ' without showing a dialog.
        IsEnabled = MyDDItem.Tag.GetType IsNot GetType(AdomdPivotCell)
        If IsEnabled Then Exit Sub
        MyDDCell = MyDDItem.Tag

        ' A cell with no PivotMeasure has nothing for the dialog to filter on, so it exits here.
        IsEnabled = MyDDCell.PivotMeasure Is Nothing
        If IsEnabled Then Exit Sub

        QMyCell = Nothing
        MyCellFilter = Nothing
        mvarDialogIsolateCells = New Source.DialogIsolateCells(MyDDCell.PivotMeasure, MyCube)
        Try
            ' Both dialog fields start from the same cell text; a cell showing 1200 opens the
            ' dialog with 1200 in each.
            mvarDialogIsolateCells.Measurevalue = CStr(MyDDCell.Cell.Value)
            mvarDialogIsolateCells.UnitValue = CStr(MyDDCell.Cell.Value)
            mvarDialogIsolateCells.ShowDialog(Me)
            IsEnabled = mvarDialogIsolateCells.Accepted
            If IsEnabled Then
                ' The row and column filters are built with identical arguments; the member counts
                ' alone decide which axes receive one.
                fndFunction = MyDDCell.RowMembers.Count > 0
                If fndFunction Then
                    QMyCell = MyDDCell.GetParserFuntion(MyBase.Cube, "Filter", mvarDialogIsolateCells.MyMeasure, mvarDialogIsolateCells.Measurevalue, mvarDialogIsolateCells.UnitValue)
                End If
                fndFunction = MyDDCell.ColMembers.Count > 0
                If fndFunction Then
                    MyCellFilter = MyDDCell.GetParserFuntion(MyBase.Cube, "Filter", mvarDialogIsolateCells.MyMeasure, mvarDialogIsolateCells.Measurevalue, mvarDialogIsolateCells.UnitValue)
                End If
            End If
        Finally
            ' Disposing in Finally releases the dialog even when building a filter throws.
            fndFunction = mvarDialogIsolateCells IsNot Nothing
            If fndFunction Then mvarDialogIsolateCells.Dispose()
        End Try

        ' This covers a cancelled dialog, or a cell with no row and no column members; in both
        ' cases the current query is left untouched.
        fndFunction = QMyCell Is Nothing AndAlso MyCellFilter Is Nothing
        If fndFunction Then Exit Sub

        MyPP = Me.ParserBuilder.ColumnParser
        QM1 = Me.ParserBuilder.RowParser
        fndFunction = QMyCell IsNot Nothing
        If fndFunction Then
            QM1.SubFunctions.Add(QMyCell)
            ' The axis string is redrawn right after the add so that ToOlapString below includes
            ' the new filter.
            Me.ParserBuilder.RowParser.ReDrawString(PivotAxisIndex.RowAxis, False)
        End If
        fndFunction = MyCellFilter IsNot Nothing
        If fndFunction Then
            MyPP.SubFunctions.Add(MyCellFilter)
            Me.ParserBuilder.ColumnParser.ReDrawString(PivotAxisIndex.ColumnAxis, False)
        End If

        MyCellMeasureUnique = Me.ParserBuilder.ToOlapString
        ' An empty query string skips execution.
        fndFunction = Not String.IsNullOrEmpty(MyCellMeasureUnique)
        If fndFunction Then
            ExecuteQuery(MyCellMeasureUnique, False)
        End If

    End Sub

    Private Sub IsolateCellClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub
    ''' <summary>
    ''' Drills down by adding every non-measure member from the Tag to its axis hierarchy in the
    ''' parser, then runs the rebuilt query once.
    ''' </summary>
    Private Sub DDCellClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyCellMeasureUnique As String
        Dim MyDDItem As ToolStripMenuItem
        Dim MyDDMembers As AdomdMembers
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyHierarchy As Global.Cydalio.Connectors.Olap.Hierarchy
        Dim MyPP As ParserHierarchy
        Dim MyDDAxe As PivotAxisIndex
        Dim IsEnabled As Boolean

        '' Drilldowns 
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        MyDDItem = MySender
        If MyDDItem Is Nothing Then Exit Sub
        IsEnabled = MyDDItem.Tag Is Nothing
        If IsEnabled Then Exit Sub
        ' The Tag must be exactly an AdomdMembers; after that, a null or empty set also exits.
        IsEnabled = MyDDItem.Tag.GetType IsNot GetType(AdomdMembers)
        If IsEnabled Then Exit Sub
        MyDDMembers = MyDDItem.Tag
        IsEnabled = MyDDMembers Is Nothing
        If IsEnabled = False Then
            IsEnabled = MyDDMembers.Count <= 0
        End If
        If IsEnabled Then
            Exit Sub
        End If
        MyCellMeasureUnique = String.Empty
        For Each MyMember In MyDDMembers
            ' Members of the measures level are skipped, and no hierarchy is added for them.
            IsEnabled = Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]")
            If IsEnabled Then
                ' Axes other than column or row match no Case, so such members change nothing.
                MyDDAxe = GetTableAxisIndex(MyMember)
                MyHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
                MyPP = Nothing
                Select Case MyDDAxe
                    Case PivotAxisIndex.ColumnAxis
                        MyPP = Me.ParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)
                        MyPP.AddMember(New PivotMember(MyMember.UniqueName, MyMember.Caption, MyDDAxe, AdomdHelper.GetParentLevel(Me.Cube, MyMember)), True)
                        Me.ParserBuilder.ColumnParser.ReDrawString(PivotAxisIndex.ColumnAxis, False)
                        ' The query text is rebuilt after every added member, so the value left
                        ' after the loop reflects all of them.
                        MyCellMeasureUnique = mvarParserBuilder.ToOlapString
                    Case PivotAxisIndex.RowAxis
                        MyPP = Me.ParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
                        MyPP.AddMember(New PivotMember(MyMember.UniqueName, MyMember.Caption, MyDDAxe, AdomdHelper.GetParentLevel(Me.Cube, MyMember)), True)
                        Me.ParserBuilder.RowParser.ReDrawString(PivotAxisIndex.RowAxis, False)
                        MyCellMeasureUnique = mvarParserBuilder.ToOlapString
                End Select
            End If
        Next
        ' If every member was skipped, the string stays empty and no query runs.
        IsEnabled = Not String.IsNullOrEmpty(MyCellMeasureUnique)
        If IsEnabled Then
            ExecuteQuery(MyCellMeasureUnique, False)
        End If

    End Sub

End Class
