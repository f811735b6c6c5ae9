' Rewrites the pivot grid's data cells so each one also shows its percentage share of a total,
' then adds rows or columns holding per-series sums and their own shares. MeasuresPosition picks
' the path: -2, -1 and 0 take shares down each column, and 1 takes shares across each row. MyMode
' picks where the calculated lines go: first or last column, or first or last row, with plain
' PercentInSeries meaning last column on the column path and last row on the row path. A row or
' column counts as data only while its UserData is Nothing. Each added line gets a
' CalculatedRowCol in UserData and in CalculatedRowCols, plus a PivotRange when the header spans
' several rows or columns. Raw sums are written first and rewritten as text in a later pass.
Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region " On Show Percent In Series "

    ''' <summary>
    ''' Works on data rows from DataFirstRow and data columns from DataFirstCol, both read once into
    ''' locals. Cells are read raw through Me.Item or GetData and written back as text through
    ''' SetData, so after it runs the touched cells hold formatted strings rather than numbers. Each
    ''' percentage is FormatNumber(100 * value / total, 2) with a leading digit, no parentheses for
    ''' negatives and digit grouping. For example, 25 of a total of 200 gives "(12.50%)".
    ''' </summary>
    Private Sub OnShowPercentInSeries(ByVal MyMode As PivotShowMode)

        Dim ValueCount, FirstRow, FirstCol As Integer
        Dim R, C, C2, MeasureIndex, RowHeight As Integer
        Dim Total, MaxValue As Double
        Dim Smr, SeriesMeasure As PivotMeasure
        Dim Value As Object
        Dim CellText As String
        Dim NewRow As Row
        Dim NewCol As Column
        Dim CalcRowCol, ColCalc As CalculatedRowCol
        Dim NewRange, Ran As PivotRange
        Dim Ranges As PivotRanges
        Dim DataStyle, HeaderStyle As CellStyle

        ' With no data cells there is nothing to total, so the grid is left untouched.
        ValueCount = DataCount
        If ValueCount <= 0 Then Exit Sub

        FirstRow = DataFirstRow
        FirstCol = DataFirstCol

        ' The position value is compared as an integer. Any value other than -2, -1, 0 or 1
        ' matches no case, so the grid stays as it is.
        Select Case CInt(MeasuresPosition)

            Case -2, -1, 0

                'Percentage of every value within its column
                For C = FirstCol To Cols.Count - 1
                    ' Columns whose UserData is set are skipped in every loop below. This keeps
                    ' calculated columns, including the ones this method adds, out of the sums.
                    If Cols(C).UserData Is Nothing Then
                        Total = 0
                        MaxValue = 0

                        ' First pass: adds up each nonzero value in this column's data rows that
                        ' has a measure, and tracks the largest one. The total is needed before
                        ' any cell can be turned into a share, which is why there are two passes.
                        For R = FirstRow To Rows.Count - 1
                            If Rows(R).UserData Is Nothing Then
                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                If Smr IsNot Nothing Then
                                    Value = Me.Item(R, C)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                        If MaxValue < CDbl(Value) Then MaxValue = CDbl(Value)
                                    End If
                                End If
                            End If
                        Next

                        ' Total only includes nonzero values, so it is zero either when every cell
                        ' is zero or Nothing, or when the values cancel. For example, 5 and -5 sum
                        ' to 0, and both cells then show a bare 0.00%.
                        If Total <> 0 Then
                            For R = FirstRow To Rows.Count - 1
                                If Rows(R).UserData Is Nothing Then
                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                    If Smr IsNot Nothing Then
                                        Value = Me.Item(R, C)
                                        ' The display text is read before SetData overwrites the
                                        ' cell, so the new content keeps the old formatted value
                                        ' on its first line.
                                        CellText = CStr(GetDataDisplay(R, C))
                                        ' Zero and Nothing cells are left exactly as they were.
                                        ' Only nonzero cells get the "(nn.nn%)" suffix on a new
                                        ' line.
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            SetData(R, C, CellText & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            For R = FirstRow To Rows.Count - 1
                                If Rows(R).UserData Is Nothing Then
                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                    If Smr IsNot Nothing Then
                                        ' In the zero-total case, every cell that has a measure is
                                        ' replaced by just the formatted 0% string, whatever value
                                        ' it held.
                                        SetData(R, C, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                End If
                            Next
                        End If

                        ' Row 0 of each data column receives that column's largest nonzero value
                        ' from the first pass, or 0 when all values were zero.
                        Me.Item(0, C) = MaxValue
                    End If
                Next

                Select Case MyMode

                    ' Adds one trailing column per visible measure. Cols.Add appends the column
                    ' after every existing one, so no existing header range needs shifting.
                    Case PivotShowMode.PercentInSeries, PivotShowMode.PercentInSeriesLastColumn

                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesLastColumn), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.ColumnHeader), CellStyle)

                        ' Only measures with Visible set get a series column. Hidden measures
                        ' produce nothing in this branch.
                        For Each SeriesMeasure In Measures
                            If SeriesMeasure.Visible Then
                                NewCol = Cols.Add()
                                CalcRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.PercentInSeriesLastColumn)

                                ' The caption is written into every header row of the new column,
                                ' from HeaderFirstRow down to the row just above the data.
                                For R = HeaderFirstRow To FirstRow - 1
                                    SetData(R, NewCol.Index, SeriesMeasure.Caption & " (% in Series)")
                                    SetCellStyle(R, NewCol.Index, HeaderStyle)
                                Next

                                ' A merged header range is only registered when there is more than
                                ' one header row. For example, with HeaderFirstRow 1 and FirstRow
                                ' 4, the range covers rows 1 to 3 of the new column.
                                If FirstRow - HeaderFirstRow > 1 Then
                                    NewRange = New PivotRange(HeaderFirstRow, FirstRow - 1, NewCol.Index, NewCol.Index)
                                    NewRange.Text = SeriesMeasure.Caption & " (% in Series)"
                                    ColumnRanges.Add(NewRange)
                                    CalcRowCol.Range = NewRange
                                End If

                                ' UserData must be set before the summing loops below, because
                                ' those loops run to Cols.Count - 1 and would otherwise include
                                ' the new column and the series columns added for earlier
                                ' measures.
                                Cols(CalcRowCol.Index).UserData = CalcRowCol
                                CalculatedRowCols.Add(CalcRowCol)

                                ' For each data row, sums the nonzero values of non-calculated
                                ' columns whose cell measure has the same UniqueName as this
                                ' series measure. The raw Double is stored in the new column. Rows
                                ' that carry UserData only get the style.
                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData IsNot Nothing Then
                                        SetCellStyle(R, NewCol.Index, DataStyle)
                                    Else
                                        Total = 0
                                        For C = FirstCol To Cols.Count - 1
                                            If Cols(C).UserData Is Nothing Then
                                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                                    Value = Me.Item(R, C)
                                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                        Total += CDbl(Value)
                                                    End If
                                                End If
                                            End If
                                        Next
                                        SetData(R, NewCol.Index, Total)
                                        SetCellStyle(R, NewCol.Index, DataStyle)
                                    End If
                                Next

                                ' Second pass: adds up the raw sums just written to the new column
                                ' to get the series grand total.
                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData Is Nothing Then
                                        Value = GetData(R, NewCol.Index)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            Total += CDbl(Value)
                                        End If
                                    End If
                                Next

                                ' If the grand total is zero, the new column keeps its raw sums as
                                ' numbers. Otherwise each nonzero sum becomes MakeText's text plus
                                ' its share. For example, row sums 30 and 70 give (30.00%) and
                                ' (70.00%).
                                If Total <> 0 Then
                                    For R = FirstRow To Rows.Count - 1
                                        If Rows(R).UserData Is Nothing Then
                                            Value = GetData(R, NewCol.Index)
                                            If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                SetData(R, NewCol.Index, MakeText(SeriesMeasure, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ' Inserts the series columns at the front of the data area instead of
                    ' appending them. This is why existing header ranges may have to move.
                    Case PivotShowMode.PercentInSeriesFirstColumn

                        ' Starts at -1 so the first visible measure's column goes to FirstCol and
                        ' each later one goes one place to the right, keeping the measures' order.
                        MeasureIndex = -1
                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesFirstColumn), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.ColumnHeader), CellStyle)

                        For Each SeriesMeasure In Measures
                            If SeriesMeasure.Visible Then
                                MeasureIndex += 1
                                ' FirstCol is the local captured at the start. Inserting at
                                ' FirstCol + MeasureIndex therefore places the columns side by
                                ' side, ahead of the original data columns, which all shift right.
                                NewCol = Cols.Insert(FirstCol + MeasureIndex)
                                CalcRowCol = New CalculatedRowCol(FirstCol + MeasureIndex, PivotShowMode.PercentInSeriesFirstColumn)

                                For R = HeaderFirstRow To FirstRow - 1
                                    SetData(R, NewCol.Index, SeriesMeasure.Caption & " (% in Series)")
                                    SetCellStyle(R, NewCol.Index, HeaderStyle)
                                Next

                                If FirstRow - HeaderFirstRow > 1 Then
                                    ' The ranges that ColumnRanges.FromColumn returns for the new
                                    ' column's index are moved one column right to follow the
                                    ' shifted grid. This shifting is done only inside the
                                    ' multi-row-header branch.
                                    If ColumnRanges.Count > 0 Then
                                        Ranges = ColumnRanges.FromColumn(NewCol.Index)
                                        If Ranges.Count > 0 Then
                                            For Each Ran In Ranges
                                                Ran.LeftCol += 1
                                                Ran.RightCol += 1
                                            Next
                                        End If
                                    End If
                                    NewRange = New PivotRange(HeaderFirstRow, FirstRow - 1, NewCol.Index, NewCol.Index)
                                    NewRange.Text = SeriesMeasure.Caption & " (% in Series)"
                                    ColumnRanges.Add(NewRange)
                                    CalcRowCol.Range = NewRange
                                End If

                                ' Marking the inserted column before summing keeps it out of the
                                ' per-row totals. The loop starting at FirstCol now passes over
                                ' it.
                                Cols(CalcRowCol.Index).UserData = CalcRowCol
                                CalculatedRowCols.Add(CalcRowCol)

                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData IsNot Nothing Then
                                        SetCellStyle(R, NewCol.Index, DataStyle)
                                    Else
                                        Total = 0
                                        For C = FirstCol To Cols.Count - 1
                                            ' Calculated columns, including every inserted series
                                            ' column, are skipped, so only original data columns
                                            ' feed the row sum for this measure.
                                            If Cols(C).UserData IsNot Nothing Then Continue For
                                            Smr = CType(GetMeasure(R, C), PivotMeasure)
                                            If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                                Value = Me.Item(R, C)
                                                If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                    Total += CDbl(Value)
                                                End If
                                            End If
                                        Next
                                        SetData(R, NewCol.Index, Total)
                                        SetCellStyle(R, NewCol.Index, DataStyle)
                                    End If
                                Next

                                ' Grand total of the raw row sums in this series column. It is the
                                ' denominator for the shares written in the next pass.
                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData IsNot Nothing Then Continue For
                                    Value = GetData(R, NewCol.Index)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                    End If
                                Next

                                ' As in the last-column case, a zero grand total leaves the raw
                                ' sums in place rather than writing percentages.
                                If Total <> 0 Then
                                    For R = FirstRow To Rows.Count - 1
                                        If Rows(R).UserData IsNot Nothing Then Continue For
                                        Value = GetData(R, NewCol.Index)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            SetData(R, NewCol.Index, MakeText(SeriesMeasure, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ' Adds a single "% In Series" row before the data, not one row per measure. It
                    ' holds each data column's total.
                    Case PivotShowMode.PercentInSeriesFirstRow

                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesFirstRow), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)

                        ' The new row takes the index FirstRow, so the former first data row and
                        ' everything below it move down one place.
                        NewRow = Rows.Insert(FirstRow)
                        CalcRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.PercentInSeriesFirstRow)

                        For C = HeaderFirstCol To FirstCol - 1
                            SetData(NewRow.Index, C, "% In Series")
                            SetCellStyle(NewRow.Index, C, HeaderStyle)
                        Next

                        If FirstCol - HeaderFirstCol > 1 Then
                            ' The row ranges returned by RowRanges.FromRow for the new row's index
                            ' are moved down one row. This happens only when the header spans more
                            ' than one column.
                            If RowRanges.Count > 0 Then
                                Ranges = RowRanges.FromRow(NewRow.Index)
                                If Ranges.Count > 0 Then
                                    For Each Ran In Ranges
                                        Ran.TopRow += 1
                                        Ran.BottomRow += 1
                                    Next
                                End If
                            End If
                            NewRange = New PivotRange(NewRow.Index, NewRow.Index, HeaderFirstCol, FirstCol - 1)
                            NewRange.Text = "% In Series"
                            RowRanges.Add(NewRange)
                            CalcRowCol.Range = NewRange
                        End If

                        ' Marking the row as calculated before the column sums keeps it out of the
                        ' totals, since the summing loops run to Rows.Count - 1.
                        Rows(CalcRowCol.Index).UserData = CalcRowCol
                        CalculatedRowCols.Add(CalcRowCol)

                        Total = 0
                        ' Reads the height of the row now at FirstRow, which is the inserted row,
                        ' and raises it to at least 42. Every data row is then given that same
                        ' height in the loop below.
                        RowHeight = Rows(FirstRow).Height
                        If RowHeight < 42 Then RowHeight = 42

                        ' For each non-calculated column, sums its nonzero data-row values and
                        ' writes the raw total into the new row. The column shares are then
                        ' computed across that row.
                        For C = FirstCol To Cols.Count - 1
                            If Cols(C).UserData Is Nothing Then
                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData Is Nothing Then
                                        Rows(R).Height = RowHeight
                                        Value = Me.Item(R, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            Total += CDbl(Value)
                                        End If
                                    End If
                                Next
                                SetData(NewRow.Index, C, Total)
                                SetCellStyle(NewRow.Index, C, DataStyle)
                            End If
                        Next

                        ' Every measure is checked here, visible or not. A measure that matches no
                        ' column of the new row leaves Total at 0, and nothing is rewritten for
                        ' it.
                        For Each SeriesMeasure In Measures
                            Total = 0
                            For C = FirstCol To Cols.Count - 1
                                ' The measure of each cell in the new row comes from GetMeasure on
                                ' that row and the column. This loop does not skip calculated
                                ' columns, so only the measure match filters them.
                                Smr = CType(GetMeasure(NewRow.Index, C), PivotMeasure)
                                If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                    Value = GetData(NewRow.Index, C)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                    End If
                                End If
                            Next

                            If Total <> 0 Then
                                For C = FirstCol To Cols.Count - 1
                                    Smr = CType(GetMeasure(NewRow.Index, C), PivotMeasure)
                                    If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                        Value = GetData(NewRow.Index, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            ' Each column total becomes the measure's text plus
                                            ' its share of the measure's grand total. For example,
                                            ' column totals 40 and 60 for one measure give
                                            ' (40.00%) and (60.00%).
                                            SetData(NewRow.Index, C, MakeText(Smr, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        Next

                    ' Same single-row totals as the first-row case, but the row is appended with
                    ' Rows.Add. Nothing below it needs shifting, so no existing row range is
                    ' moved.
                    Case PivotShowMode.PercentInSeriesLastRow

                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesLastRow), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)

                        NewRow = Rows.Add()
                        CalcRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.PercentInSeriesLastRow)

                        For C = HeaderFirstCol To FirstCol - 1
                            SetData(NewRow.Index, C, "% In Series")
                            SetCellStyle(NewRow.Index, C, HeaderStyle)
                        Next

                        If FirstCol - HeaderFirstCol > 1 Then
                            NewRange = New PivotRange(NewRow.Index, NewRow.Index, HeaderFirstCol, FirstCol - 1)
                            NewRange.Text = "% In Series"
                            RowRanges.Add(NewRange)
                            CalcRowCol.Range = NewRange
                        End If

                        ' The UserData marker is set before summing, so the appended row, which
                        ' lies inside FirstRow to Rows.Count - 1, is not added into the column
                        ' totals.
                        Rows(CalcRowCol.Index).UserData = CalcRowCol
                        CalculatedRowCols.Add(CalcRowCol)

                        Total = 0
                        For C = FirstCol To Cols.Count - 1
                            If Cols(C).UserData Is Nothing Then
                                Total = 0
                                For R = FirstRow To Rows.Count - 1
                                    If Rows(R).UserData Is Nothing Then
                                        Value = Me.Item(R, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            Total += CDbl(Value)
                                        End If
                                    End If
                                Next
                                SetData(NewRow.Index, C, Total)
                                SetCellStyle(NewRow.Index, C, DataStyle)
                            End If
                        Next

                        ' Turns each column total in the appended row into a share of its
                        ' measure's total. This is the same two-step sum-then-rewrite pass used in
                        ' the first-row case.
                        For Each SeriesMeasure In Measures
                            Total = 0
                            For C = FirstCol To Cols.Count - 1
                                Smr = CType(GetMeasure(NewRow.Index, C), PivotMeasure)
                                If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                    Value = GetData(NewRow.Index, C)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                    End If
                                End If
                            Next

                            If Total <> 0 Then
                                For C = FirstCol To Cols.Count - 1
                                    Smr = CType(GetMeasure(NewRow.Index, C), PivotMeasure)
                                    If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                        Value = GetData(NewRow.Index, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            SetData(NewRow.Index, C, MakeText(Smr, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        Next

                End Select

            ' Mirror of the column path: each data cell becomes a share of its own row's total,
            ' and the series lines sum down columns.
            Case 1

                'Percentage of every value within its row
                Dim MaxRowValue As Double

                ' For each data row, sums the nonzero values of non-calculated columns that have a
                ' measure. Rows with UserData are skipped entirely.
                For R = FirstRow To Rows.Count - 1
                    If Rows(R).UserData Is Nothing Then
                        Total = 0
                        MaxRowValue = 0

                        For C = FirstCol To Cols.Count - 1
                            If Cols(C).UserData Is Nothing Then
                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                If Smr IsNot Nothing Then
                                    Value = Me.Item(R, C)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                        If MaxRowValue < CDbl(Value) Then MaxRowValue = CDbl(Value)
                                    End If
                                End If
                            End If
                        Next

                        ' A zero row total makes every measured cell in the row show only the
                        ' formatted 0%. With a nonzero total, only nonzero cells gain a percentage
                        ' line.
                        If Total <> 0 Then
                            For C = FirstCol To Cols.Count - 1
                                If Cols(C).UserData Is Nothing Then
                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                    If Smr IsNot Nothing Then
                                        Value = Me.Item(R, C)
                                        CellText = CStr(GetDataDisplay(R, C))
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            SetData(R, C, CellText & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            For C = FirstCol To Cols.Count - 1
                                If Cols(C).UserData Is Nothing Then
                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                    If Smr IsNot Nothing Then
                                        SetData(R, C, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                Select Case MyMode

                    ' Appends one series row per visible measure. Appended rows need no shifting
                    ' of existing row ranges.
                    Case PivotShowMode.PercentInSeries, PivotShowMode.PercentInSeriesLastRow

                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesLastRow), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)

                        For Each SeriesMeasure In Measures
                            If SeriesMeasure.Visible Then
                                NewRow = Rows.Add()
                                CalcRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.PercentInSeriesLastRow)

                                For C = HeaderFirstCol To FirstCol - 1
                                    SetData(NewRow.Index, C, SeriesMeasure.Caption & " (% in Series)")
                                    SetCellStyle(NewRow.Index, C, HeaderStyle)
                                Next

                                If FirstCol - HeaderFirstCol > 1 Then
                                    NewRange = New PivotRange(NewRow.Index, NewRow.Index, HeaderFirstCol, FirstCol - 1)
                                    NewRange.Text = SeriesMeasure.Caption & " (% in Series)"
                                    RowRanges.Add(NewRange)
                                    CalcRowCol.Range = NewRange
                                End If

                                ' UserData is set before summing, so this row and the rows added
                                ' for earlier measures are skipped when the column sums run down
                                ' to Rows.Count - 1.
                                Rows(CalcRowCol.Index).UserData = CalcRowCol
                                CalculatedRowCols.Add(CalcRowCol)

                                ' For each non-calculated column, sums the nonzero data-row values
                                ' whose measure matches this series measure, and stores the raw
                                ' total in the new row. Calculated columns in that row are styled
                                ' only.
                                Total = 0
                                For C = FirstCol To Cols.Count - 1
                                    If Cols(C).UserData IsNot Nothing Then
                                        SetCellStyle(NewRow.Index, C, DataStyle)
                                    Else
                                        Total = 0
                                        For R = FirstRow To Rows.Count - 1
                                            If Rows(R).UserData Is Nothing Then
                                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                                    Value = Me.Item(R, C)
                                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                        Total += CDbl(Value)
                                                    End If
                                                End If
                                            End If
                                        Next
                                        SetData(NewRow.Index, C, Total)
                                        SetCellStyle(NewRow.Index, C, DataStyle)
                                    End If
                                Next

                                ' Adds up the raw column sums in the new row. Shares are written
                                ' only when that grand total is nonzero. For example, sums 10 and
                                ' 30 give (25.00%) and (75.00%).
                                Total = 0
                                For C = FirstCol To Cols.Count - 1
                                    If Cols(C).UserData Is Nothing Then
                                        Value = GetData(NewRow.Index, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            Total += CDbl(Value)
                                        End If
                                    End If
                                Next

                                If Total <> 0 Then
                                    For C = FirstCol To Cols.Count - 1
                                        If Cols(C).UserData Is Nothing Then
                                            Value = GetData(NewRow.Index, C)
                                            If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                SetData(NewRow.Index, C, MakeText(SeriesMeasure, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ' Inserts one series row per visible measure at the top of the data area.
                    ' MeasureIndex starts at -1, so the rows stay in the measures' order starting
                    ' at FirstRow.
                    Case PivotShowMode.PercentInSeriesFirstRow

                        MeasureIndex = -1
                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesFirstRow), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)

                        For Each SeriesMeasure In Measures
                            If SeriesMeasure.Visible Then
                                MeasureIndex += 1
                                NewRow = Rows.Insert(FirstRow + MeasureIndex)
                                CalcRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.PercentInSeriesFirstRow)

                                For C = HeaderFirstCol To FirstCol - 1
                                    SetData(NewRow.Index, C, SeriesMeasure.Caption & " (% in Series)")
                                    SetCellStyle(NewRow.Index, C, HeaderStyle)
                                Next

                                If FirstCol - HeaderFirstCol > 1 Then
                                    ' Existing row ranges from the new row's index are pushed down
                                    ' one row to follow the insertion. This is only done when the
                                    ' header spans more than one column.
                                    If RowRanges.Count > 0 Then
                                        Ranges = RowRanges.FromRow(NewRow.Index)
                                        If Ranges.Count > 0 Then
                                            For Each Ran In Ranges
                                                Ran.TopRow += 1
                                                Ran.BottomRow += 1
                                            Next
                                        End If
                                    End If
                                    NewRange = New PivotRange(NewRow.Index, NewRow.Index, HeaderFirstCol, FirstCol - 1)
                                    NewRange.Text = SeriesMeasure.Caption & " (% in Series)"
                                    RowRanges.Add(NewRange)
                                    CalcRowCol.Range = NewRange
                                End If

                                Rows(CalcRowCol.Index).UserData = CalcRowCol
                                CalculatedRowCols.Add(CalcRowCol)

                                Total = 0
                                For C = FirstCol To Cols.Count - 1
                                    If Cols(C).UserData IsNot Nothing Then
                                        SetCellStyle(NewRow.Index, C, DataStyle)
                                    Else
                                        Total = 0
                                        For R = FirstRow To Rows.Count - 1
                                            ' Calculated rows, including the series rows already
                                            ' inserted above the data, are skipped, so only
                                            ' original data rows contribute to this measure's
                                            ' column sums.
                                            If Rows(R).UserData IsNot Nothing Then Continue For
                                            Smr = CType(GetMeasure(R, C), PivotMeasure)
                                            If Smr IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, Smr.UniqueName) Then
                                                Value = Me.Item(R, C)
                                                If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                    Total += CDbl(Value)
                                                End If
                                            End If
                                        Next
                                        SetData(NewRow.Index, C, Total)
                                        SetCellStyle(NewRow.Index, C, DataStyle)
                                    End If
                                Next

                                Total = 0
                                For C = FirstCol To Cols.Count - 1
                                    If Cols(C).UserData IsNot Nothing Then Continue For
                                    Value = GetData(NewRow.Index, C)
                                    If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                        Total += CDbl(Value)
                                    End If
                                Next

                                ' A zero grand total leaves the raw sums in the series row
                                ' unformatted.
                                If Total <> 0 Then
                                    For C = FirstCol To Cols.Count - 1
                                        If Cols(C).UserData IsNot Nothing Then Continue For
                                        Value = GetData(NewRow.Index, C)
                                        If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                            SetData(NewRow.Index, C, MakeText(SeriesMeasure, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ' Inserts a single "% In Series" column at FirstCol, not one per measure.
                    ' Every original data column shifts right by one.
                    Case PivotShowMode.PercentInSeriesFirstColumn

                        NewCol = Cols.Insert(FirstCol)
                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesFirstColumn), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)
                        CalcRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.PercentInSeriesFirstColumn)

                        For R = HeaderFirstRow To FirstRow - 1
                            SetData(R, NewCol.Index, "% In Series")
                            SetCellStyle(R, NewCol.Index, HeaderStyle)
                        Next

                        If FirstRow - HeaderFirstRow > 1 Then
                            If ColumnRanges.Count > 0 Then
                                ' Header ranges returned for the inserted column's index move one
                                ' column right. This happens only when there are several header
                                ' rows.
                                Ranges = ColumnRanges.FromColumn(NewCol.Index)
                                If Ranges.Count > 0 Then
                                    For Each Ran In Ranges
                                        Ran.LeftCol += 1
                                        Ran.RightCol += 1
                                    Next
                                End If
                            End If
                            NewRange = New PivotRange(HeaderFirstRow, FirstRow - 1, NewCol.Index, NewCol.Index)
                            NewRange.Text = "% In Series"
                            ColumnRanges.Add(NewRange)
                            CalcRowCol.Range = NewRange
                        End If

                        Cols(CalcRowCol.Index).UserData = CalcRowCol
                        CalculatedRowCols.Add(CalcRowCol)

                        Total = 0
                        ' Scans from the inserted column onward for calculated columns whose
                        ' CalculatedRowCol has the first-column mode. The comparison uses the
                        ' exact type, so UserData of any other type, including a derived type, is
                        ' ignored.
                        For C = NewCol.Index To Cols.Count - 1
                            If Cols(C).UserData IsNot Nothing Then
                                If Cols(C).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    ColCalc = CType(Cols(C).UserData, CalculatedRowCol)
                                    If ColCalc.ShowMode = PivotShowMode.PercentInSeriesFirstColumn Then

                                        For R = FirstRow To Rows.Count - 1
                                            If Rows(R).UserData Is Nothing Then
                                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                If Smr IsNot Nothing Then
                                                    Total = 0
                                                    ' Row sum over all non-calculated columns from the
                                                    ' inserted column onward. Unlike the earlier sums,
                                                    ' it adds every non-Nothing value, zeros included.
                                                    ' The result is always written to the inserted
                                                    ' column, whichever calculated column C matched.
                                                    For C2 = NewCol.Index To Cols.Count - 1
                                                        If Cols(C2).UserData Is Nothing Then
                                                            Value = Me.Item(R, C2)
                                                            If Value IsNot Nothing Then
                                                                Total += CDbl(Value)
                                                            End If
                                                        End If
                                                    Next
                                                    SetData(R, NewCol.Index, Total)
                                                End If
                                            End If
                                            ' The style is applied to column C in every row from
                                            ' FirstRow, calculated rows included, not only to rows
                                            ' that received a sum.
                                            SetCellStyle(R, C, DataStyle)
                                        Next

                                        ' For each measure, sums the inserted column's values over
                                        ' rows whose measure at column C matches. Those rows are
                                        ' then rewritten as the measure's text plus their share of
                                        ' that sum.
                                        For Each SeriesMeasure In Measures
                                            Total = 0
                                            For R = FirstRow To Rows.Count - 1
                                                If Rows(R).UserData Is Nothing Then
                                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                    If Smr IsNot Nothing AndAlso String.Equals(Smr.UniqueName, SeriesMeasure.UniqueName) Then
                                                        Value = GetData(R, NewCol.Index)
                                                        If Value IsNot Nothing Then
                                                            Total += CDbl(Value)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If Total <> 0 Then
                                                For R = FirstRow To Rows.Count - 1
                                                    If Rows(R).UserData Is Nothing Then
                                                        Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                        If Smr IsNot Nothing AndAlso String.Equals(Smr.UniqueName, SeriesMeasure.UniqueName) Then
                                                            Value = GetData(R, NewCol.Index)
                                                            If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                                SetData(R, NewCol.Index, MakeText(Smr, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        Next

                    ' Appends a single "% In Series" column. Because it sits after all existing
                    ' columns, no header range needs shifting.
                    Case PivotShowMode.PercentInSeriesLastColumn

                        NewCol = Cols.Add()
                        DataStyle = CType(GetStyle(PivotTableStyles.SeriesLastColumn), CellStyle)
                        HeaderStyle = CType(GetStyle(PivotTableStyles.Normal), CellStyle)
                        CalcRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.PercentInSeriesLastColumn)

                        For R = HeaderFirstRow To FirstRow - 1
                            SetData(R, NewCol.Index, "% In Series")
                            SetCellStyle(R, NewCol.Index, HeaderStyle)
                        Next

                        If FirstRow - HeaderFirstRow > 1 Then
                            NewRange = New PivotRange(HeaderFirstRow, FirstRow - 1, NewCol.Index, NewCol.Index)
                            NewRange.Text = "% In Series"
                            ColumnRanges.Add(NewRange)
                            CalcRowCol.Range = NewRange
                        End If

                        Cols(CalcRowCol.Index).UserData = CalcRowCol
                        CalculatedRowCols.Add(CalcRowCol)

                        Total = 0
                        ' Looks through the data columns for calculated columns whose
                        ' CalculatedRowCol has the last-column mode, again matching the exact
                        ' type. The appended column is one of them.
                        For C = FirstCol To Cols.Count - 1
                            If Cols(C).UserData IsNot Nothing Then
                                If Cols(C).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    ColCalc = CType(Cols(C).UserData, CalculatedRowCol)
                                    If ColCalc.ShowMode = PivotShowMode.PercentInSeriesLastColumn Then

                                        For R = FirstRow To Rows.Count - 1
                                            If Rows(R).UserData Is Nothing Then
                                                Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                If Smr IsNot Nothing Then
                                                    Total = 0
                                                    ' Sums every non-Nothing value in the non-calculated
                                                    ' columns before the appended one. Zeros are
                                                    ' included because they add nothing. For example, 2,
                                                    ' 3 and 5 give 10.
                                                    For C2 = FirstCol To NewCol.Index - 1
                                                        If Cols(C2).UserData Is Nothing Then
                                                            Value = Me.Item(R, C2)
                                                            If Value IsNot Nothing Then
                                                                Total += CDbl(Value)
                                                            End If
                                                        End If
                                                    Next
                                                    SetData(R, NewCol.Index, Total)
                                                End If
                                            End If
                                            SetCellStyle(R, C, DataStyle)
                                        Next

                                        ' For each measure, the appended column's row sums that
                                        ' share the measure at column C are totalled and then
                                        ' rewritten as shares. For example, 10 and 30 become
                                        ' (25.00%) and (75.00%).
                                        For Each SeriesMeasure In Measures
                                            Total = 0
                                            For R = FirstRow To Rows.Count - 1
                                                If Rows(R).UserData Is Nothing Then
                                                    Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                    If Smr IsNot Nothing AndAlso String.Equals(Smr.UniqueName, SeriesMeasure.UniqueName) Then
                                                        Value = GetData(R, NewCol.Index)
                                                        If Value IsNot Nothing Then
                                                            Total += CDbl(Value)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If Total <> 0 Then
                                                For R = FirstRow To Rows.Count - 1
                                                    If Rows(R).UserData Is Nothing Then
                                                        Smr = CType(GetMeasure(R, C), PivotMeasure)
                                                        If Smr IsNot Nothing AndAlso String.Equals(Smr.UniqueName, SeriesMeasure.UniqueName) Then
                                                            Value = GetData(R, NewCol.Index)
                                                            If Value IsNot Nothing AndAlso CDbl(Value) <> 0 Then
                                                                SetData(R, NewCol.Index, MakeText(Smr, CDbl(Value)) & vbCrLf & "(" & FormatNumber(100 * CDbl(Value) / Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        Next

                End Select

        End Select

    End Sub

#End Region

End Class
