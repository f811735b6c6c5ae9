' Two rank-trend steps of the pivot table. One rebuilds FlexChart21 as a new result over the cube
' from the query text kept in AdomdResultSets.Tag. The other takes a finished cell set and stores
' it in mvarCellSet. The first always clears mvarIsDisplayAvailable and never sets it again here,
' and both swallow every exception.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub PrepareRankTrendGrid()
        mvarIsDisplayAvailable = False

        If Me.AdomdResultSets Is Nothing Then Exit Sub

        If Me.AdomdResultSets.Rows.Count < 0 Then Exit Sub

        Try
            ' CStr of a Tag that is Nothing gives Nothing, which the next check treats as empty.
            Dim mvarBuildQuery As String = CStr(Me.AdomdResultSets.Tag)

            ' The query text is carried in Tag, and without it nothing is loaded.
            If String.IsNullOrEmpty(mvarBuildQuery) Then Exit Sub

            ' The previous result is reset before it is replaced.
            If Me.FlexChart21 IsNot Nothing Then
                Me.FlexChart21.Reset()
            End If
            Me.FlexChart21 = New AdomdMDXResult(CType(Me.Cube, Cube))

            Me.FlexChart21.LoadSheetData(mvarBuildQuery)
            Me.FlexChart21.ForceRefresh(True)
            Me.FlexChart21.BestFit()

            ' The thread sleeps 200 ms after each rebuild, which holds up the caller.
            System.Threading.Thread.Sleep(200)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub OnExecutionCompletedForRankTrend(ByVal MyCellSet As CellSet, ByVal MyLastError As ErrorInfo.ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim ColumnHeaderCaption As String
        Dim MySource As PivotTable = Me

        ' Executed is raised before any check, so listeners hear of every completion, even one
        ' with no cell set.
        OnPropertyChanged(MySource, PivotTableEvents.Executed, Nothing)
        Try
            ColumnHeaderCaption = String.Empty
            Dim MyMeasure As String = ""
            Dim MyAxisOrdinal As Integer = 0
            Dim MyError As ErrorInfo.ApplicationError = Nothing

            If MyCellSet Is Nothing Then
                ' ExecutionFailed carries the last error, or Nothing when there is none.
                OnPropertyChanged(MySource, PivotTableEvents.ExecutionFailed, IIf(MyLastError Is Nothing, Nothing, MyLastError))
            End If

            If MyCellSet.Axes Is Nothing Then
                Exit Sub
            Else
                ' Only a two-axis cell set that holds cells replaces the stored one.
                If MyCellSet.Axes.Count = 2 Then
                    If MyCellSet.Cells Is Nothing Then Exit Sub
                    If MyCellSet.Cells.Count = 0 Then Exit Sub

                    mvarCellSet = MyCellSet
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
