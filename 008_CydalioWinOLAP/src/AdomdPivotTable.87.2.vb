' Removes the calculated rank rows or columns of one show mode from the pivot grid. Top and bottom
' rank modes act on rows; total and plain rank modes act on columns. Each branch scans from the
' current Row or Col to the end for items whose UserData is a CalculatedRowCol with that mode. It
' removes the matches, logging each index in the fixed pivot ranges when end pivots exist. It then
' calls the matching FixedEnd routine and drops the mode from mvarCalculatedRowCols.
Imports Cydalio.Olap.Data

#Region "PivotTable- Base Object for Olap"

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Non Shared Methods"

    Private Sub OnRemoveRank(ByVal MyMode As PivotShowMode)
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim eColMatch As List(Of Integer)
        Dim iEndColCount As Integer
        Dim nCol As Integer

        Dim iRowStart As Integer
        Dim iRowEnd As Integer
        Dim eRowMatch As List(Of Integer)
        Dim iEndRowCount As Integer
        Dim nRow As Integer

        Dim i As Integer

        iStart = Col
        iRowStart = Row
        Select Case MyMode
            Case PivotShowMode.ShowTopForRank, PivotShowMode.ShowBottomForRank
                ' A start past the last row means nothing to scan, so the mode stays registered in
                ' mvarCalculatedRowCols.
                If Rows.Count <= iRowStart Then Exit Sub
                eRowMatch = New List(Of Integer)()
                iRowEnd = Rows.Count - 1
                For i = iRowStart To iRowEnd
                    If Rows(i).UserData Is Nothing Then Continue For
                    ' The exact type comparison matches CalculatedRowCol itself, not types derived
                    ' from it.
                    If Rows(i).UserData.[GetType]() Is GetType(CalculatedRowCol) Then
                        If CType(Rows(i).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                            eRowMatch.Add(i)
                        End If
                    End If
                Next

                ' With no matches neither branch runs, so the mode stays registered.
                If eRowMatch.Count = 1 Then
                    For Each nRow In eRowMatch
                        If EndRowPivot.Count > 0 Then
                            ' Add returns the updated ranges, which must be assigned back.
                            mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Add(nRow, MyMode, True)
                        End If
                        Rows.Remove(nRow)
                    Next
                    FixedEndRowPivot()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                ElseIf eRowMatch.Count >= 1 Then
                    iEndRowCount = eRowMatch.Count - 1
                    ' Removal runs from the highest matched index down, so earlier indices stay
                    ' valid. With matches at 5 and 7, removing 5 first would shift the row at 7 to
                    ' 6.
                    For nRank As Integer = iEndRowCount To 0 Step -1
                        If EndRowPivot.Count > 0 Then
                            mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Add(eRowMatch(nRank), MyMode, True)
                        End If
                        Rows.Remove(eRowMatch(nRank))
                    Next
                    FixedEndRowPivot()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                End If

            Case PivotShowMode.ShowTotalForRank, PivotShowMode.ShowForRank
                ' The column branch mirrors the row branch, using Col as the start.
                If Cols.Count <= iStart Then Exit Sub
                eColMatch = New List(Of Integer)()
                iEnd = Cols.Count - 1
                For i = iStart To iEnd
                    If Cols(i).UserData Is Nothing Then Continue For
                    If Cols(i).UserData.[GetType]() Is GetType(CalculatedRowCol) Then
                        If CType(Cols(i).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                            eColMatch.Add(i)
                        End If
                    End If
                Next

                If eColMatch.Count = 1 Then
                    For Each nCol In eColMatch
                        If EndColPivot.Count > 0 Then
                            mvarFixedColPivotRanges = mvarFixedColPivotRanges.Add(nCol, MyMode, True)
                        End If
                        Cols.Remove(nCol)
                    Next
                    FixedEndColPivot()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                ElseIf eColMatch.Count > 1 Then
                    iEndColCount = eColMatch.Count - 1
                    ' Descending order again keeps the lower stored column indices valid while
                    ' later ones are removed.
                    For nRank As Integer = iEndColCount To 0 Step -1
                        If EndColPivot.Count > 0 Then
                            mvarFixedColPivotRanges = mvarFixedColPivotRanges.Add(eColMatch(nRank), MyMode, True)
                        End If
                        Cols.Remove(eColMatch(nRank))
                    Next
                    ' Runs after all removals, so it sees the final column layout.
                    FixedEndColPivot()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                End If
        End Select
    End Sub

#End Region

End Class
#End Region
