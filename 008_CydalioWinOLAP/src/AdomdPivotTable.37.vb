Imports System
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports System.Data.OleDb

Imports Cydalio.Solutions

Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable : Inherits PivotTable

    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyIMDXResult As Cydalio.Connectors.Olap.IMDXResult)
        Dim xtable As Microsoft.AnalysisServices.AdomdClient.CellSet

        ' Return asynch
        Dim bRes As IAsyncResult
        ' snap shot result handler
        Dim sRes As IAsyncResult

        ' Loading is switched off before any early return, so cancelled, empty or failed
        ' results still leave the grid out of its loading state.
        Me.CellsLoading(False)

        If MyIMDXResult Is Nothing Then
            Return
        End If

        If MyIMDXResult.IsCancelled Then
            Return
        End If

        ' A snapshot result only raises the sort-direction event and is never displayed here.
        If (Me.IsSnapShot(MyIMDXResult) = True) Then
            Me.OnPropertyChanged(Me, PivotTableEvents.MustSetSortDirectionAfterSnapshot, Nothing)
            Exit Sub
        End If

        ' Reset before dispatch, so a display update runs only if the flag turns true while
        ' this result is handled.
        mvarIsDisplayAvailable = False

        If MyIMDXResult.Result Is Nothing Then
            Return
        End If

        ' Exact type match: a CellSet subclass would also be ignored.
        If Not (MyIMDXResult.Result.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.CellSet)) Then
            Return
        End If

        xtable = CType(MyIMDXResult.Result, Microsoft.AnalysisServices.AdomdClient.CellSet)

        Select Case Me.UsageMode
            Case QueryUsageMode.Normal
                ' The argument order must match the GUICellSet delegate's parameters.
                bRes = Me.BeginInvoke(New GUICellSet(AddressOf OnExecutionCompleted), New Object() {xtable,
                             MyIMDXResult.Tag,
                             MyIMDXResult.ID,
                             MyIMDXResult.TransactionEntity})

                ' Blocks until the screen-thread handler has finished, so the flag is read
                ' only after it has run.
                While Not bRes.IsCompleted
                    Application.DoEvents()
                    bRes.AsyncWaitHandle.WaitOne(-1, False)
                End While

                If mvarIsDisplayAvailable Then
                    ' The query is released only in normal mode.
                    Me.ReleaseQuery(MyIMDXResult.ID)
                    Me.UpdateDisplay()
                End If

            Case QueryUsageMode.SnapShot
                sRes = Me.BeginInvoke(New GUICellSet(AddressOf OnExecutionCompletedForSnapShot),
                                      New Object() {xtable,
                             MyIMDXResult.Tag,
                             MyIMDXResult.ID,
                             MyIMDXResult.TransactionEntity})

                While Not sRes.IsCompleted
                    Application.DoEvents()
                    sRes.AsyncWaitHandle.WaitOne(-1, False)
                End While

                If mvarIsDisplayAvailable Then
                    Me.UpdateSnapShotDisplay()
                End If
        End Select
    End Sub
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
