' Removes the calculated average lines that a pivot table shows on one axis, columns or rows,
' depending on the requested mode. The method scans that axis from its start index and collects
' the positions whose user data is a calculated entry of exactly that mode. It deletes those
' positions and refreshes that axis's layout. It then drops the matching calculated definitions
' from the shared calculated collection. When the other axis has fixed fields, that axis's pivot
' ranges are reloaded for each position before the line itself is deleted.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.Analytics
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Solutions.ProgressStatus
Imports Cydalio.Common.Solutions
Imports Cydalio.Common.Completion

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Removes average of fields from the pivot table
    ''' </summary>
    ''' <param name="MyMode">Determines the axis (columns or rows) to return or remove fields</param>
    ''' <remarks>Removes all the average fields fromm the pivot table</remarks>
    Private Sub OnRemoveAverage(ByVal MyMode As PivotShowMode)

        ' Scanning starts at these start indices, so lines before them are never examined or
        ' removed.
        Dim BasicStartRowindex As Integer = Me.StartRowIndex
        Dim BasicStartColindex As Integer = Me.StartColumnIndex

        Select Case MyMode
            Case PivotShowMode.ColumnsAverage, PivotShowMode.ColumnsAverageNoEmpty

                'Remove Average of fields from columns axis
                If Me.Cols.Count > BasicStartColindex Then

                    Dim ColFieldsAverages As New List(Of Integer)
                    Dim CurrentColindex As Integer
                    Dim k As Integer

                    For CurrentColindex = BasicStartColindex To Me.Cols.Count - 1
                        ' The exact type check means only objects whose runtime type is
                        ' CalculatedRowCol count; a subclass would be skipped, as would a line
                        ' with no user data.
                        Dim IsCalculated As Boolean = Me.Cols(CurrentColindex).UserData IsNot Nothing AndAlso Me.Cols(CurrentColindex).UserData.GetType() Is GetType(CalculatedRowCol)
                        If IsCalculated Then
                            ' Only the exact mode passed in matches, so removing ColumnsAverage
                            ' leaves ColumnsAverageNoEmpty columns in place, and the reverse.
                            If CType(Me.Cols(CurrentColindex).UserData, CalculatedRowCol).CalculationType = MyMode Then
                                ColFieldsAverages.Add(CurrentColindex)
                            End If
                        End If
                    Next

                    ' With no matches neither branch runs, so the layout is not refreshed and the
                    ' calculated definitions for the mode are kept.
                    If ColFieldsAverages.Count = 1 Then
                        For Each ColumnIndex As Integer In ColFieldsAverages
                            If Me.FixedRowFields.Count > 0 Then
                                ' The fixed row ranges are reloaded before the column is removed,
                                ' while ColumnIndex still points at the column being deleted.
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.LoadRangeFromCollection(ColumnIndex, MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(ColumnIndex)
                        Next
                        Me.RefreshColumnLayout()

                        'Remove calculated
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveCalcRowColByMode(MyMode), CalculatedRowCols)
                    ElseIf ColFieldsAverages.Count >= 1 Then
                        ' Deleting from the highest index down keeps the remaining stored indices
                        ' valid. For matches at 3, 5 and 7, removing 7, then 5, then 3 works.
                        ' Removing 3 first would shift the columns at 5 and 7 to 4 and 6.
                        For k = ColFieldsAverages.Count - 1 To 0 Step -1
                            If Me.FixedRowFields.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.LoadRangeFromCollection(ColFieldsAverages(k), MyMode, True), PivotRanges)
                            End If
                            Me.Cols.Remove(ColFieldsAverages(k))
                        Next
                        ' The layout is refreshed once, after all the columns have been removed,
                        ' rather than once per column.
                        Me.RefreshColumnLayout()

                        'Remove calculated
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveCalcRowColByMode(MyMode), CalculatedRowCols)
                    End If

                End If

            ' Row handling mirrors the column case, using the fixed column fields and the fixed
            ' column ranges.
            Case PivotShowMode.RowsAverage, PivotShowMode.RowsAverageNoEmpty

                'Remove Average from rows axis
                If Me.Rows.Count > BasicStartRowindex Then

                    Dim RowFieldsAverages As New List(Of Integer)
                    Dim CurrentRowIndex As Integer
                    Dim k As Integer

                    For CurrentRowIndex = BasicStartRowindex To Me.Rows.Count - 1
                        Dim IsCalculated As Boolean = Me.Rows(CurrentRowIndex).UserData IsNot Nothing AndAlso Me.Rows(CurrentRowIndex).UserData.GetType() Is GetType(CalculatedRowCol)
                        If IsCalculated Then
                            If CType(Me.Rows(CurrentRowIndex).UserData, CalculatedRowCol).CalculationType = MyMode Then
                                RowFieldsAverages.Add(CurrentRowIndex)
                            End If
                        End If
                    Next

                    If RowFieldsAverages.Count = 1 Then
                        For Each RowIndex As Integer In RowFieldsAverages
                            If Me.FixedColFields.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.LoadRangeFromCollection(RowIndex, MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(RowIndex)
                        Next
                        Me.RefreshRowLayout()

                        'Remove calculated
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveCalcRowColByMode(MyMode), CalculatedRowCols)
                    ElseIf RowFieldsAverages.Count > 1 Then
                        ' Rows are removed from the last collected index back to the first, so
                        ' earlier deletions never shift a row still waiting to be removed.
                        For k = RowFieldsAverages.Count - 1 To 0 Step -1
                            If Me.FixedColFields.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.LoadRangeFromCollection(RowFieldsAverages(k), MyMode, True), PivotRanges)
                            End If
                            Me.Rows.Remove(RowFieldsAverages(k))
                        Next
                        ' The calculated definitions for this mode are dropped only after the rows
                        ' are gone and the row layout has been refreshed.
                        Me.RefreshRowLayout()

                        'Remove calculated
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.RemoveCalcRowColByMode(MyMode), CalculatedRowCols)
                    End If

                End If

        End Select

    End Sub

End Class
