' Hands each exception of each measure to the two-argument DisplayExceptions overload, doing
' nothing unless measures, rows and columns are all set.
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.Controls
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub DisplayExceptions()
        If Measures Is Nothing Then Return
        If Rows Is Nothing Or Columns Is Nothing Then Return
        If Measures.Count <= 0 Then Return
        For Each pm As PivotMeasure In Measures
            ' Only measures reporting exceptions have their Exceptions collection iterated.
            If pm.HasExceptions Then
                For Each pe As PivotException In pm.Exceptions
                    DisplayExceptions(pm, pe)
                Next
            End If
        Next
    End Sub

End Class
