' Handles completion of a rank-statistics query by raising the completion event, checking the
' returned cell set, storing it and loading each row member's statistics into the calculator. Each
' member on the row axis reads six consecutive cells into a rank-statistics entry. The
' display-available flag is set only after every member has been read, and any exception during
' processing is swallowed.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Rank Stability"


    Private Sub OnExecutionCompletedForRankStatistics(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim I As Integer
        Dim IRSMember As IRSMember

        OnPropertyChanged(Me, PivotTableEvents.OnExecutionCompleted, Nothing)
        If Me.Solution Is Nothing Then : Return : End If
        Try
            Dim MyRowCount As String = String.Empty
            Dim MyCellSetString As String = ""
            Dim MyError As ApplicationError = Nothing

            If MyCellSet Is Nothing Then
                OnPropertyChanged(Me, PivotTableEvents.OnCellSetError, IIf(MyLastError Is Nothing, Nothing, MyLastError))
            End If

            ' Returning early on missing axes or cells leaves the stored cell set and the display
            ' flag unchanged.
            If MyCellSet.Axes Is Nothing Then
                Return
            End If
            If MyCellSet.Axes.Count <= 0 Then
                Return
            End If
            If MyCellSet.Cells Is Nothing Then
                Return
            End If
            If MyCellSet.Cells.Count = 0 Then
                Return
            End If

            mvarCellSet = MyCellSet
            I = 0

            ' Axes(1) is the row axis, so the six reads below require six column positions per
            ' row.
            For Each position As Position In MyCellSet.Axes(1).Positions
                For Each Member As Microsoft.AnalysisServices.AdomdClient.Member In position.Members
                    ' The returned entry is the object that receives the values read below.
                    IRSMember = Me.Calculator.RankStatistics.AddMember(New RSMember(Member), True)
                    IRSMember.TotalCompanyInPeerGroup = CInt(GetAdomdCellValue(MyCellSet.Cells(I)))

                    I += 1
                    IRSMember.RankTopLines = CInt(GetAdomdCellValue(MyCellSet.Cells(I)))

                    I += 1
                    IRSMember.RankTopOttavaLines = CInt(GetAdomdCellValue(MyCellSet.Cells(I)))

                    I += 1
                    IRSMember.RankBottomOttavaLines = GetAdomdCellValue(MyCellSet.Cells(I))

                    I += 1
                    IRSMember.RankBottomLines = CInt(GetAdomdCellValue(MyCellSet.Cells(I)))

                    I += 1
                    IRSMember.StabilityIndex = GetAdomdCellValue(MyCellSet.Cells(I))

                    I += 1
                Next
            Next

            ' This is reached only when every member has been read without an exception.
            mvarIsDisplayAvailable = True

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
