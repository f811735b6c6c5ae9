' Fills the rank trend model from a three-axis ADOMD cell set when a query finishes. Existing
' members are cleared, the cell set's shape is checked, and then pages, rows and columns are
' walked in cell-ordinal order so one running counter indexes each cell. Page 0 supplies ranks,
' page 1 previous ranks and page 2 actual values. Any exception empties the model and raises
' ExecutionFailed.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Partial Public Class AdomdRankTrendTable

    Inherits RankTrendTable

#Region "Declarations"
#End Region

#Region "Public"
    Private Sub OnExecutionCompleted(ByVal MyCellSet As CellSet, ByVal MyLastError As ErrorInfo.ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)

        Dim myPageIndex As Integer
        Dim myRowIndex As Integer
        Dim myColIndex As Integer
        Dim myCellOrdinal As Integer
        Dim myRankMember As IRSMember
        Dim myTimeMember As IRSTimeMember

        ' DataCleared is raised before any check, so even a rejected cell set leaves the table
        ' empty.
        Me.OnPropertyChanged(Me, RankTrendTableEvents.DataCleared, Nothing)
        Me.RankTrends.Members.Clear()

        Try

            Dim myErrorMessageRange As String = String.Empty
            Dim myWarningMessage As String = ""
            Dim myApplicationError As ErrorInfo.ApplicationError = Nothing

            If MyCellSet Is Nothing Then
                Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionFailed, IIf(MyLastError Is Nothing, Nothing, MyLastError))
                Exit Sub
            End If

            ' A missing axis collection, an axis count other than three, or no cells ends the
            ' handler quietly, without ExecutionFailed and without marking the display available.
            If MyCellSet.Axes Is Nothing Then
                Exit Sub
            End If
            If Not (MyCellSet.Axes.Count = 3) Then
                Exit Sub
            End If
            If MyCellSet.Cells Is Nothing OrElse MyCellSet.Cells.Count = 0 Then
                Exit Sub
            End If

            mvarCellSet = MyCellSet
            Dim i As Integer = 0
            ' Ordinals advance column fastest, then row, then page; with 4 columns and 3 rows,
            ' page 1, row 2, column 1 is 12 + 8 + 1 = 21.
            myCellOrdinal = 0

            'ASSIGN VALUES FROM CELLSET TO OBJECT MODEL TABLE
            For myPageIndex = 0 To MyCellSet.Axes(2).Positions.Count - 1
                For myRowIndex = 0 To MyCellSet.Axes(1).Positions.Count - 1
                    myRankMember = Me.RankTrends.Members.Add(New RSMember(MyCellSet.Axes(1).Positions(myRowIndex).Members(0)), True)
                    For myColIndex = 0 To MyCellSet.Axes(0).Positions.Count - 1
                        myTimeMember = myRankMember.RSTimeMembers.Add(New RSTimeMember(MyCellSet.Axes(0).Positions(myColIndex).Members(0)), True)
                        Select Case myPageIndex
                            Case 0
                                ' A value outside Integer range throws in CInt and is handled by
                                ' the Catch.
                                myTimeMember.Rank = CInt(CLng(Me.GetAdomdCellValue(MyCellSet(myCellOrdinal))))
                            Case 1
                                myTimeMember.PreviousRank = CInt(CLng(Me.GetAdomdCellValue(MyCellSet(myCellOrdinal))))
                            Case 2
                                myTimeMember.ActualValue = Me.GetAdomdCellValue(MyCellSet(myCellOrdinal))
                        End Select
                        myCellOrdinal += 1
                    Next
                Next
            Next

            If MyIsInternalQuery Then
                Me.OnPropertyChanged(Me, RankTrendTableEvents.FilterColumnsRefreshed, Nothing)
            End If

            mvarIsDisplayAvailable = True

        Catch exp As Exception
            ' Clearing again discards members added before the failure.
            Me.RankTrends.Members.Clear()
            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionFailed, Nothing)
        End Try

    End Sub

#End Region

End Class
