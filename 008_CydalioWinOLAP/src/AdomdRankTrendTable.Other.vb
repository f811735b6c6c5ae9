' Runs, re-runs and saves the table's queries. ExecuteQuery picks the query by QueryMode,
' RefreshQuery replays the newest history entry with history recording switched off, and SaveQuery
' stores the parts of a RankQuadrantQuery.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Public NotOverridable Overrides Sub ExecuteQuery()
        ' Modes other than Create and Refresh do nothing.
        Select Case Me.QueryMode
            Case QueryUsageMode.Create
                RankTrendQuery()
            Case QueryUsageMode.Refresh
                RankTrendWithCustomerQuery()
        End Select
    End Sub

    Public Overrides Sub RefreshQuery()
        If Me.History.Count <= 0 Then Exit Sub
        ' History recording is turned off so the replay does not add an entry; each early exit and
        ' failure turns it back on, while a successful Run leaves it off here.
        mvarHistoryOn = False

        Try
            Dim Index As Integer = Me.History.Count - 1
            Dim historyObject As PivotHistory = Me.History.Item(Index)
            If historyObject Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If
            If historyObject.Solution Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = historyObject.MyIconIndex
            Dim returnFlag = True
            ' Only an RSData solution is replayed, and mvarRSData receives the result of Clone
            ' rather than the object stored in the history entry.
            If returnFlag = (historyObject.Solution.GetType Is GetType(RSData)) Then
                If historyObject.MySource IsNot Nothing Then mvarDataSource = DirectCast(historyObject.MySource, Cydalio.Solutions.DataSource)
                Dim oVar As RSData = DirectCast(historyObject.Solution, RSData)
                mvarRSData = DirectCast(oVar.Clone, RSData)
                Me.Run()  'refresh RSData
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try

    End Sub

    Public Overrides Sub SaveQuery(MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
        If MySource Is Nothing Then Exit Sub
        If MySource.GetType IsNot GetType(RankQuadrantQuery) Then Exit Sub

        ' The five saves share one Try, so a failure skips the remaining ones; the commission is
        ' saved in its own Try and runs regardless.
        Try
            SaveAllTimeQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveAllTimeWithCustomerQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveRFMNQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveRFMNWithCustomerQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveTrendQuery(DirectCast(MySource, RankQuadrantQuery))
        Catch ex As Exception
        End Try

        Try
            SaveCommission(DirectCast(MySource, RankQuadrantQuery).Commission)
        Catch ex As Exception
        End Try

    End Sub

End Class
