' Loads the result of a rank query into RankDistribution. The cell set must have exactly three
' axes: axis 1 supplies the ranked members, axis 0 their time members, and each position of axis 2
' chooses which value is filled. Cells are read in ordinal order by one running index, and the
' display flag is set only after the whole set is read without error.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class AdomdPivotTable

    Private Sub OnExecutionCompletedForRankDistribution(ByVal MyCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet, _
                                                        ByVal MyLastError As ErrorInfo.ApplicationError, _
                                                        ByVal MyIsInternalQuery As Boolean, _
                                                        ByVal MyRebuild As Boolean)

        OnPropertyChanged(Me, PivotTableEvents.OnDataReceived, Nothing)

        ' The previous distribution is dropped before any check, so a rejected or failed cell set
        ' leaves RankDistribution empty.
        Me.RankDistribution.Members.Clear()

        ' Any exception in the parse is caught and ignored, which leaves mvarIsDisplayAvailable
        ' unchanged.
        Try

            Dim i, j, k, l As Integer
            Dim mvarRankMember As IRSMember
            Dim mvarRankTimeMember As IRSTimeMember

            If MyCellSet Is Nothing Then

                OnPropertyChanged(Me, PivotTableEvents.OnCommandCompleted, IIf(MyLastError Is Nothing, Nothing, MyLastError))

            End If

            If MyCellSet.Axes Is Nothing Then Exit Sub

            If MyCellSet.Axes.Count <> 3 Then Exit Sub

            If MyCellSet.Cells Is Nothing Then Exit Sub

            If MyCellSet.Cells.Count = 0 Then Exit Sub

            mvarCellSet = MyCellSet

            l = 0

            ' The loops run from axis 2 outward to axis 0 innermost, matching ADOMD cell ordinals
            ' in which axis 0 varies fastest. With 4 columns, 2 rows and 3 pages, l = k*8 + i*4 +
            ' j.
            For k = 0 To MyCellSet.Axes(2).Positions.Count - 1

                For i = 0 To MyCellSet.Axes(1).Positions.Count - 1

                    ' The member entry is fetched again on every page, so the three values for a
                    ' member land on whichever entry GetItem returns for that axis-1 member.
                    mvarRankMember = Me.RankDistribution.Members.GetItem(New RSMember(MyCellSet.Axes(1).Positions(i).Members(0)), True)

                    For j = 0 To MyCellSet.Axes(0).Positions.Count - 1

                        mvarRankTimeMember = mvarRankMember.RSTimeMembers.GetItem(New RSTimeMember(MyCellSet.Axes(0).Positions(j).Members(0)), True)

                        ' Page 0 fills CumulatedRank, page 1 Rank and page 2 Percentile; cells on
                        ' any later page are stepped over by l but stored nowhere.
                        Select Case k
                            Case 0

                                mvarRankTimeMember.CumulatedRank = CInt(GetAdomdCellValue(MyCellSet.Cells(l)))

                            Case 1

                                mvarRankTimeMember.Rank = CInt(GetAdomdCellValue(MyCellSet.Cells(l)))

                            Case 2

                                mvarRankTimeMember.Percentile = GetAdomdCellValue(MyCellSet.Cells(l))

                        End Select

                        l = l + 1

                    Next

                Next

            Next

            mvarIsDisplayAvailable = True

        Catch ex As Exception

        End Try

    End Sub

End Class
