' Walks the pivot data's measures and hands each exception defined on a measure to the
' two-argument DisplayExceptions overload, one call per measure-exception pair.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server.Adomd
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Exception handling"






    Private Sub DisplayExceptions()
        ' Check if the pivot data is NULL or not.
        If Me.PivotData Is Nothing Then
            Return
        ElseIf Me.PivotData.PivotMeasures Is Nothing Then
            Return
        ElseIf (Me.PivotData.ColumnCount > 0) AndAlso (Me.PivotData.PivotMeasures.Count > 0) Then
            Dim myException As PivotException
            For Each myPivotMeasure As PivotMeasure In Me.PivotData.PivotMeasures
                ' Measures without defined exceptions are skipped, so their exception lists are
                ' never enumerated.
                If myPivotMeasure.IsExceptionDefined Then
                    For Each myException In myPivotMeasure.PivotExceptions
                        DisplayExceptions(myPivotMeasure, myException)
                    Next
                End If
            Next
        End If
    End Sub

#End Region
End Class
