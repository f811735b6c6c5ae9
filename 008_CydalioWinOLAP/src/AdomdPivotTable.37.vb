Imports System
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports System.Data.OleDb

Imports Cydalio.Solutions

Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable : Inherits PivotTable

    Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyIMDXResult As Cydalio.Connectors.Olap.IMDXResult)
        Me.CellsLoading(False)
        ' Snapshot failures raise the sort-direction event instead of Error_Occurred.
        Dim bIsSnapShot As Boolean = Me.IsSnapShot(MyIMDXResult)
        If (bIsSnapShot) Then
            Me.OnPropertyChanged(Me, PivotTableEvents.MustSetSortDirectionAfterSnapshot, Nothing)
            Exit Sub
        Else
            Me.OnPropertyChanged(Me, PivotTableEvents.Error_Occurred, MyIMDXResult.Tag)
            Exit Sub
        End If
    End Sub
    Private Sub OnAdomdMDXResult_ExecuteStart(ByRef MyIMDXResult As Cydalio.Connectors.Olap.IMDXResult)
        Me.CellsLoading(True)
        Me.OnPropertyChanged(Me, PivotTableEvents.Repainting_Grid, Nothing)
    End Sub

    Protected Overrides Sub AddPivotGraphQueries()
        ' *** Overridding
        If (Me.PivotGraphQueries.Count > 0) Then
            For Each sPivotGraphQuery As PivotGraphQuery In Me.PivotGraphQueries
                Me.OnPropertyChanged(Me, PivotTableEvents.Adding_PivotGraphQuery, sPivotGraphQuery)
            Next
            ' The list is cleared after the loop, so each queued query is announced only once.
            Me.PivotGraphQueries.Clear()

        End If
    End Sub
End Class
