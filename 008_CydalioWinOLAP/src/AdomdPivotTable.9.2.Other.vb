' Rebuilds a measure's data bars. Any argument that is not exactly a PivotMeasure is ignored.
' Otherwise DataBarsChanging is raised, updating begins, the measure's old bars are removed, a set
' or series is prepared, measures are refreshed, and DataBarsChanged is raised.
Imports Cydalio.Common.RegionalText
Imports Cydalio.Solutions.ProjectManager
Imports Cydalio.Solutions.Win

Imports Cydalio.Win.OLAP.Utils
Imports Cydalio.Win.Utils
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    Private Sub DoDataBarsOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim MySourceMeasure As PivotMeasure
        If MyObject Is Nothing Then Return
        If MyObject.GetType IsNot GetType(PivotMeasure) Then Return
        MySourceMeasure = CType(MyObject, PivotMeasure)
        OnPropertyChanged(Me, PivotTableEvents.DataBarsChanging, CObj(MySourceMeasure))
        BeginDataBarsUpdate()
        RemoveDataBars(MySourceMeasure)
        ' Any other operation value leaves the measure with its bars removed and none prepared.
        Select Case MyOperation
            Case PivotTableOperations.PrepareDataBarsSet
                PrepareDatabarsSet(MySourceMeasure)
            Case PivotTableOperations.PrepareDatabarsSeries
                PrepareDatabarsSeries(MySourceMeasure)
        End Select
        RefreshMeasures()
        OnPropertyChanged(Me, PivotTableEvents.DataBarsChanged, CObj(MySourceMeasure))
    End Sub

End Class
