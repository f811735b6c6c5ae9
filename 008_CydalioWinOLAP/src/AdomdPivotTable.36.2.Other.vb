' Routes the result of a finished asynchronous MDX query to the handler for the current
' QueryUsageMode. Each handler is queued with BeginInvoke together with the cell set and the
' query's flags, and the method waits until that handler completes. The matching display routine
' runs only if the handler set mvarIsDisplayAvailable. Cancelled, failed, empty or non-CellSet
' results end the run early, and KPI mode does nothing here.
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Xml

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult)
        ' The executing state is cleared first, so it is reset even when the checks below end the
        ' run.
        SetExecutingState(False)

        If MyCPAsynQuery Is Nothing Then Exit Sub
        If MyCPAsynQuery.IsCancelled Then Exit Sub

        If MyCPAsynQuery.HasError Then
            ' A failed query raises only the error event; no handler or display runs.
            OnPropertyChanged(Me, PivotTableEvents.PivotTableErrorEvent, Nothing)
            Exit Sub
        End If

        ' The flag is reset before dispatch, so any display step below reflects only this run's
        ' handler.
        mvarIsDisplayAvailable = False

        If MyCPAsynQuery.Result Is Nothing Then Exit Sub

        ' Only an exact CellSet type is handled; any other result type is ignored.
        If MyCPAsynQuery.Result.GetType() Is GetType(CellSet) Then

            Dim MyCellSet As CellSet = CType(MyCPAsynQuery.Result, CellSet)


            Select Case QueryUsageMode
                Case QueryUsageMode.Execute
                    ' DoEvents lets queued messages, including the invoked handler, run.
                    ' WaitOne(-1) then blocks with no timeout until the handle signals, and the
                    ' loop repeats until IsCompleted is true.
                    Dim MyMXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompleted), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyMXResult.IsCompleted
                        Application.DoEvents()
                        MyMXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        ' The cube-query flag is passed on to the table display, and the graph is
                        ' drawn after the table.
                        DisplayPivotTable(MyCPAsynQuery.IsCubeQuery)
                        DisplayPivotGraph()
                    End If
                Case QueryUsageMode.SnapShot
                    Dim MySymbolMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForSnapShot), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MySymbolMDXResult.IsCompleted
                        Application.DoEvents()
                        MySymbolMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplaySnapShot()
                    End If
                Case QueryUsageMode.KPI
                    ' Do nothing because we are going to update kpi directly
                Case QueryUsageMode.RankStatistics
                    ' The three rank modes follow the same invoke, wait and display pattern, each
                    ' with its own handler and display routine.
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankStatistics), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankStatistics()
                    End If
                Case QueryUsageMode.RankTrend
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankTrend), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankTrend()
                    End If
                Case QueryUsageMode.RankDistribution
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankDistribution), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankDistribution()
                    End If
                Case Else

            End Select
        End If

    End Sub

End Class
