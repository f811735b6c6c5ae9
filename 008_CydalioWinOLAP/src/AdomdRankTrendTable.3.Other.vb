' Handles the callbacks of an asynchronous MDX query and loads the time members of the rank
' period. Start sets IsExecuting and every other callback clears it. Cancel, cancelling and error
' callbacks each raise a RankTrendTableEvents notification. Completion raises ExecutionComplete
' only for an excluded query; otherwise, in RankGrid usage, it passes the CellSet to
' OnExecutionCompleted on the UI thread. ExtractRankTimeMembers runs its own synchronous query
' over the StartPeriod:EndPeriod range to fill RankMeasure.TimeMembers.
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Private Sub OnAdomdMDXResult_ExecuteCancelled(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult)

        Me.IsExecuting = False


        ' A finished cancellation is reported to listeners as ExecutionComplete, not as a separate
        ' cancelled event.
        Me.OnPropertyChanged(Me, Cydalio.Win.OLAP.RankTrendTableEvents.ExecutionComplete, Nothing)


    End Sub

    Private Sub OnAdomdMDXResult_ExecuteCancelling(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult)

        Me.IsExecuting = False

        Me.OnPropertyChanged(Me, Cydalio.Win.OLAP.RankTrendTableEvents.ExecutionCancelling, Nothing)
    End Sub

    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult)

        Dim myCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet
        Dim myAsyRes As System.IAsyncResult
        Dim bQueryUsage As Cydalio.Solutions.QueryUsageMode


        Me.IsExecuting = False

        ' IsExecutionComplete is set before any checks, so it is True even for a null, cancelled
        ' or excluded query.
        Me.IsExecutionComplete = True

        If (MyCPAsynQuery Is Nothing) Then Exit Sub

        If (MyCPAsynQuery.IsCancelled = True) Then Exit Sub

        If (IsQueryExcluded(MyCPAsynQuery) = True) Then

            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionComplete, Nothing)

            Exit Sub

        End If

        ' Display is marked unavailable from here on; Refresh runs below only if the flag is True
        ' again once the UI-thread call has finished.
        Me.mvarIsDisplayAvailable = False

        If (MyCPAsynQuery.Value Is Nothing) Then Exit Sub

        If Not ((MyCPAsynQuery.Value.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.CellSet)) = True) Then

            Exit Sub

        End If

        myCellSet = CType(MyCPAsynQuery.Value, Microsoft.AnalysisServices.AdomdClient.CellSet)

        bQueryUsage = Me.TableQueryUsage

        If (bQueryUsage = Cydalio.Solutions.QueryUsageMode.RankGrid) Then

            ' The CellSet, tag, call origin and error item go to OnExecutionCompleted through
            ' BeginInvoke, so the grid work runs on the control's thread.
            myAsyRes = Me.BeginInvoke(New GUICellSet(AddressOf OnExecutionCompleted), New Object() {myCellSet, MyCPAsynQuery.Tag, MyCPAsynQuery.CallOrigin, MyCPAsynQuery.ErrorItem})

            ' The loop pumps messages with DoEvents, then blocks on the wait handle with no
            ' timeout until the invoked call signals completion.
            Do While Not myAsyRes.IsCompleted

                Application.DoEvents()

                myAsyRes.AsyncWaitHandle.WaitOne(-1, False)

            Loop

            If (Me.mvarIsDisplayAvailable = True) Then

                Me.Refresh()

            End If

        End If

    End Sub

    Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult)

        Me.IsExecuting = False

        ' Errors from an excluded query are not reported as errors; listeners get
        ' ExecutionComplete instead.
        If (IsQueryExcluded(MyCPAsynQuery) = False) Then

            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionError, MyCPAsynQuery.Tag)

        Else

            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionComplete, Nothing)

        End If

    End Sub

    Private Sub OnAdomdMDXResult_ExecuteStart(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult)

        Me.IsExecuting = True

        Me.OnPropertyChanged(Me, Cydalio.Win.OLAP.RankTrendTableEvents.ExecutionStart, Nothing)
    End Sub

    Private Sub ExtractRankTimeMembers()

        Dim mySQLString As String


        ' Existing time members are cleared before the other checks, so a missing cube view or
        ' period leaves the list empty rather than stale.
        If (Me.RankMeasure Is Nothing) Then Exit Sub

        If (Me.RankMeasure.TimeMembers.Count > 0) Then

            Me.RankMeasure.TimeMembers.Clear()

        End If

        If (Me.OLAPCubeView Is Nothing) Then Exit Sub

        If (String.IsNullOrEmpty(Me.RankMeasure.StartPeriod) = True) Then Exit Sub

        If (String.IsNullOrEmpty(Me.RankMeasure.EndPeriod) = True) Then Exit Sub

        mySQLString = ""

        mySQLString = mySQLString & "SELECT" & ControlChars.NewLine

        mySQLString = mySQLString & "{" & ControlChars.NewLine

        ' StartPeriod and EndPeriod are inserted as written, so each must already be an MDX member
        ' expression; the colon forms the range set placed on axis 0.
        mySQLString = mySQLString & Me.RankMeasure.StartPeriod & ":" & Me.RankMeasure.EndPeriod & ControlChars.NewLine

        mySQLString = mySQLString & "}" & ControlChars.NewLine

        mySQLString = mySQLString & "ON AXIS(0)" & ControlChars.NewLine

        mySQLString = mySQLString & "FROM" & Chr(13) & Chr(10)

        ' A closing bracket in the cube name is doubled so the bracketed identifier stays intact,
        ' e.g. Sales]X becomes [Sales]]X].
        mySQLString = mySQLString & "[" & Replace(Me.OLAPCubeView.Name, "]", "]]") & "]" & Chr(13) & Chr(10)


        Try
            Dim myCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet = Nothing

            Using mdSharpConnection As Microsoft.AnalysisServices.AdomdClient.AdomdConnection = New Microsoft.AnalysisServices.AdomdClient.AdomdConnection

                If (Me.OLAPCubeView.OLAPConnection.ConnectionString = "") Then

                    Call Me.OLAPCubeView.OLAPConnection.ConfigureConnection()

                End If

                ' Connect to the database
                mdSharpConnection.ConnectionString = Me.OLAPCubeView.OLAPConnection.ConnectionString
                mdSharpConnection.Open()

                If (mdSharpConnection.State = System.Data.ConnectionState.Open) Then

                    Using mdSharpCommand As Microsoft.AnalysisServices.AdomdClient.AdomdCommand = New Microsoft.AnalysisServices.AdomdClient.AdomdCommand(mySQLString, mdSharpConnection)

                        mdSharpCommand.CommandType = System.Data.CommandType.Text

                        mdSharpCommand.CommandTimeout = 0

                        myCellSet = mdSharpCommand.ExecuteCellSet()

                    End Using

                End If

            End Using

            If ((myCellSet Is Nothing = False) AndAlso (myCellSet.Axes.Count > 0) AndAlso (myCellSet.Axes.Item(0).Positions.Count > 0)) Then

                ' Each position on axis 0 is one period; its first member is wrapped as an
                ' RSPeriodMember, keeping the order of the range.
                For intC As Integer = 0 To (myCellSet.Axes.Item(0).Positions.Count - 1) Step 1

                    Me.RankMeasure.TimeMembers.Add(New Cydalio.BIAnalysis.RankStability.RSPeriodMember(myCellSet.Axes.Item(0).Positions.Item(intC).Members.Item(0)))

                Next

            End If

        Catch myExpection As System.Exception

        Finally


        End Try

    End Sub

End Class
