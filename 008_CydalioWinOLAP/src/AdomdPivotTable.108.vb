' Removes the calculated difference rows or columns that a change-type pivot show mode added to
' the grid. Amount-change modes appear as extra rows and percentage-change modes as extra columns.
' Each such line carries a CalculatedRowCol in its UserData, and that object's MyType records the
' mode. The method finds the matching lines past the headers and drops any matching fixed pivot
' range entry. It then deletes the grid lines, refreshes the fixed headers and removes that mode's
' definitions from mvarCalculatedRowCols.
#Region "Imports"
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports System.Drawing.Printing
Imports Cydalio.Common.GraphicsUtil
Imports Cydalio.Common.Data
Imports Cydalio.Common.File
Imports Cydalio.Common.Win
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions.Admin
Imports Cydalio.OlapServer.ConversionUtil
Imports Cydalio.Win
Imports Cydalio.Solutions.Win
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.Gas
Imports C1.Win.C1Ribbon
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient


#End Region
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Methods"

    ''' <summary>
    ''' MyMode decides both which axis is searched and which tagged lines are removed.
    ''' </summary>
    Private Sub OnRemoveDifference(ByVal MyMode As PivotShowMode)
        Dim StartRow, StartCol As Integer
        Dim CalcCols As List(Of Integer)
        Dim Col, CalcCol, ColIndex As Integer
        Dim CalcRows As List(Of Integer)
        Dim Row, CalcRow, RowIndex As Integer

        ' Scanning starts at the first data row or column, so header lines are never inspected or
        ' removed.
        StartCol = FirstDataCol
        StartRow = FirstDataRow

        Select Case MyMode
            Case PivotShowMode.ChangesAmountFromPreviousPeriodOnly, _
                 PivotShowMode.ChangesAmountFromSpecificPeriodOnly
                ' When no rows exist past the headers, nothing is removed and the calculated
                ' definitions stay in place.
                If Rows.Count > StartRow Then
                    '===============================================
                    '= Start Calculating The Rows
                    CalcRows = New List(Of Integer)
                    For Row = StartRow To Rows.Count - 1
                        ' UserData that is Nothing is skipped before the type test. GetType Is
                        ' compares exact types, so only objects whose runtime type is
                        ' CalculatedRowCol itself are matched.
                        If Not Rows(Row).UserData Is Nothing AndAlso Rows(Row).UserData.GetType Is GetType(CalculatedRowCol) Then

                            '= IF it Equel to that type of Calculation then
                            If CType(Rows(Row).UserData, CalculatedRowCol).MyType = MyMode Then
                                CalcRows.Add(Row)
                            End If
                        End If
                    Next

                    ' If no row matched, neither branch runs, so mvarCalculatedRowCols keeps its
                    ' entries for this mode.
                    If CalcRows.Count = 1 Then
                        For Each CalcRow In CalcRows
                            If FixedRowPivotRanges.Count > 0 Then
                                ' RemoveRowCol returns a collection that replaces the field,
                                ' rather than the field being changed in place.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveRowCol(CalcRow, MyMode, True)
                            End If
                            Rows.RemoveAt(CalcRow)
                        Next
                        ' Fixed rows are refreshed once after the deletions, before the
                        ' definitions of this mode are dropped.
                        RefreshFixedRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveByType(MyMode)
                    ElseIf CalcRows.Count >= 1 Then
                        '***************************************************
                        '* Remove Calculated Rows Descendingly
                        '***************************************************
                        For RowIndex = CalcRows.Count - 1 To 0 Step -1
                            ' Walking the list from its end deletes higher indices first. With
                            ' matches at rows 5 and 8, removing 8 then 5 leaves row 5 where it
                            ' was. Removing 5 first would shift the old row 8 to 7, and the wrong
                            ' line would be deleted.
                            If FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveRowCol(CalcRows(RowIndex), MyMode, True)
                            End If
                            Rows.RemoveAt(CalcRows(RowIndex))
                        Next
                        RefreshFixedRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveByType(MyMode)
                    End If
                End If


            ' Percentage modes live as columns, so the same search and removal runs on Cols with
            ' the column fixed ranges and RefreshFixedCols.
            Case PivotShowMode.ChangesPercentageFromPreviousPeriodOnly, _
                 PivotShowMode.ChangesPercentageFromSpecificPeriodOnly
                If Cols.Count > StartCol Then
                    '===============================================
                    '= Start Calculating The Columns
                    CalcCols = New List(Of Integer)
                    For Col = StartCol To Cols.Count - 1
                        If Not Cols(Col).UserData Is Nothing AndAlso Cols(Col).UserData.GetType Is GetType(CalculatedRowCol) Then

                            '= IF it Equel to that type of Calculation then
                            If CType(Cols(Col).UserData, CalculatedRowCol).MyType = MyMode Then
                                CalcCols.Add(Col)
                            End If
                        End If
                    Next

                    If CalcCols.Count = 1 Then
                        For Each CalcCol In CalcCols
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveRowCol(CalcCol, MyMode, True)
                            End If
                            Cols.RemoveAt(CalcCol)
                        Next
                        RefreshFixedCols()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveByType(MyMode)
                    ElseIf CalcCols.Count > 1 Then
                        '***************************************************
                        '* Remove Calculated Cols Descendingly
                        '***************************************************
                        For ColIndex = CalcCols.Count - 1 To 0 Step -1
                            ' Descending order again keeps the remaining collected column indices
                            ' valid while later columns are deleted first.
                            If FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveRowCol(CalcCols(ColIndex), MyMode, True)
                            End If
                            Cols.RemoveAt(CalcCols(ColIndex))
                        Next
                        RefreshFixedCols()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveByType(MyMode)
                    End If
                End If


            ' Any other show mode returns without touching rows, columns, fixed ranges or the
            ' calculated definitions.
            Case Else
                Exit Sub
        End Select
    End Sub

#End Region

End Class
