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
        ' When GenerateNewPivotData is True the live PivotData is used, so the filter removal
        ' below changes this table's own query. Otherwise only a clone is changed.
        If GenerateNewPivotData Then MyPivotDATA = Me.PivotData Else MyPivotDATA = Me.PivotData.Clone(False)
        If Not MyRowMember Is Nothing Then checkFilter = MyPivotDATA.ContainsMemberInFilter(MyRowMember)
        ' Dropping the filter that already holds the row member keeps that member from being
        ' restricted twice.
        If Not checkFilter Is Nothing Then MyPivotDATA.WithClause.PivotFilters.Remove(checkFilter)
        Return MyPivotDATA

    End Function

End Class
