' Adds standard-deviation rows or columns to a pivot grid that is already filled, for one show
' mode and for whichever axis holds the measures. Each branch first creates the new grid row or
' column and writes its header caption. When there are two or more header rows or columns, it also
' records a PivotRange for the new line. It then tags the line through UserData with a
' CalculatedRowCol, which is also added to CalculatedRowCols. Later scans treat any row or column
' whose UserData is set as calculated and leave it out of the statistics, so the tag is set before
' values are gathered. For each target cell the non-empty values are copied into a one-based
' Double array and passed to DescriptiveStatistics, and the standard deviation is written back as
' formatted text.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Show More"
    ''' <summary>
    ''' The branch is chosen first by MeasuresAxis and then by MyMode; a mode that has no branch
    ''' under the current axis adds nothing, as does an axis value not listed in the Select. Under
    ''' the columns case Auto behaves like Columns, and under the rows case Auto behaves like Rows.
    ''' </summary>
    Private Sub OnShowStdev(ByVal MyMode As PivotShowMode)
        Dim Count As Integer = Me.MeasureCount
        ' MeasureCount is used only for this early exit: with no measures the grid is left
        ' untouched.
        If Count <= 0 Then Return
        ' Both bounds are read once, before any insert; inserts at StartRow or StartCol therefore
        ' place the new lines at the head of the data area and push the original data down or
        ' right.
        Dim StartRow As Integer = Me.FirstDataRow
        Dim StartCol As Integer = Me.FirstDataCol

        ' Measures on the columns axis, and measures on no visible axis (Undefined or Filter),
        ' share the first case; only Rows goes to the second.
        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.Undefined, PivotAxisIndex.Filter, PivotAxisIndex.Columns
                ' One extra column per measure, appended after all existing columns, holding for
                ' every data row the spread of that measure's values across the row.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.Columns Then
                    ' Styles are fetched once per branch and shared by every cell it touches: the
                    ' Fixed style for header cells, the StdDevColumn style for data cells.
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevColumn)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Fixed)
                    For Each Measure As PivotMeasure In Me.Measures
                        ' Hidden measures and measures with zero width get no column; with three
                        ' measures of which one is hidden and one has Width 0, a single std dev
                        ' column is added.
                        If Not Measure.Visible Then Continue For
                        If Measure.Width = 0 Then Continue For
                        ' Cols.Add appends at the end, so no existing column index or column range
                        ' moves, unlike the Insert branches below.
                        Dim NewCol As Column = Me.Cols.Add()
                        Dim Calc As New CalculatedRowCol(NewCol.Index, PivotShowMode.Columns)
                        ' Every header row of the new column gets the same text; a measure
                        ' captioned "Sales" shows "Sales (Std dev.)" in each one.
                        For i As Integer = Me.FirstHeaderRow To StartRow - 1
                            Me.SetData(i, NewCol.Index, Measure.Caption & " (Std dev.)")
                            Me.SetCellStyle(i, NewCol.Index, HeaderStyle)
                        Next
                        ' A range is created only when the header area has at least two rows: with
                        ' FirstHeaderRow 0 and StartRow 2 it spans rows 0 to 1 of the new column,
                        ' while with one header row no range is made and Calc.Range stays unset.
                        If StartRow - Me.FirstHeaderRow > 1 Then
                            Dim NewRange As New PivotRange(Me.FirstHeaderRow, StartRow - 1, NewCol.Index, NewCol.Index)
                            NewRange.Caption = Measure.Caption & " (Std dev.)"
                            Me.ColumnRanges.Add(NewRange)
                            Calc.Range = NewRange
                        End If
                        ' The tag is set before the data loop, so this column and the ones added
                        ' for earlier measures fail the UserData Is Nothing test below and never
                        ' feed their own values back into the statistics.
                        Me.Cols(Calc.Index).UserData = Calc
                        Me.CalculatedRowCols.Add(Calc)

                        For R As Integer = StartRow To Me.Rows.Count - 1
                            ' Rows already tagged as calculated only receive the data style; no
                            ' value is computed for them.
                            If Me.Rows(R).UserData IsNot Nothing Then
                                Me.SetCellStyle(R, NewCol.Index, DataStyle)
                            Else
                                ' The first pass only counts matching cells so the array can be
                                ' sized exactly. The second pass applies the same three filters:
                                ' an untagged column, the same measure UniqueName, and a
                                ' non-Nothing value. Keeping the filters identical makes d end at
                                ' exactly n.
                                Dim nRows As Integer = 1
                                Dim n As Integer = 0
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        ' Measures are matched by UniqueName, so when measures
                                        ' alternate across columns only this measure's cells are
                                        ' gathered; with columns Sales, Cost, Sales the Sales
                                        ' deviation uses two cells of row R.
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(R, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(R, col)
                                            If Value IsNot Nothing Then n += 1
                                        End If
                                    End If
                                Next
                                ' A row with no value for this measure is skipped entirely: its
                                ' new cell stays empty and is not styled, because Continue For
                                ' jumps past the SetCellStyle below.
                                If n <= 0 Then Continue For

                                ' One row by n columns, both dimensions starting at 1, so the
                                ' values of a grid row form a 1 × n matrix indexed from (1,1) to
                                ' (1,n).
                                Dim Lengths() As Integer = {nRows, n}
                                Dim LowerBounds() As Integer = {1, 1}
                                ' Array.CreateInstance is used because a plain VB array
                                ' declaration cannot set a lower bound of 1.
                                Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                Dim d As Integer = 0
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(R, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(R, col)
                                            If Value IsNot Nothing Then
                                                ' d is incremented before the write, so the first
                                                ' value lands at index 1, matching the lower bound;
                                                ' the row index stays 1 because the array is a
                                                ' single row.
                                                d += 1
                                                X.SetValue(0, 1, d)
                                                ' Values are clamped before storing: below -1.0E+308
                                                ' becomes 0 and above 1.0E+308 becomes 1.0E+308; for
                                                ' example -1.5E+308 is stored as 0, 1.5E+308 as
                                                ' 1.0E+308, and 42.5 unchanged.
                                                If CDbl(Value) < -1.0E+308 Then
                                                    X.SetValue(0, 1, d)
                                                ElseIf CDbl(Value) > 1.0E+308 Then
                                                    X.SetValue(1.0E+308, 1, d)
                                                Else
                                                    X.SetValue(CDbl(Value), 1, d)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                                ' A new DescriptiveStatistics object is made for each cell, so
                                ' nothing carries over between rows or measures.
                                Dim Stat As New DescriptiveStatistics
                                Stat.SetData(X, False)

                                ' The cell receives a string, not a number. The measure's own
                                ' Format wins, then DefaultFormat, and the fixed fallback applies
                                ' only when both are empty or Nothing.
                                If Not String.IsNullOrEmpty(Measure.Format) Then
                                    Me.SetData(R, NewCol.Index, Format(Stat.StandardDeviation, Measure.Format))
                                ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                    Me.SetData(R, NewCol.Index, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                Else
                                    ' Fallback format: two decimals, leading zero kept, a minus
                                    ' sign instead of parentheses, and grouped digits; under en-US
                                    ' settings 1234.5678 shows as "1,234.57" and -0.5 as "-0.50".
                                    Me.SetData(R, NewCol.Index, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                End If

                                ' The style follows the value, so only rows that actually got a
                                ' result are styled.
                                Me.SetCellStyle(R, NewCol.Index, DataStyle)
                            End If
                        Next
                    Next
                ElseIf MyMode = PivotShowMode.MeasureColumns Then
                    ' ColIndex counts only measures that receive a column, so the std dev columns
                    ' sit side by side at StartCol, StartCol + 1 and so on in measure order; with
                    ' StartCol 2 and two such measures they are columns 2 and 3, and the original
                    ' data starts at 4.
                    Dim ColIndex As Integer = -1
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevMeasureColumn)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Fixed)
                    For Each Measure As PivotMeasure In Me.Measures
                        If Not Measure.Visible Then Continue For
                        If Measure.Width = 0 Then Continue For
                        ColIndex += 1
                        ' Insert moves every column at or after this index one place right, so
                        ' header ranges that FindByColumn reports for this index are shifted below
                        ' to keep pointing at their columns.
                        Dim NewCol As Column = Me.Cols.Insert(StartCol + ColIndex)
                        ' Calc records StartCol + ColIndex, the position just inserted, and the
                        ' tag below is placed through Calc.Index, so it lands on the new column.
                        Dim Calc As New CalculatedRowCol(StartCol + ColIndex, PivotShowMode.MeasureColumns)
                        For i As Integer = Me.FirstHeaderRow To StartRow - 1
                            Me.SetData(i, NewCol.Index, Measure.Caption & " (Std dev.)")
                            Me.SetCellStyle(i, NewCol.Index, HeaderStyle)
                        Next
                        If StartRow - Me.FirstHeaderRow > 1 Then
                            If Me.ColumnRanges.Count > 0 Then
                                ' The lookup runs before the new range is added, so only older
                                ' ranges move and the new range keeps the inserted column's index.
                                Dim TheseRanges As PivotRanges = Me.ColumnRanges.FindByColumn(NewCol.Index)
                                If TheseRanges.Count > 0 Then
                                    For Each Range As PivotRange In TheseRanges
                                        Range.FirstCol += 1
                                        Range.LastCol += 1
                                    Next
                                End If
                            End If
                            Dim NewRange As New PivotRange(Me.FirstHeaderRow, StartRow - 1, NewCol.Index, NewCol.Index)
                            NewRange.Caption = Measure.Caption & " (Std dev.)"
                            Me.ColumnRanges.Add(NewRange)
                            Calc.Range = NewRange
                        End If
                        Me.Cols(Calc.Index).UserData = Calc
                        Me.CalculatedRowCols.Add(Calc)

                        ' From here the computation matches the appended-column branch; the
                        ' inserted std dev columns carry tags and are therefore excluded when each
                        ' row's values are gathered.
                        For R As Integer = StartRow To Me.Rows.Count - 1
                            If Me.Rows(R).UserData IsNot Nothing Then
                                Me.SetCellStyle(R, NewCol.Index, DataStyle)
                            Else
                                Dim nRows As Integer = 1
                                Dim n As Integer = 0
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(R, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(R, col)
                                            If Value IsNot Nothing Then n += 1
                                        End If
                                    End If
                                Next
                                ' As in the appended branch, a row with no value for the measure
                                ' keeps an empty, unstyled cell.
                                If n <= 0 Then Continue For

                                Dim Lengths() As Integer = {nRows, n}
                                Dim LowerBounds() As Integer = {1, 1}
                                ' Same 1 × n shape, one-based in both dimensions, as for the
                                ' appended columns.
                                Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                Dim d As Integer = 0
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(R, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(R, col)
                                            If Value IsNot Nothing Then
                                                d += 1
                                                X.SetValue(0, 1, d)
                                                If CDbl(Value) < -1.0E+308 Then
                                                    X.SetValue(0, 1, d)
                                                ElseIf CDbl(Value) > 1.0E+308 Then
                                                    X.SetValue(1.0E+308, 1, d)
                                                Else
                                                    X.SetValue(CDbl(Value), 1, d)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                                Dim Stat As New DescriptiveStatistics
                                Stat.SetData(X, False)

                                ' Same precedence as before: Format, then DefaultFormat, then two
                                ' grouped decimals.
                                If Not String.IsNullOrEmpty(Measure.Format) Then
                                    Me.SetData(R, NewCol.Index, Format(Stat.StandardDeviation, Measure.Format))
                                ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                    Me.SetData(R, NewCol.Index, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                Else
                                    Me.SetData(R, NewCol.Index, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                End If

                                Me.SetCellStyle(R, NewCol.Index, DataStyle)
                            End If
                        Next
                    Next
                ElseIf MyMode = PivotShowMode.MeasureRows Then
                    ' With measures on columns but MeasureRows requested, one shared row labelled
                    ' "Std dev." goes at the top of the data area, holding for each data column
                    ' the spread of that column's values down the data rows.
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevMeasureRow)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Inserting at StartRow pushes every data row down by one; row ranges that
                    ' FindByRow reports for this index are shifted below to follow them.
                    Dim NewRow As Row = Me.Rows.Insert(StartRow)
                    Dim Calc As New CalculatedRowCol(NewRow.Index, PivotShowMode.MeasureRows)
                    For i As Integer = Me.FirstHeaderCol To StartCol - 1
                        ' A single row serves all measures, so the header uses the plain "Std
                        ' dev." label in the Normal style rather than a measure caption.
                        Me.SetData(NewRow.Index, i, "Std dev.")
                        Me.SetCellStyle(NewRow.Index, i, HeaderStyle)
                    Next
                    ' A row range across the header columns is made only with at least two header
                    ' columns; FirstHeaderCol 0 and StartCol 3 gives a range over columns 0 to 2
                    ' of the new row.
                    If StartCol - Me.FirstHeaderCol > 1 Then
                        If Me.RowRanges.Count > 0 Then
                            Dim TheseRanges As PivotRanges = Me.RowRanges.FindByRow(NewRow.Index)
                            If TheseRanges.Count > 0 Then
                                For Each Range As PivotRange In TheseRanges
                                    Range.FirstRow += 1
                                    Range.LastRow += 1
                                Next
                            End If
                        End If
                        Dim NewRange As New PivotRange(NewRow.Index, NewRow.Index, Me.FirstHeaderCol, StartCol - 1)
                        NewRange.Caption = "Std dev."
                        Me.RowRanges.Add(NewRange)
                        Calc.Range = NewRange
                    End If
                    ' Tagging before the scan both excludes the new row from its own data and lets
                    ' the scan below recognise it as a calculated row.
                    Me.Rows(Calc.Index).UserData = Calc
                    Me.CalculatedRowCols.Add(Calc)

                    For R As Integer = NewRow.Index To Me.Rows.Count - 1
                        ' The type test compares exact types, so UserData of any other type,
                        ' derived types included, is ignored; the new row always qualifies.
                        If Me.Rows(R).UserData IsNot Nothing AndAlso Me.Rows(R).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim RowCalc As CalculatedRowCol = CType(Me.Rows(R).UserData, CalculatedRowCol)
                            If RowCalc.Mode = PivotShowMode.MeasureRows Then
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        ' A column gets a result only when GetMeasure returns a
                                        ' measure for row R at that column; values are not
                                        ' filtered by measure, because the whole column is read.
                                        Dim Measure As PivotMeasure = Me.GetMeasure(R, col)
                                        If Measure IsNot Nothing Then
                                            Dim n As Integer = 0
                                            Dim nCols As Integer = 1
                                            ' Reading starts at the new row; tagged rows, the new
                                            ' one included, are skipped, so only original data
                                            ' rows contribute.
                                            For i As Integer = NewRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(i).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(i, col)
                                                If Value IsNot Nothing Then n += 1
                                            Next
                                            ' Continue For here moves on to the next column and
                                            ' skips the SetCellStyle below, so a column with no
                                            ' values stays unstyled in row R.
                                            If n <= 0 Then Continue For

                                            ' Column-wise data is shaped n rows by one column, the
                                            ' transpose of the row-wise case, with values written
                                            ' at (d, 1).
                                            Dim Lengths() As Integer = {n, nCols}
                                            Dim LowerBounds() As Integer = {1, 1}
                                            Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                            Dim d As Integer = 0
                                            For i As Integer = NewRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(i).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(i, col)
                                                If Value IsNot Nothing Then
                                                    d += 1
                                                    X.SetValue(0, d, 1)
                                                    If CDbl(Value) < -1.0E+308 Then
                                                        X.SetValue(0, d, 1)
                                                    ElseIf CDbl(Value) > 1.0E+308 Then
                                                        X.SetValue(1.0E+308, d, 1)
                                                    Else
                                                        X.SetValue(CDbl(Value), d, 1)
                                                    End If
                                                End If
                                            Next

                                            Dim Stat As New DescriptiveStatistics
                                            Stat.SetData(X, False)

                                            ' The result is written to the new row regardless of
                                            ' which calculated row R the scan is on, while the
                                            ' style below goes to row R.
                                            If Not String.IsNullOrEmpty(Measure.Format) Then
                                                Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.Format))
                                            ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                                Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                            Else
                                                Me.SetData(NewRow.Index, col, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' Reached for every column of row R, tagged or not, unless
                                    ' Continue For left the iteration early, so columns without a
                                    ' measure still get the style.
                                    Me.SetCellStyle(R, col, DataStyle)
                                Next
                            End If
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.Rows Then
                    ' With measures on columns and mode Rows, one "Std dev." row is appended below
                    ' all rows, giving each data column the spread of the rows above it.
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevRow)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Rows.Add appends, so no existing row or row range moves and no FindByRow
                    ' adjustment is needed.
                    Dim NewRow As Row = Me.Rows.Add()
                    Dim Calc As New CalculatedRowCol(NewRow.Index, PivotShowMode.Rows)
                    For i As Integer = Me.FirstHeaderCol To StartCol - 1
                        Me.SetData(NewRow.Index, i, "Std dev.")
                        Me.SetCellStyle(NewRow.Index, i, HeaderStyle)
                    Next
                    If StartCol - Me.FirstHeaderCol > 1 Then
                        Dim NewRange As New PivotRange(NewRow.Index, NewRow.Index, Me.FirstHeaderCol, StartCol - 1)
                        NewRange.Caption = "Std dev."
                        Me.RowRanges.Add(NewRange)
                        Calc.Range = NewRange
                    End If
                    Me.Rows(Calc.Index).UserData = Calc
                    Me.CalculatedRowCols.Add(Calc)

                    ' Scans the whole data area for rows tagged with mode Rows; the appended row
                    ' is last and always matches.
                    For R As Integer = StartRow To Me.Rows.Count - 1
                        If Me.Rows(R).UserData IsNot Nothing AndAlso Me.Rows(R).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim RowCalc As CalculatedRowCol = CType(Me.Rows(R).UserData, CalculatedRowCol)
                            If RowCalc.Mode = PivotShowMode.Rows Then
                                For col As Integer = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(col).UserData Is Nothing Then
                                        Dim Measure As PivotMeasure = Me.GetMeasure(R, col)
                                        ' Columns whose measure has zero width get no value here,
                                        ' though they still reach the style call below.
                                        If Measure IsNot Nothing AndAlso Measure.Width <> 0 Then
                                            Dim n As Integer = 0
                                            Dim nCols As Integer = 1
                                            ' The range runs from StartRow through the new row;
                                            ' the new row is tagged and skipped, so only rows
                                            ' above it count.
                                            For i As Integer = StartRow To NewRow.Index
                                                If Me.Rows(i).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(i, col)
                                                If Value IsNot Nothing Then n += 1
                                            Next
                                            ' A column with no values is left unstyled, because
                                            ' Continue For moves straight to the next column.
                                            If n <= 0 Then Continue For

                                            Dim Lengths() As Integer = {n, nCols}
                                            Dim LowerBounds() As Integer = {1, 1}
                                            Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                            Dim d As Integer = 0
                                            ' The second pass repeats the first pass's bounds and
                                            ' filters, so d ends at exactly n.
                                            For i As Integer = StartRow To NewRow.Index
                                                If Me.Rows(i).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(i, col)
                                                If Value IsNot Nothing Then
                                                    d += 1
                                                    X.SetValue(0, d, 1)
                                                    If CDbl(Value) < -1.0E+308 Then
                                                        X.SetValue(0, d, 1)
                                                    ElseIf CDbl(Value) > 1.0E+308 Then
                                                        X.SetValue(1.0E+308, d, 1)
                                                    Else
                                                        X.SetValue(CDbl(Value), d, 1)
                                                    End If
                                                End If
                                            Next

                                            Dim Stat As New DescriptiveStatistics
                                            Stat.SetData(X, False)

                                            If Not String.IsNullOrEmpty(Measure.Format) Then
                                                Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.Format))
                                            ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                                Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                            Else
                                                Me.SetData(NewRow.Index, col, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' Applied to every column of row R that did not leave early
                                    ' through Continue For, including tagged and zero-width
                                    ' columns.
                                    Me.SetCellStyle(R, col, DataStyle)
                                Next
                            End If
                        End If
                    Next
                End If
            ' With measures on the rows axis the same modes are offered, with the roles of rows
            ' and columns swapped.
            Case PivotAxisIndex.Rows
                ' One row per visible measure, appended at the bottom, holding for each data
                ' column the spread of that measure's values down the column; only Visible is
                ' checked here, not Width.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.Rows Then
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevRow)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    For Each Measure As PivotMeasure In Me.Measures
                        If Not Measure.Visible Then Continue For
                        ' Each measure's row is appended after the previous one, so their order
                        ' follows Measures.
                        Dim NewRow As Row = Me.Rows.Add()
                        Dim Calc As New CalculatedRowCol(NewRow.Index, PivotShowMode.Rows)
                        For i As Integer = Me.FirstHeaderCol To StartCol - 1
                            Me.SetData(NewRow.Index, i, Measure.Caption & " (Std dev.)")
                            Me.SetCellStyle(NewRow.Index, i, HeaderStyle)
                        Next
                        If StartCol - Me.FirstHeaderCol > 1 Then
                            Dim NewRange As New PivotRange(NewRow.Index, NewRow.Index, Me.FirstHeaderCol, StartCol - 1)
                            NewRange.Caption = Measure.Caption & " (Std dev.)"
                            Me.RowRanges.Add(NewRange)
                            Calc.Range = NewRange
                        End If
                        Me.Rows(Calc.Index).UserData = Calc
                        Me.CalculatedRowCols.Add(Calc)

                        For col As Integer = StartCol To Me.Cols.Count - 1
                            ' Columns tagged as calculated only receive the style in the new row.
                            If Me.Cols(col).UserData IsNot Nothing Then
                                Me.SetCellStyle(NewRow.Index, col, DataStyle)
                            Else
                                Dim n As Integer = 0
                                Dim nCols As Integer = 1
                                ' Rows are filtered by measure UniqueName because one column holds
                                ' several measures; with rows alternating Sales and Cost, the
                                ' Sales deviation uses only the Sales rows of that column.
                                For i As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(i, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(i, col)
                                            If Value IsNot Nothing Then n += 1
                                        End If
                                    End If
                                Next
                                ' A column with no values for this measure keeps an empty,
                                ' unstyled cell in the new row.
                                If n <= 0 Then Continue For

                                ' n rows by one column, one-based, as in the other column-wise
                                ' gathers.
                                Dim Lengths() As Integer = {n, nCols}
                                Dim LowerBounds() As Integer = {1, 1}
                                Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                Dim d As Integer = 0
                                For i As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(i, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(i, col)
                                            If Value IsNot Nothing Then
                                                d += 1
                                                X.SetValue(0, d, 1)
                                                ' Same clamp as elsewhere, stored at (d, 1): below
                                                ' -1.0E+308 gives 0, above 1.0E+308 gives 1.0E+308.
                                                If CDbl(Value) < -1.0E+308 Then
                                                    X.SetValue(0, d, 1)
                                                ElseIf CDbl(Value) > 1.0E+308 Then
                                                    X.SetValue(1.0E+308, d, 1)
                                                Else
                                                    X.SetValue(CDbl(Value), d, 1)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                                Dim Stat As New DescriptiveStatistics
                                Stat.SetData(X, False)

                                ' The formatted result goes to the measure's new row at this
                                ' column, using Format, then DefaultFormat, then the two-decimal
                                ' fallback.
                                If Not String.IsNullOrEmpty(Measure.Format) Then
                                    Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.Format))
                                ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                    Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                Else
                                    Me.SetData(NewRow.Index, col, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                End If

                                ' Styled only when a value was written; skipped columns keep the
                                ' default style.
                                Me.SetCellStyle(NewRow.Index, col, DataStyle)
                            End If
                        Next
                    Next
                ElseIf MyMode = PivotShowMode.MeasureRows Then
                    ' RowIndex counts only visible measures, so their rows are inserted at
                    ' StartRow, StartRow + 1 and so on in measure order, above the original data
                    ' rows.
                    Dim RowIndex As Integer = -1
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevMeasureRow)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    For Each Measure As PivotMeasure In Me.Measures
                        If Not Measure.Visible Then Continue For
                        RowIndex += 1
                        ' Each insert pushes all following rows down by one, which is why the row
                        ' ranges found for this index are moved before the new range is added.
                        Dim NewRow As Row = Me.Rows.Insert(StartRow + RowIndex)
                        Dim Calc As New CalculatedRowCol(NewRow.Index, PivotShowMode.MeasureRows)
                        For i As Integer = Me.FirstHeaderCol To StartCol - 1
                            Me.SetData(NewRow.Index, i, Measure.Caption & " (Std dev.)")
                            Me.SetCellStyle(NewRow.Index, i, HeaderStyle)
                        Next
                        If StartCol - Me.FirstHeaderCol > 1 Then
                            If Me.RowRanges.Count > 0 Then
                                ' The lookup precedes the add, so the new range itself is not
                                ' shifted.
                                Dim TheseRanges As PivotRanges = Me.RowRanges.FindByRow(NewRow.Index)
                                If TheseRanges.Count > 0 Then
                                    For Each Range As PivotRange In TheseRanges
                                        Range.FirstRow += 1
                                        Range.LastRow += 1
                                    Next
                                End If
                            End If
                            Dim NewRange As New PivotRange(NewRow.Index, NewRow.Index, Me.FirstHeaderCol, StartCol - 1)
                            NewRange.Caption = Measure.Caption & " (Std dev.)"
                            Me.RowRanges.Add(NewRange)
                            Calc.Range = NewRange
                        End If
                        Me.Rows(Calc.Index).UserData = Calc
                        Me.CalculatedRowCols.Add(Calc)

                        ' From here the computation matches the appended-row branch; every
                        ' inserted row is tagged and so excluded from each gather.
                        For col As Integer = StartCol To Me.Cols.Count - 1
                            If Me.Cols(col).UserData IsNot Nothing Then
                                Me.SetCellStyle(NewRow.Index, col, DataStyle)
                            Else
                                Dim n As Integer = 0
                                Dim nCols As Integer = 1
                                For i As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(i, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(i, col)
                                            If Value IsNot Nothing Then n += 1
                                        End If
                                    End If
                                Next
                                ' No matching values leaves the cell empty and unstyled.
                                If n <= 0 Then Continue For

                                Dim Lengths() As Integer = {n, nCols}
                                Dim LowerBounds() As Integer = {1, 1}
                                Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                Dim d As Integer = 0
                                For i As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim CellMeasure As PivotMeasure = Me.GetMeasure(i, col)
                                        If CellMeasure IsNot Nothing AndAlso Measure.UniqueName = CellMeasure.UniqueName Then
                                            Dim Value As Object = Me.GetData(i, col)
                                            If Value IsNot Nothing Then
                                                d += 1
                                                X.SetValue(0, d, 1)
                                                If CDbl(Value) < -1.0E+308 Then
                                                    X.SetValue(0, d, 1)
                                                ElseIf CDbl(Value) > 1.0E+308 Then
                                                    X.SetValue(1.0E+308, d, 1)
                                                Else
                                                    X.SetValue(CDbl(Value), d, 1)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                                Dim Stat As New DescriptiveStatistics
                                Stat.SetData(X, False)

                                If Not String.IsNullOrEmpty(Measure.Format) Then
                                    Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.Format))
                                ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                    Me.SetData(NewRow.Index, col, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                Else
                                    Me.SetData(NewRow.Index, col, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                End If

                                ' Styled only after a value has been written into the inserted
                                ' row.
                                Me.SetCellStyle(NewRow.Index, col, DataStyle)
                            End If
                        Next
                    Next
                ElseIf MyMode = PivotShowMode.MeasureColumns Then
                    ' With measures on rows but MeasureColumns requested, a single "Std dev."
                    ' column is inserted at StartCol, holding for each data row the spread across
                    ' that row.
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevMeasureColumn)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Fixed)
                    ' Insert pushes the original data columns right; column ranges that
                    ' FindByColumn reports at this index are shifted to match.
                    Dim NewCol As Column = Me.Cols.Insert(StartCol)
                    Dim Calc As New CalculatedRowCol(NewCol.Index, PivotShowMode.MeasureColumns)
                    For i As Integer = Me.FirstHeaderRow To StartRow - 1
                        Me.SetData(i, NewCol.Index, "Std dev.")
                        Me.SetCellStyle(i, NewCol.Index, HeaderStyle)
                    Next
                    ' A header range is created only when there are at least two header rows, as
                    ' in the other column branches.
                    If StartRow - Me.FirstHeaderRow > 1 Then
                        If Me.ColumnRanges.Count > 0 Then
                            Dim TheseRanges As PivotRanges = Me.ColumnRanges.FindByColumn(NewCol.Index)
                            If TheseRanges.Count > 0 Then
                                For Each Range As PivotRange In TheseRanges
                                    Range.FirstCol += 1
                                    Range.LastCol += 1
                                Next
                            End If
                        End If
                        Dim NewRange As New PivotRange(Me.FirstHeaderRow, StartRow - 1, NewCol.Index, NewCol.Index)
                        NewRange.Caption = "Std dev."
                        Me.ColumnRanges.Add(NewRange)
                        Calc.Range = NewRange
                    End If
                    Me.Cols(Calc.Index).UserData = Calc
                    Me.CalculatedRowCols.Add(Calc)

                    ' Scans from the new column for columns tagged with mode MeasureColumns, and
                    ' writes each result into that column, CalcCol.
                    For CalcCol As Integer = NewCol.Index To Me.Cols.Count - 1
                        ' Exact type comparison, so only CalculatedRowCol tags qualify.
                        If Me.Cols(CalcCol).UserData IsNot Nothing AndAlso Me.Cols(CalcCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim ColCalc As CalculatedRowCol = CType(Me.Cols(CalcCol).UserData, CalculatedRowCol)
                            If ColCalc.Mode = PivotShowMode.MeasureColumns Then
                                For R As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(R).UserData Is Nothing Then
                                        ' GetMeasure is asked about the calculated column itself;
                                        ' rows where it returns Nothing get only the style.
                                        Dim Measure As PivotMeasure = Me.GetMeasure(R, CalcCol)
                                        If Measure IsNot Nothing Then
                                            Dim nRows As Integer = 1
                                            Dim n As Integer = 0
                                            ' Values come from untagged columns from the new
                                            ' column rightwards, which skips the new column
                                            ' itself, and no measure filter applies.
                                            For col As Integer = NewCol.Index To Me.Cols.Count - 1
                                                If Me.Cols(col).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(R, col)
                                                If Value IsNot Nothing Then n += 1
                                            Next
                                            ' Continue For moves to the next row here and skips
                                            ' the style call, so that row stays unstyled in
                                            ' CalcCol.
                                            If n <= 0 Then Continue For

                                            ' One row by n columns, so values are written at (1,
                                            ' d).
                                            Dim Lengths() As Integer = {nRows, n}
                                            Dim LowerBounds() As Integer = {1, 1}
                                            Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                            Dim d As Integer = 0
                                            For col As Integer = NewCol.Index To Me.Cols.Count - 1
                                                If Me.Cols(col).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(R, col)
                                                If Value IsNot Nothing Then
                                                    d += 1
                                                    X.SetValue(0, 1, d)
                                                    If CDbl(Value) < -1.0E+308 Then
                                                        X.SetValue(0, 1, d)
                                                    ElseIf CDbl(Value) > 1.0E+308 Then
                                                        X.SetValue(1.0E+308, 1, d)
                                                    Else
                                                        X.SetValue(CDbl(Value), 1, d)
                                                    End If
                                                End If
                                            Next

                                            Dim Stat As New DescriptiveStatistics
                                            Stat.SetData(X, False)

                                            ' The formatted result goes to row R of the calculated
                                            ' column.
                                            If Not String.IsNullOrEmpty(Measure.Format) Then
                                                Me.SetData(R, CalcCol, Format(Stat.StandardDeviation, Measure.Format))
                                            ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                                Me.SetData(R, CalcCol, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                            Else
                                                Me.SetData(R, CalcCol, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' Reached for every row, tagged or not, unless Continue For
                                    ' skipped it above.
                                    Me.SetCellStyle(R, CalcCol, DataStyle)
                                Next
                            End If
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.Columns Then
                    ' With measures on rows and mode Columns, one "Std dev." column is appended at
                    ' the right end, giving each data row the spread of the columns to its left.
                    Dim DataStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.StdDevColumn)
                    Dim HeaderStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Fixed)
                    ' Cols.Add appends, so no existing column or column range moves.
                    Dim NewCol As Column = Me.Cols.Add()
                    Dim Calc As New CalculatedRowCol(NewCol.Index, PivotShowMode.Columns)
                    For i As Integer = Me.FirstHeaderRow To StartRow - 1
                        Me.SetData(i, NewCol.Index, "Std dev.")
                        Me.SetCellStyle(i, NewCol.Index, HeaderStyle)
                    Next
                    If StartRow - Me.FirstHeaderRow > 1 Then
                        Dim NewRange As New PivotRange(Me.FirstHeaderRow, StartRow - 1, NewCol.Index, NewCol.Index)
                        NewRange.Caption = "Std dev."
                        Me.ColumnRanges.Add(NewRange)
                        Calc.Range = NewRange
                    End If
                    Me.Cols(Calc.Index).UserData = Calc
                    Me.CalculatedRowCols.Add(Calc)

                    ' Scans the data columns for those tagged with mode Columns; the appended
                    ' column is last and always matches.
                    For CalcCol As Integer = StartCol To Me.Cols.Count - 1
                        If Me.Cols(CalcCol).UserData IsNot Nothing AndAlso Me.Cols(CalcCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim ColCalc As CalculatedRowCol = CType(Me.Cols(CalcCol).UserData, CalculatedRowCol)
                            If ColCalc.Mode = PivotShowMode.Columns Then
                                For R As Integer = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(R).UserData Is Nothing Then
                                        Dim Measure As PivotMeasure = Me.GetMeasure(R, CalcCol)
                                        If Measure IsNot Nothing Then
                                            Dim nRows As Integer = 1
                                            Dim n As Integer = 0
                                            ' The range runs from StartCol through the new column;
                                            ' that column is tagged and skipped, so only columns
                                            ' to its left count.
                                            For col As Integer = StartCol To NewCol.Index
                                                If Me.Cols(col).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(R, col)
                                                If Value IsNot Nothing Then n += 1
                                            Next
                                            ' A row with no values is left unstyled, because
                                            ' Continue For moves on to the next row.
                                            If n <= 0 Then Continue For

                                            Dim Lengths() As Integer = {nRows, n}
                                            Dim LowerBounds() As Integer = {1, 1}
                                            Dim X As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)
                                            Dim d As Integer = 0
                                            For col As Integer = StartCol To NewCol.Index
                                                If Me.Cols(col).UserData IsNot Nothing Then Continue For
                                                Dim Value As Object = Me.GetData(R, col)
                                                If Value IsNot Nothing Then
                                                    d += 1
                                                    X.SetValue(0, 1, d)
                                                    If CDbl(Value) < -1.0E+308 Then
                                                        X.SetValue(0, 1, d)
                                                    ElseIf CDbl(Value) > 1.0E+308 Then
                                                        X.SetValue(1.0E+308, 1, d)
                                                    Else
                                                        X.SetValue(CDbl(Value), 1, d)
                                                    End If
                                                End If
                                            Next

                                            Dim Stat As New DescriptiveStatistics
                                            Stat.SetData(X, False)

                                            If Not String.IsNullOrEmpty(Measure.Format) Then
                                                ' Same precedence as the other branches: Format,
                                                ' then DefaultFormat, then two grouped decimals,
                                                ' written at row R of CalcCol.
                                                Me.SetData(R, CalcCol, Format(Stat.StandardDeviation, Measure.Format))
                                            ElseIf Not String.IsNullOrEmpty(Measure.DefaultFormat) Then
                                                Me.SetData(R, CalcCol, Format(Stat.StandardDeviation, Measure.DefaultFormat))
                                            Else
                                                Me.SetData(R, CalcCol, FormatNumber(Stat.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' Applied to every row that did not leave early through
                                    ' Continue For, including tagged rows.
                                    Me.SetCellStyle(R, CalcCol, DataStyle)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select

    End Sub
#End Region
End Class
