' Prepares and runs rank-stability analysis for a pivot table backed by an ADOMD cube. One routine
' fetches the time members between the rank distribution's start and end periods. It uses its own
' short-lived connection and fills RankDistribution.PeriodMembers with them. The other routine
' runs the rank distribution's query through a new AdomdMDXResult held in PivotTableCMD. Both need
' RankDistribution to be set and swallow any exception.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region "Private Methods"

    ''' <summary>
    ''' Extract the list of members on the time dimension
    ''' </summary>
    Private Sub ExtractRankTimeMembers()

        ' The old members are cleared before the guards below, so a call that exits early still
        ' leaves an empty list rather than stale periods.
        If Me.RankDistribution IsNot Nothing AndAlso Me.RankDistribution.PeriodMembers.Count > 0 Then Me.RankDistribution.PeriodMembers.Clear()

        If Me.RankDistribution Is Nothing Then Exit Sub

        If Me.Cube Is Nothing Then Exit Sub

        If String.IsNullOrEmpty(Me.RankDistribution.StartPeriod) Then Exit Sub

        If String.IsNullOrEmpty(Me.RankDistribution.EndPeriod) Then Exit Sub

        'Compose the query
        Dim y As String = ""
        Dim A() As String

        y = y & "SELECT" & vbCrLf

        y = y & "{" & vbCrLf

        ' The set is built as a range. With StartPeriod P1 and EndPeriod P2, the query reads
        ' SELECT { P1:P2 } ON AXIS(0) FROM [cube name].
        A = New String(4) {}

        A(0) = y
        A(1) = Me.RankDistribution.StartPeriod
        A(2) = ":"
        A(3) = Me.RankDistribution.EndPeriod
        A(4) = vbCrLf

        y = String.Concat(A)

        y = y & "}" & vbCrLf

        y = y & "ON AXIS(0)" & vbCrLf

        y = y & "FROM" & vbCrLf

        y = y & "[" & Me.Cube.Name & "]" & vbCrLf

        Dim mvarCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet
        Dim mvarAdomdConnection As Microsoft.AnalysisServices.AdomdClient.AdomdConnection
        Dim mvarAdomdCommand As Microsoft.AnalysisServices.AdomdClient.AdomdCommand

        Try

            mvarCellSet = Nothing
            mvarAdomdConnection = New Microsoft.AnalysisServices.AdomdClient.AdomdConnection()

            Try

                ' An empty connection string means the cube connection has not been built yet, so
                ' Create is called first to produce one.
                If Me.Cube.Connection.ConnectionString = "" Then Me.Cube.Connection.Create()

                mvarAdomdConnection.ConnectionString = Me.Cube.Connection.ConnectionString

                mvarAdomdConnection.Open()

                If mvarAdomdConnection.State = ConnectionState.Open Then

                    mvarAdomdCommand = New Microsoft.AnalysisServices.AdomdClient.AdomdCommand(y, mvarAdomdConnection)

                    Try

                        mvarAdomdCommand.CommandType = CommandType.Text

                        ' In ADOMD.NET a timeout of 0 means the command waits without limit.
                        mvarAdomdCommand.CommandTimeout = 0

                        mvarCellSet = mvarAdomdCommand.ExecuteCellSet()

                    Finally

                        If mvarAdomdCommand IsNot Nothing Then

                            mvarAdomdCommand.Dispose()

                        End If

                    End Try

                End If

            Finally

                If mvarAdomdConnection IsNot Nothing Then

                    mvarAdomdConnection.Dispose()

                End If

            End Try

            ' The cell set is null if the connection did not reach the Open state, and then no
            ' members are added.
            If mvarCellSet IsNot Nothing Then

                If mvarCellSet.Axes.Count > 0 Then

                    If mvarCellSet.Axes(0).Positions.Count > 0 Then

                        Dim j As Integer

                        For j = 0 To mvarCellSet.Axes(0).Positions.Count - 1

                            ' Each position on axis 0 holds one member of the range, and only its
                            ' first member is wrapped as a period.
                            Me.RankDistribution.PeriodMembers.Add(New RSPeriodMember(mvarCellSet.Axes(0).Positions(j).Members(0)))

                        Next

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Protected Overridable Sub ExecuteAsRankDistribution()

        ' The display flag is cleared before every exit, so the table reports no display whenever
        ' this run does not complete.
        mvarIsDisplayAvailable = False

        If Me.RankDistribution Is Nothing Then Exit Sub

        Dim x As String

        Try

            x = Me.RankDistribution.Query

            If String.IsNullOrEmpty(x) = True Then Exit Sub

            ' Any earlier command is disposed before a new one, bound to the same cube, takes its
            ' place.
            If Me.PivotTableCMD IsNot Nothing Then

                Me.PivotTableCMD.Dispose()

            End If

            Dim mvarCube As Cydalio.Connectors.Olap.Cube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)

            Me.PivotTableCMD = New AdomdMDXResult(mvarCube)

            Me.PivotTableCMD.CommandText = x

            Me.PivotTableCMD.IsInternalQuery = True

            Me.PivotTableCMD.Execute()

            FreezeProcessing(200)

        Catch ex As Exception

        End Try

    End Sub


#End Region

End Class
