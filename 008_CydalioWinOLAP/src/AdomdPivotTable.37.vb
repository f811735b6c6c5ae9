' Tracks the busy state of the ADOMD MDX result and relays its start and error events, and
' announces queued pivot graph queries. Start sets busy and raises ExecutingQuery; an error clears
' busy and raises either EndSort or ExecutionError.
Imports System
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports System.Data.OleDb

Imports Cydalio.Solutions

Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable : Inherits PivotTable

    Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyIMDXResult As Cydalio.Connectors.Olap.IMDXResult) Handles mvarAdomdMDXResult.ExecuteError
        ' Busy is cleared before either event is raised, so handlers of those events already see
        ' the table idle.
        Me.IsBusy = False
        ' Snapshot failures raise the sort-direction event instead of ExecutionError.
        Dim bIsSnapShot As Boolean = Me.mvarSnapshotDisplay <> Cydalio.Olap.Data.SnapshotDisplayMode.None
        If (bIsSnapShot) Then
            Me.OnPropertyChanged(Me, PivotTableEvents.EndSort, Nothing)
            Exit Sub
        Else
            Me.OnPropertyChanged(Me, PivotTableEvents.ExecutionError, MyIMDXResult.LastError)
            Exit Sub
        End If
    End Sub
    Private Sub OnAdomdMDXResult_ExecuteStart(ByRef MyIMDXResult As Cydalio.Connectors.Olap.IMDXResult) Handles mvarAdomdMDXResult.ExecuteStart
        ' Set before ExecutingQuery is raised, the mirror of the error handler.
        Me.IsBusy = True
        Me.OnPropertyChanged(Me, PivotTableEvents.ExecutingQuery, Nothing)
    End Sub

    Protected Overrides Sub AddPivotGraphQueries()
        ' *** Overridding
        If (Me.PivotGraphQueries.Count > 0) Then
            For Each sPivotGraphQuery As PivotGraphQuery In Me.PivotGraphQueries
                ' One AddGraph event per queued query, carrying that query as its argument.
                Me.OnPropertyChanged(Me, PivotTableEvents.AddGraph, sPivotGraphQuery)
            Next
            ' The list is cleared after the loop, so each queued query is announced only once.
            Me.PivotGraphQueries.Clear()

        End If
    End Sub
End Class
