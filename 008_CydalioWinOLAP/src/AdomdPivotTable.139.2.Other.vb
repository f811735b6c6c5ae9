' Helpers that serve pivot data with filters, rebuild page filters, split filter text into lines,
' supply cell tooltips and prepare a chart. They share the table's PivotData and its WithClause
' filter list, which several of them read or rebuild.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Charts
Imports Cydalio.Connectors

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''
    '' Purpose:  Get the cell collections of the pivottable
    ''
    Public Overrides Function GetPivotData(ByVal MyRowMember As Object, ByVal MyColumnMember As Object, ByVal Direction As Direction, ByVal GenerateNewPivotData As Boolean) As PivotData

        Dim MyPivotDATA As PivotData
        Dim checkFilter As PivotFilter
        ' When GenerateNewPivotData is True, the table's own PivotData is used, so removing a
        ' filter below changes the live object. When it is False, the work is done on a
        ' Clone(False) copy.
        If GenerateNewPivotData Then MyPivotDATA = Me.PivotData Else MyPivotDATA = Me.PivotData.Clone(False)
        ' checkFilter stays Nothing when no row member is given, and then no filter is removed.
        If Not MyRowMember Is Nothing Then checkFilter = MyPivotDATA.ContainsMemberInFilter(MyRowMember)
        If Not checkFilter Is Nothing Then MyPivotDATA.WithClause.PivotFilters.Remove(checkFilter)
        Return MyPivotDATA

    End Function

    Public Sub UpdateRelevantPageHierarchies(ByVal Connector As SolutionObject)
        ' Page filters are rebuilt: each entry in Filters becomes a new PivotFilter on the same
        ' hierarchy that keeps the original Tag.
        Me.PivotData.WithClause.PivotFilters.Clear()
        For Each Myfilter As PivotFilter In Me.Filters
            Dim NewFilter As New PivotFilter(Myfilter.Hierarchy, False)
            NewFilter.Tag = Myfilter.Tag
            Me.PivotData.WithClause.PivotFilters.Add(NewFilter)
        Next
        If Me.CheckMultiDim Then Exit Sub
    End Sub
    Public Function UpdateWhereCondition(ByVal ParserBuilder As ParserBuilder) As ArrayList
        Dim myList As New ArrayList
        If ParserBuilder Is Nothing Then Return myList
        ' Each line of the filter parser's text becomes one list entry, and blank lines are
        ' dropped. A Nothing builder gives an empty list.
        myList.AddRange(ParserBuilder.FilterParser.ToString.Split(New String() {vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries))

        Return myList
    End Function

    ''
    '' Purpose: Prepare the tooltip for the specified cell
    ''
    Public Function GetTooltips(ByVal MyCell As AdomdPivotCell) As Object
        If Not Me.ShowTooltips Then Return Nothing
        If MyCell Is Nothing Then Return Nothing

        Dim MyFormattedValue As String = "WERT2"

        ' The tooltip is the cell's formatted value. Nothing is returned when tooltips are off or
        ' no cell is given.
        MyFormattedValue = MyCell.Cell.FormattedValue
        Return MyFormattedValue

    End Function

    Public Sub PrepareGraph(ByVal Mygraph As PivotGraph)
        Mygraph.Name = "Himmo"
        Mygraph.Caption = Mygraph.Name
        Mygraph.UniqueName = "Himmo"
        ' Graph data is created fresh and prepared from the graph's X and Y segments before
        ' PrepareMultiGraph uses it.
        Mygraph.PivotGraphData = PivotGraphData.CreateInstance
        Mygraph.PivotGraphData.PrepareGraphData(Mygraph.XSegment, Mygraph.YSegment)

        Me.PrepareMultiGraph(Mygraph)
    End Sub

End Class
