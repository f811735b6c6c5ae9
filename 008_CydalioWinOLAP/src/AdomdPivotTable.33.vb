' In Standard query mode, adds each pivot measure to the table once the cell set is known to exist
' and have exactly two axes; every other case returns without change.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "Create Total Column"


    Private Sub PrepareMeasureData()
        Select Case QueryUsageMode
            Case QueryUsageMode.Standard
                ' Each guard must run before the next, since reading Axes on a missing cell set
                ' would fail.
                If mvarCellSet Is Nothing Then
                    Exit Sub
                End If
                If mvarCellSet.Axes Is Nothing Then
                    Exit Sub
                End If
                ' Measures are added only when the cell set has exactly two axes.
                If mvarCellSet.Axes.Count <= 1 Then
                    Exit Sub
                End If
                If mvarCellSet.Axes.Count > 2 Then
                    Exit Sub
                End If
                Dim MyMeasure As PivotMeasure
                ' Measures are added in PivotInfo order.
                For Each MyMeasure In PivotInfo.Measures
                    AddMeasureToPivotTable(MyMeasure)
                Next
            ' Custom mode adds no measure columns.
            Case QueryUsageMode.Custom
        End Select
    End Sub

#End Region
End Class
