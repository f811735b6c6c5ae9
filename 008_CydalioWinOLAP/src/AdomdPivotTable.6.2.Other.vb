' Refreshes segmentation analysis for the table. It raises a refreshing event, runs
' RunSegmentationAnalysis for each segmentation measure that has no cells yet, then raises a
' refreshed event. Guard checks come first and exit without raising either event.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Drawing
Imports C1.Win.C1FlexGrid

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Solutions.OLAP
#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub DisplaySegmentation()

        Dim MySegmentation As Segmentation

        ' Returns with no events when there is no segmentation, no dimension, no measure, or the
        ' display is switched off.
        If Me.Segmentation Is Nothing Then Exit Sub
        If Me.Segmentation.Dimensions Is Nothing Then Exit Sub
        If Me.Segmentation.Dimensions.Count <= 0 Then Exit Sub
        If Me.Segmentation.PivotMeasures.Count <= 0 Then Exit Sub
        If Not Me.ShowSegmentation Then Exit Sub

        Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationRefreshing, Nothing)

        For Each MyMeasure As PivotMeasure In Me.Segmentation.PivotMeasures
            If TypeOf (MyMeasure) Is Segmentation Then
                MySegmentation = CType(MyMeasure, Segmentation)
                ' Measures that already hold cells are left as they are, so repeated calls only
                ' compute the ones still empty.
                If MySegmentation.SegmentationCells.Count = 0 Then
                    Me.RunSegmentationAnalysis(MySegmentation, False)
                End If
            End If
        Next

        Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationRefreshed, Nothing)

    End Sub

End Class
