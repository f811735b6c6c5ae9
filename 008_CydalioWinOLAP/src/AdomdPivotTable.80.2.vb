' Removes the calculated series-percent rows or columns that follow the grid's current cursor cell
' and match a given show mode. The mode picks the axis: the vertical modes scan rows from the
' current row onward, and the horizontal modes scan columns from the current column onward. Each
' match is removed after the fixed pivot ranges for that axis are adjusted. Then the fixed rows or
' columns are reset, and the calculated row/col list is rebuilt through OnCopyCalculatedRowCols.
Option Explicit On

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Pivot Table Methods "

    ''' <summary>
    ''' Any mode other than the four series-percent modes falls through the Select and changes
    ''' nothing.
    ''' </summary>
    Private Sub OnRemovePercentInSeries(ByVal MyMode As PivotShowMode)
        Dim iMinRow As Integer 'Get minimum row
        Dim iMinCol As Integer 'Get minimum col
        Dim MyFixCols As List(Of Integer)
        Dim MyFixRows As List(Of Integer)
        Dim I As Integer, J As Integer

        ' The scan starts at the cursor, so matching rows or columns before it are left in place.
        iMinCol = Me.Col
        iMinRow = Me.Row

        'Check if this is in serie
        Select Case MyMode
            Case PivotShowMode.SeriesPercentVertical, PivotShowMode.SeriesPercentOfSumVertical
                ' A cursor row at or past the row count leaves nothing to scan.
                If Me.Rows.Count <= iMinRow Then
                    Return
                End If
                'Get all rows after that in this series
                MyFixRows = New List(Of Integer)
                For I = iMinRow To Me.Rows.Count - 1
                    If Me.Rows(I).UserData IsNot Nothing Then
                        ' GetType() Is compares exact types, so subclasses of CalculatedRowCol are
                        ' not matched. ShowAs must equal MyMode itself, so percent and
                        ' percent-of-sum series of the same direction are kept apart.
                        If Me.Rows(I).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(I).UserData, CalculatedRowCol).ShowAs = MyMode Then
                                MyFixRows.Add(I)
                            End If
                        End If
                    End If
                Next

                If MyFixRows.Count = 1 Then
                    For Each J In MyFixRows
                        ' The pivot ranges are adjusted while J still indexes the row that is
                        ' about to be removed.
                        If Me.FixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = OnResetPivotRange(mvarFixedRowPivotRanges, J, MyMode, True)
                        End If
                        'Remove themselve
                        Me.Rows.Remove(J)
                    Next
                    ' Reset and rebuild run once, after all removals. If nothing matched, neither
                    ' branch runs.
                    OnResetFixedRows()
                    'Calculated row cols
                    mvarCalculatedRowCols = OnCopyCalculatedRowCols(mvarCalculatedRowCols, MyMode)
                ElseIf MyFixRows.Count >= 1 Then
                    ' Removal runs from the highest index down. For matches at rows 4 and 7, row 7
                    ' goes first, so index 4 still names the same row.
                    For I = MyFixRows.Count - 1 To 0 Step -1
                        If Me.FixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = OnResetPivotRange(mvarFixedRowPivotRanges, MyFixRows(I), MyMode, True)
                        End If
                        'Remove others
                        Me.Rows.Remove(MyFixRows(I))
                    Next
                    OnResetFixedRows()
                    'Calculated row cols
                    mvarCalculatedRowCols = OnCopyCalculatedRowCols(mvarCalculatedRowCols, MyMode)
                End If

            Case PivotShowMode.SeriesPercentHorizontal, PivotShowMode.SeriesPercentOfSumHorizontal
                ' This is the same precondition for columns: a cursor column at or past the column
                ' count returns at once.
                If Me.Cols.Count <= iMinCol Then
                    Return
                End If
                'Get all column after that in this series
                MyFixCols = New List(Of Integer)
                For I = iMinCol To Me.Cols.Count - 1
                    If Me.Cols(I).UserData IsNot Nothing Then
                        If Me.Cols(I).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(I).UserData, CalculatedRowCol).ShowAs = MyMode Then
                                MyFixCols.Add(I)
                            End If
                        End If
                    End If
                Next

                If MyFixCols.Count = 1 Then
                    For Each J In MyFixCols
                        If Me.FixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = OnResetPivotRange(mvarFixedColPivotRanges, J, MyMode, True)
                        End If
                        'Remove themselve
                        Me.Cols.Remove(J)
                    Next
                    OnResetFixedCols()
                    'Calculated row cols
                    mvarCalculatedRowCols = OnCopyCalculatedRowCols(mvarCalculatedRowCols, MyMode)
                ElseIf MyFixCols.Count > 1 Then
                    ' Columns are removed from the highest index down, so the lower collected
                    ' indices stay valid.
                    For I = MyFixCols.Count - 1 To 0 Step -1
                        If Me.FixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = OnResetPivotRange(mvarFixedColPivotRanges, MyFixCols(I), MyMode, True)
                        End If
                        'Remove others
                        Me.Cols.Remove(MyFixCols(I))
                    Next
                    OnResetFixedCols()
                    'Calculated row cols
                    mvarCalculatedRowCols = OnCopyCalculatedRowCols(mvarCalculatedRowCols, MyMode)
                End If
        End Select
    End Sub

#End Region


End Class
