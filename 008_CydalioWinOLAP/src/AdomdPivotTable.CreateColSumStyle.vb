' Passes the pivot range and span column to SetCellCheckedBackColor once for each measure selected
' in the pivot view, in the collection's order; with no selected measures, nothing is called.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Drawing


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " OLAP Create Column Sum Style"


    Private Sub CreateColSumStyle(ByVal MyRange As PivotRange, ByVal MySpanCol As Integer)

        If Me.MyPivotView.MySelectedMeasures.Count > 0 Then
            For Each msr As PivotMeasure In Me.MyPivotView.MySelectedMeasures
                Me.SetCellCheckedBackColor(MyRange, MySpanCol, msr)
            Next
        End If

    End Sub

#End Region

End Class
