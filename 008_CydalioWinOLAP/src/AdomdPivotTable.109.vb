' Adds difference or share columns and rows to a pivot grid that is already filled, and rewrites
' the grid's data cells in place. OnShowDifference reads DifferenceAxis and the requested
' PivotShowMode to choose a layout. It then inserts or appends a calculated row or column, marks
' it through the row or column UserData and CalculatedRowCols, and records a header PivotRange
' when the header spans several cells. Next it reads each run of matching numeric cells, stores
' their sum in the new line, and replaces each cell after the first with its percent change from
' the one before. Two Rows-axis branches write percent-of-total shares instead. Every scan assumes
' that UserData is Nothing only on ordinary data rows and columns, which is why each new line is
' marked before the scans run.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Olap.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The data block starts at StartRowCount and StartColumnCount, with headers from
    ''' HeaderStartRow and HeaderStartColumn up to it. MyMode chooses whether a column or a row is
    ''' added and whether it goes before or after the data. Numeric cells are read first and then
    ''' written back as formatted text ending in "%" or as two-decimal numbers, so any code that
    ''' reads the grid afterwards finds strings where numbers used to be.
    ''' </summary>
    Private Sub OnShowDifference(ByVal MyMode As PivotShowMode)

        ' With no data cells there is nothing to compare, so the method returns before it adds any
        ' row, column or range.
        Dim countData As Integer = Me.DataCount
        If countData <= 0 Then
            Exit Sub
        End If

        ' Both indexes are captured once, before any insertion. After an insert at startRow or
        ' startCol they point at the new calculated line, and the scans step over that line
        ' because its UserData is set.
        Dim startRow As Integer = Me.StartRowCount
        Dim startCol As Integer = Me.StartColumnCount

        ' Slicer and None take the same path as Columns. The Rows value has its own branch, and
        ' any other axis value leaves the grid unchanged.
        Select Case Me.DifferenceAxis
            Case PivotAxisIndex.Slicer, PivotAxisIndex.None, PivotAxisIndex.Columns

                ' Plain ShowDifference is treated here like the after-columns layout. Each measure
                ' whose ShowDifference flag is set gets its own column at the right edge, and
                ' measures without the flag are skipped.
                If MyMode = PivotShowMode.ShowDifference OrElse MyMode = PivotShowMode.ShowDifferenceAfterColumns Then
                    'Show Difference Columns after the data
                    Dim dataStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.DifferenceAfterColumns), CellStyle)
                    ' The header cells of the new column reuse the ordinary column-header style,
                    ' while the data cells get the style for after-data difference columns.
                    Dim headerStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.ColumnHeader), CellStyle)

                    ' Measures are handled in PivotMeasures order, so the diff columns appear left
                    ' to right in that order. A column added for an earlier measure carries
                    ' UserData, so later measures skip it while scanning the row.
                    For Each pm As PivotMeasure In Me.PivotMeasures
                        If pm.ShowDifference Then
                            ' Cols.Add appends at the end, so no existing column index or header
                            ' range moves. That is why this branch, unlike the before-columns one,
                            ' shifts no ranges.
                            Dim colDiff As Column = Me.Cols.Add()
                            ' The CalculatedRowCol stores the new column's index and the mode. It
                            ' is what later code finds through UserData and CalculatedRowCols.
                            Dim calcCol As New CalculatedRowCol(colDiff.Index, PivotShowMode.ShowDifferenceAfterColumns)

                            ' Every header row above the data gets the same label. For example,
                            ' with HeaderStartRow 0 and startRow 2, rows 0 and 1 both show the
                            ' measure's full text followed by " (Diff)".
                            For k As Integer = Me.HeaderStartRow To startRow - 1
                                Me.SetData(k, colDiff.Index, pm.GetFullText() & " (Diff)")
                                Me.SetCellStyle(k, colDiff.Index, headerStyle)
                            Next

                            ' A range is only recorded when the header is at least two rows tall,
                            ' for example HeaderStartRow 0 and startRow 2. With a single header
                            ' row no PivotRange is created and calcCol.Range stays unset.
                            If startRow - Me.HeaderStartRow > 1 Then
                                Dim rngColDiff As New PivotRange(Me.HeaderStartRow, startRow - 1, colDiff.Index, colDiff.Index)
                                rngColDiff.RangeBaseText = pm.GetFullText() & " (Diff)"
                                Me.ColumnRanges.Add(rngColDiff)
                                calcCol.Range = rngColDiff
                            End If

                            ' UserData is set before the scan below so that the j loop, which runs
                            ' to the new last column, treats this column as calculated and does
                            ' not read its empty cells as data.
                            Me.Cols(calcCol.Index).UserData = calcCol
                            Me.CalculatedRowCols.Add(calcCol)

                            ' These starting values are replaced for each data row inside the
                            ' loop. Only the per-row reset matters.
                            Dim dbTotal As Double = 0
                            Dim cds As New DifferenceSetters()

                            ' Rows marked as calculated only receive the data style. No total is
                            ' written for them, so their cell in the new column stays as the
                            ' insert left it.
                            For i As Integer = startRow To Me.Rows.Count - 1
                                If Me.Rows(i).UserData IsNot Nothing Then
                                    Me.SetCellStyle(i, colDiff.Index, dataStyle)
                                Else
                                    dbTotal = 0
                                    cds = New DifferenceSetters()
                                    ' The row is walked left to right and the cells of measure pm
                                    ' are collected in that order. cds therefore holds one entry
                                    ' per matching column, in display order.
                                    For j As Integer = startCol To Me.Cols.Count - 1
                                        If Me.Cols(j).UserData Is Nothing Then
                                            ' The measure reported by CellMeasure is cast to
                                            ' PivotMeasure and compared by UniqueName. Cells of
                                            ' other measures, or cells with no measure, are
                                            ' neither counted nor rewritten.
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                                ' An empty cell still gets a DifferenceSetter so
                                                ' that the sequence keeps its position, but its
                                                ' CurrentValue2 is left untouched. Any non-empty
                                                ' cell must convert with CDbl; otherwise an
                                                ' InvalidCastException leaves this method with the
                                                ' grid partly rewritten.
                                                Dim objTemp As Object = Me.GetData(i, j)
                                                Dim cd As New DifferenceSetter(i, j)
                                                If objTemp IsNot Nothing Then
                                                    'Record Values
                                                    If CDbl(objTemp) <> 0 Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                    cd.CurrentValue2 = CDbl(objTemp)
                                                End If
                                                cds.Add(cd)
                                            End If
                                        End If
                                    Next

                                    ' With fewer than two matching cells there is no pair to
                                    ' compare, so a lone cell keeps its raw value.
                                    If cds.Count > 1 Then
                                        ' All values were captured in cds before any write, so
                                        ' each pair compares the original numbers even though the
                                        ' earlier cell has already been turned into text. For
                                        ' example, 50, 60, 45 leave 50 as it is, then
                                        ' 60/50*100-100 gives 20.00%, then 45/60*100-100 gives
                                        ' -25.00%.
                                        For t As Integer = 1 To cds.Count - 1
                                            Dim c1 As DifferenceSetter = cds(t - 1)
                                            Dim c2 As DifferenceSetter = cds(t)
                                            Dim dbPercent As Double = Double.NaN
                                            ' When the earlier value is zero there is no base to
                                            ' divide by, so dbPercent stays NaN and the cell is
                                            ' blanked. When only the later value is zero the
                                            ' result is exactly -100.
                                            If c1.CurrentValue2 <> 0 Then
                                                If c2.CurrentValue2 <> 0 Then
                                                    dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                                Else
                                                    dbPercent = -100
                                                End If
                                            End If

                                            ' Equals is used because comparing NaN with the =
                                            ' operator is always False, while Double.Equals treats
                                            ' two NaN values as equal.
                                            If dbPercent.Equals(Double.NaN) Then
                                                Me.SetData(c2.Row, c2.Col, "")
                                            Else
                                                ' FormatNumber is called for two decimals, a leading
                                                ' zero, no parentheses around negatives, and digit
                                                ' grouping. So -25 becomes "-25.00%" and 1234.5
                                                ' becomes "1,234.50%" under a culture that groups
                                                ' with commas.
                                                Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                            End If
                                        Next
                                    End If

                                    ' The raw sum is stored as a number, for example 155 for 50,
                                    ' 60, 45. The second pass below reads it back as a Double.
                                    Me.SetData(i, colDiff.Index, dbTotal)
                                    Me.SetCellStyle(i, colDiff.Index, dataStyle)
                                End If
                            Next

                            ' The second pass works down the new column. Each total is first
                            ' rewritten as two-decimal text, and then every total after the first
                            ' is replaced with its percent change from the total one row up.
                            cds = New DifferenceSetters()
                            For i As Integer = startRow To Me.Rows.Count - 1
                                ' Calculated rows got no total above, so they enter cds with
                                ' CurrentValue2 left at its initial value and take part in the
                                ' comparison with their neighbours like any other row.
                                Dim objTemp As Object = Me(i, colDiff.Index)
                                Dim cd As New DifferenceSetter(i, colDiff.Index)
                                If objTemp IsNot Nothing Then
                                    ' The value is captured before the cell is overwritten with
                                    ' text. The comparisons below therefore use the number even
                                    ' when the cell now shows a string.
                                    cd.CurrentValue2 = CDbl(objTemp)
                                    Me.SetData(i, colDiff.Index, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                End If
                                cds.Add(cd)
                            Next

                            ' For example, totals of 155 and 186 in consecutive rows leave
                            ' "155.00" on the first row and 186/155*100-100 = 20.00% on the
                            ' second.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    Else
                                        ' Setting NaN here gives the same result as the starting
                                        ' value. A zero earlier total blanks the later cell
                                        ' instead of dividing by zero.
                                        dbPercent = Double.NaN
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceBeforeColumns Then
                    'Show Difference Columns before the data
                    Dim engused As Integer = -1
                    ' Same two passes as the after-columns branch, but the diff columns are
                    ' inserted at the front of the data block and the header ranges to their right
                    ' have to move.
                    Dim dataStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.DifferenceBeforeColumns), CellStyle)
                    Dim headerStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.ColumnHeader), CellStyle)

                    For Each pm As PivotMeasure In Me.PivotMeasures
                        If pm.ShowDifference Then
                            ' engused starts at -1. The first flagged measure's column therefore
                            ' goes to startCol, the second to startCol+1, and so on, keeping the
                            ' diff columns in measure order ahead of the data.
                            engused = engused + 1
                            ' Insert pushes the column at that index, and everything to its right,
                            ' one place to the right. startCol is not updated, so the data scans
                            ' begin on the diff columns and step over them through their UserData.
                            Dim colDiff As Column = Me.Cols.Insert(startCol + engused)
                            ' The index stored here is the insert position, which is the index the
                            ' inserted column takes.
                            Dim calcCol As New CalculatedRowCol(startCol + engused, PivotShowMode.ShowDifferenceBeforeColumns)

                            For k As Integer = Me.HeaderStartRow To startRow - 1
                                Me.SetData(k, colDiff.Index, pm.GetFullText() & " (Diff)")
                                Me.SetCellStyle(k, colDiff.Index, headerStyle)
                            Next

                            ' As in the after-columns branch, header ranges only exist when the
                            ' header is two or more rows tall.
                            If startRow - Me.HeaderStartRow > 1 Then
                                If Me.ColumnRanges.Count > 0 Then
                                    ' Ranges returned by CheckColumnValueAxis for the insert
                                    ' position are moved one column right to follow the columns
                                    ' the insertion pushed over. For example, a range over columns
                                    ' 3..4 with an insert at 3 becomes 4..5. The new range is
                                    ' added afterwards, so it is not shifted.
                                    Dim rngs As PivotRanges = CType(Me.ColumnRanges.CheckColumnValueAxis(colDiff.Index), PivotRanges)
                                    If rngs.Count > 0 Then
                                        For Each rng As PivotRange In rngs
                                            rng.Col1 += 1
                                            rng.Col2 += 1
                                        Next
                                    End If
                                End If

                                Dim rngColDiff As New PivotRange(Me.HeaderStartRow, startRow - 1, colDiff.Index, colDiff.Index)
                                rngColDiff.RangeBaseText = pm.GetFullText() & " (Diff)"
                                Me.ColumnRanges.Add(rngColDiff)
                                calcCol.Range = rngColDiff
                            End If

                            ' The new column has to be marked before the row scan. Otherwise the j
                            ' loop, which starts at startCol where this column now sits, would
                            ' read it as a data column.
                            Me.Cols(calcCol.Index).UserData = calcCol
                            Me.CalculatedRowCols.Add(calcCol)

                            Dim dbTotal As Double = 0
                            Dim cds As New DifferenceSetters()

                            ' Per-row work is the same as in the after-columns branch: sum the pm
                            ' cells across the row, then turn each cell after the first into its
                            ' percent change from the previous one.
                            For i As Integer = startRow To Me.Rows.Count - 1
                                If Me.Rows(i).UserData IsNot Nothing Then
                                    Me.SetCellStyle(i, colDiff.Index, dataStyle)
                                Else
                                    dbTotal = 0
                                    cds = New DifferenceSetters()
                                    ' Every column pushed right by the insert is still reached,
                                    ' because the loop runs to the current Cols.Count - 1.
                                    For j As Integer = startCol To Me.Cols.Count - 1
                                        If Me.Cols(j).UserData Is Nothing Then
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                                Dim objTemp As Object = Me.GetData(i, j)
                                                Dim cd As New DifferenceSetter(i, j)
                                                If objTemp IsNot Nothing Then
                                                    'Record Values
                                                    If CDbl(objTemp) <> 0 Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                    cd.CurrentValue2 = CDbl(objTemp)
                                                End If
                                                cds.Add(cd)
                                            End If
                                        End If
                                    Next

                                    ' For example, values 40, 50 give 50/40*100-100 = 25.00% on
                                    ' the second cell, and the first stays 40. If the first were
                                    ' 0, the second would be blanked.
                                    If cds.Count > 1 Then
                                        For t As Integer = 1 To cds.Count - 1
                                            Dim c1 As DifferenceSetter = cds(t - 1)
                                            Dim c2 As DifferenceSetter = cds(t)
                                            Dim dbPercent As Double = Double.NaN
                                            If c1.CurrentValue2 <> 0 Then
                                                If c2.CurrentValue2 <> 0 Then
                                                    dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                                Else
                                                    dbPercent = -100
                                                End If
                                            End If

                                            If dbPercent.Equals(Double.NaN) Then
                                                Me.SetData(c2.Row, c2.Col, "")
                                            Else
                                                Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                            End If
                                        Next
                                    End If

                                    ' The new column's cell holds the raw sum, for example 90 for
                                    ' 40 and 50, until the second pass formats it.
                                    Me.SetData(i, colDiff.Index, dbTotal)
                                    Me.SetCellStyle(i, colDiff.Index, dataStyle)
                                End If
                            Next

                            ' The second pass down this column compares the row totals just
                            ' written and keeps the first as formatted text.
                            cds = New DifferenceSetters()
                            For i As Integer = startRow To Me.Rows.Count - 1
                                Dim objTemp As Object = Me(i, colDiff.Index)
                                Dim cd As New DifferenceSetter(i, colDiff.Index)
                                If objTemp IsNot Nothing Then
                                    cd.CurrentValue2 = CDbl(objTemp)
                                    Me.SetData(i, colDiff.Index, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                End If
                                cds.Add(cd)
                            Next

                            ' Each row total after the first becomes its percent change from the
                            ' total directly above, for example 90 then 45 gives -50.00%.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    Else
                                        dbPercent = Double.NaN
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceBeforeRows Then
                    'Show Difference Row before the data
                    Dim dataStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.DifferenceBeforeRows), CellStyle)
                    ' A single diff row is inserted for all measures, labelled just " (Diff)"
                    ' without a measure name, and the measure filter is not used when summing.
                    Dim headerStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.RowHeader), CellStyle)
                    ' Insert at startRow pushes every data row down by one. startRow still holds
                    ' the old value and now points at this row, which the scans skip once its
                    ' UserData is set.
                    Dim drRow As Row = Me.Rows.Insert(startRow)
                    Dim calcRow As New CalculatedRowCol(drRow.Index, PivotShowMode.ShowDifferenceBeforeRows)

                    ' Every row-header column of the new row gets the label and the row-header
                    ' style.
                    For k As Integer = Me.HeaderStartColumn To startCol - 1
                        Me.SetData(drRow.Index, k, " (Diff)")
                        Me.SetCellStyle(drRow.Index, k, headerStyle)
                    Next

                    ' Row ranges only exist when the row header is at least two columns wide, for
                    ' example HeaderStartColumn 0 and startCol 2.
                    If startCol - Me.HeaderStartColumn > 1 Then
                        If Me.RowRanges.Count > 0 Then
                            ' Ranges returned by CheckRowValueAxis for the new row are moved one
                            ' row down to follow the rows the insertion pushed. For example, rows
                            ' 5..6 with an insert at 5 become 6..7. This happens before the new
                            ' range is added.
                            Dim rngs As PivotRanges = CType(Me.RowRanges.CheckRowValueAxis(drRow.Index), PivotRanges)
                            If rngs.Count > 0 Then
                                For Each rng As PivotRange In rngs
                                    rng.Row1 += 1
                                    rng.Row2 += 1
                                Next
                            End If
                        End If

                        Dim rngRowDiff As New PivotRange(drRow.Index, drRow.Index, Me.HeaderStartColumn, startCol - 1)
                        rngRowDiff.RangeBaseText = " (Diff)"
                        Me.RowRanges.Add(rngRowDiff)
                        calcRow.Range = rngRowDiff
                    End If

                    ' The new row is marked before the column scans below, which run from startRow
                    ' and would otherwise read this row as data.
                    Me.Rows(calcRow.Index).UserData = calcRow
                    Me.CalculatedRowCols.Add(calcRow)

                    Dim dbTotal As Double = 0
                    Dim cds As New DifferenceSetters()

                    ' Here the direction is vertical. For each ordinary column, the cells down the
                    ' data rows are summed, and each cell after the first becomes its percent
                    ' change from the cell above it in the same column.
                    For j As Integer = startCol To Me.Cols.Count - 1
                        If Me.Cols(j).UserData Is Nothing Then
                            dbTotal = 0
                            cds = New DifferenceSetters()
                            ' Calculated rows, including the new diff row, are left out of both
                            ' the sum and the chain of comparisons.
                            For i As Integer = startRow To Me.Rows.Count - 1
                                If Me.Rows(i).UserData Is Nothing Then
                                    Dim objTemp As Object = Me.GetData(i, j)
                                    Dim cd As New DifferenceSetter(i, j)
                                    If objTemp IsNot Nothing Then
                                        'Record Values
                                        If CDbl(objTemp) <> 0 Then
                                            dbTotal += CDbl(objTemp)
                                        End If
                                        cd.CurrentValue2 = CDbl(objTemp)
                                    End If
                                    cds.Add(cd)
                                End If
                            Next

                            ' For example, a column holding 40 then 30 keeps 40 and shows
                            ' 30/40*100-100 = -25.00% below it.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If

                            ' The column's raw sum goes into the diff row. Calculated columns are
                            ' skipped, so their diff-row cells get neither a value nor a style.
                            Me.SetData(drRow.Index, j, dbTotal)
                            Me.SetCellStyle(drRow.Index, j, dataStyle)
                        End If
                    Next

                    ' The second pass runs along the diff row once per measure in PivotMeasures,
                    ' whether or not its ShowDifference flag is set. Each pass starts an empty
                    ' cds, so only totals of the same measure are compared.
                    For Each pm As PivotMeasure In Me.PivotMeasures
                        dbTotal = 0
                        cds = New DifferenceSetters()
                        For j As Integer = startCol To Me.Cols.Count - 1
                            ' Which columns match depends on what CellMeasure reports for the
                            ' inserted diff row. Columns with no measure there are not formatted
                            ' by this pass.
                            Dim ms As PivotMeasure = CType(Me.CellMeasure(drRow.Index, j), PivotMeasure)
                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                ' The default indexer returns the stored total. It is captured in
                                ' cd before the cell is overwritten with its text form.
                                Dim objTemp As Object = Me(drRow.Index, j)
                                Dim cd As New DifferenceSetter(drRow.Index, j)
                                If objTemp IsNot Nothing Then
                                    cd.CurrentValue2 = CDbl(objTemp)
                                    Me.SetData(drRow.Index, j, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                End If
                                cds.Add(cd)
                            End If
                        Next

                        ' For example, two same-measure totals of 200 and 250 leave "200.00" and
                        ' then 250/200*100-100 = 25.00%.
                        If cds.Count > 1 Then
                            For t As Integer = 1 To cds.Count - 1
                                Dim c1 As DifferenceSetter = cds(t - 1)
                                Dim c2 As DifferenceSetter = cds(t)
                                Dim dbPercent As Double = Double.NaN
                                If c1.CurrentValue2 <> 0 Then
                                    If c2.CurrentValue2 <> 0 Then
                                        dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                    Else
                                        dbPercent = -100
                                    End If
                                End If

                                If dbPercent.Equals(Double.NaN) Then
                                    Me.SetData(c2.Row, c2.Col, "")
                                Else
                                    Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceAfterRows Then
                    'Show Difference Row after the data
                    Dim dataStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.DifferenceAfterRows), CellStyle)
                    ' This matches the before-rows branch, except that the diff row is appended at
                    ' the bottom.
                    Dim headerStyle As CellStyle = CType(Me.GetTableStyle(PivotTableStyles.RowHeader), CellStyle)
                    ' Rows.Add places the row at the old Rows.Count. No data or header row moves,
                    ' which is why this branch shifts no row ranges before adding its own.
                    Dim drRow As Row = Me.Rows.Add()
                    Dim calcRow As New CalculatedRowCol(drRow.Index, PivotShowMode.ShowDifferenceAfterRows)

                    For k As Integer = Me.HeaderStartColumn To startCol - 1
                        Me.SetData(drRow.Index, k, " (Diff)")
                        Me.SetCellStyle(drRow.Index, k, headerStyle)
                    Next

                    ' When the row header spans two or more columns, the new row gets a range
                    ' covering all of those columns.
                    If startCol - Me.HeaderStartColumn > 1 Then
                        Dim rngRowDiff As New PivotRange(drRow.Index, drRow.Index, Me.HeaderStartColumn, startCol - 1)
                        rngRowDiff.RangeBaseText = " (Diff)"
                        Me.RowRanges.Add(rngRowDiff)
                        calcRow.Range = rngRowDiff
                    End If

                    ' Marking this row keeps the vertical scans below, which now reach the new
                    ' last row, from treating it as a data row.
                    Me.Rows(calcRow.Index).UserData = calcRow
                    Me.CalculatedRowCols.Add(calcRow)

                    Dim dbTotal As Double = 0
                    Dim cds As New DifferenceSetters()

                    ' Each ordinary column is summed down its data rows. Each cell after the first
                    ' becomes its percent change from the cell above, and the sum lands in the
                    ' appended row.
                    For j As Integer = startCol To Me.Cols.Count - 1
                        If Me.Cols(j).UserData Is Nothing Then
                            dbTotal = 0
                            cds = New DifferenceSetters()
                            For i As Integer = startRow To Me.Rows.Count - 1
                                If Me.Rows(i).UserData Is Nothing Then
                                    Dim objTemp As Object = Me.GetData(i, j)
                                    Dim cd As New DifferenceSetter(i, j)
                                    If objTemp IsNot Nothing Then
                                        'Record Values
                                        If CDbl(objTemp) <> 0 Then
                                            dbTotal += CDbl(objTemp)
                                        End If
                                        cd.CurrentValue2 = CDbl(objTemp)
                                    End If
                                    cds.Add(cd)
                                End If
                            Next

                            ' For example, 10, 0, 5 down a column give 10, then -100.00% for the
                            ' zero, then a blank for 5, because its previous value is zero.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If

                            ' Calculated columns are skipped here, so the appended row gets totals
                            ' and the data style only under ordinary columns.
                            Me.SetData(drRow.Index, j, dbTotal)
                            Me.SetCellStyle(drRow.Index, j, dataStyle)
                        End If
                    Next

                    ' Per measure, the totals in the appended row are formatted. Each one after
                    ' the first becomes its percent change from the previous total of the same
                    ' measure along the row.
                    For Each pm As PivotMeasure In Me.PivotMeasures
                        dbTotal = 0
                        cds = New DifferenceSetters()
                        For j As Integer = startCol To Me.Cols.Count - 1
                            Dim ms As PivotMeasure = CType(Me.CellMeasure(drRow.Index, j), PivotMeasure)
                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                Dim objTemp As Object = Me(drRow.Index, j)
                                Dim cd As New DifferenceSetter(drRow.Index, j)
                                If objTemp IsNot Nothing Then
                                    cd.CurrentValue2 = CDbl(objTemp)
                                    Me.SetData(drRow.Index, j, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                End If
                                cds.Add(cd)
                            End If
                        Next

                        ' For example, totals 80 and 60 for one measure give "80.00" and then
                        ' 60/80*100-100 = -25.00%.
                        If cds.Count > 1 Then
                            For t As Integer = 1 To cds.Count - 1
                                Dim c1 As DifferenceSetter = cds(t - 1)
                                Dim c2 As DifferenceSetter = cds(t)
                                Dim dbPercent As Double = Double.NaN
                                If c1.CurrentValue2 <> 0 Then
                                    If c2.CurrentValue2 <> 0 Then
                                        dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                    Else
                                        dbPercent = -100
                                    End If
                                End If

                                If dbPercent.Equals(Double.NaN) Then
                                    Me.SetData(c2.Row, c2.Col, "")
                                Else
                                    Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                End If
                            Next
                        End If
                    Next

                End If

            ' With the Rows axis, each flagged measure gets its own diff row. Cells are filtered
            ' by measure as the code walks down each column, and the header style is copied from
            ' the row above instead of taken from the table styles.
            Case PivotAxisIndex.Rows

                ' Plain ShowDifference is treated here like the after-rows layout, with one
                ' appended row per measure whose ShowDifference flag is set.
                If MyMode = PivotShowMode.ShowDifference OrElse MyMode = PivotShowMode.ShowDifferenceAfterRows Then
                    'Show Difference Rows after the data
                    For Each pm As PivotMeasure In Me.PivotMeasures
                        If pm.ShowDifference Then
                            ' Each appended row lands below the previous measure's diff row, so
                            ' the diff rows follow PivotMeasures order.
                            Dim drRow As Row = Me.Rows.Add()
                            Dim calcRow As New CalculatedRowCol(drRow.Index, PivotShowMode.ShowDifferenceAfterRows)

                            For k As Integer = Me.HeaderStartColumn To startCol - 1
                                Me.SetData(drRow.Index, k, pm.GetFullText() & " (Diff)")
                                ' The header style is copied from the row directly above. For the
                                ' first measure that is the last data row, and for later measures
                                ' it is the previous diff row.
                                Me.SetCellStyle(drRow.Index, k, Me.GetCellStyle(drRow.Index - 1, k))
                            Next

                            ' The range covers all row-header columns of the new row when the
                            ' header is two or more columns wide.
                            If startCol - Me.HeaderStartColumn > 1 Then
                                Dim rngRowDiff As New PivotRange(drRow.Index, drRow.Index, Me.HeaderStartColumn, startCol - 1)
                                rngRowDiff.RangeBaseText = pm.GetFullText() & " (Diff)"
                                Me.RowRanges.Add(rngRowDiff)
                                calcRow.Range = rngRowDiff
                            End If

                            ' Marking this row keeps later measures' scans from counting it, since
                            ' their vertical loops reach it.
                            Me.Rows(calcRow.Index).UserData = calcRow
                            Me.CalculatedRowCols.Add(calcRow)

                            Dim dbTotal As Double = 0
                            Dim cds As New DifferenceSetters()

                            ' Calculated columns only get DataSumStyle in the diff row. Each other
                            ' column gets the sum of pm's cells down the data rows.
                            For j As Integer = startCol To Me.Cols.Count - 1
                                If Me.Cols(j).UserData IsNot Nothing Then
                                    Me.SetCellStyle(drRow.Index, j, Me.Styles("DataSumStyle"))
                                Else
                                    dbTotal = 0
                                    cds = New DifferenceSetters()
                                    ' Only data rows whose cell in column j reports measure pm are
                                    ' collected, top to bottom.
                                    For i As Integer = startRow To Me.Rows.Count - 1
                                        If Me.Rows(i).UserData Is Nothing Then
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                                Dim objTemp As Object = Me.GetData(i, j)
                                                Dim cd As New DifferenceSetter(i, j)
                                                If objTemp IsNot Nothing Then
                                                    'Record Values
                                                    If CDbl(objTemp) <> 0 Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                    cd.CurrentValue2 = CDbl(objTemp)
                                                End If
                                                cds.Add(cd)
                                            End If
                                        End If
                                    Next

                                    ' For example, rows holding 80 and 100 for pm in one column
                                    ' keep 80 and show 100/80*100-100 = 25.00%, while the diff row
                                    ' receives 180.
                                    If cds.Count > 1 Then
                                        For t As Integer = 1 To cds.Count - 1
                                            Dim c1 As DifferenceSetter = cds(t - 1)
                                            Dim c2 As DifferenceSetter = cds(t)
                                            Dim dbPercent As Double = Double.NaN
                                            If c1.CurrentValue2 <> 0 Then
                                                If c2.CurrentValue2 <> 0 Then
                                                    dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                                Else
                                                    dbPercent = -100
                                                End If
                                            End If

                                            If dbPercent.Equals(Double.NaN) Then
                                                Me.SetData(c2.Row, c2.Col, "")
                                            Else
                                                Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                            End If
                                        Next
                                    End If

                                    ' The raw sum is written first. The pass below formats it and
                                    ' compares it with its neighbour on the left.
                                    Me.SetData(drRow.Index, j, dbTotal)
                                    Me.SetCellStyle(drRow.Index, j, Me.Styles("DataSumStyle"))
                                End If
                            Next

                            ' The second pass goes across the diff row over ordinary columns only.
                            ' It formats each total and then replaces every total after the first
                            ' with its percent change from the total to its left.
                            dbTotal = 0
                            cds = New DifferenceSetters()
                            For j As Integer = startCol To Me.Cols.Count - 1
                                If Me.Cols(j).UserData Is Nothing Then
                                    Dim objTemp As Object = Me(drRow.Index, j)
                                    Dim cd As New DifferenceSetter(drRow.Index, j)
                                    If objTemp IsNot Nothing Then
                                        cd.CurrentValue2 = CDbl(objTemp)
                                        Me.SetData(drRow.Index, j, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                    cds.Add(cd)
                                End If
                            Next

                            ' For example, totals 180 and 135 leave "180.00" and then
                            ' 135/180*100-100 = -25.00%.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceBeforeRows Then
                    'Show Difference Rows before the data
                    Dim engused As Integer = -1

                    ' Same two passes as the after-rows branch, with the diff rows stacked at the
                    ' top of the data block.
                    For Each pm As PivotMeasure In Me.PivotMeasures
                        If pm.ShowDifference Then
                            ' engused starts at -1, so the k-th flagged measure's row goes to
                            ' startRow plus k (counting from zero). The diff rows stay in measure
                            ' order ahead of the data.
                            engused = engused + 1
                            ' Insert pushes the data rows down. startRow is unchanged, so the
                            ' vertical scans start on the diff rows and step over them through
                            ' UserData.
                            Dim drRow As Row = Me.Rows.Insert(startRow + engused)
                            Dim calcRow As New CalculatedRowCol(drRow.Index, PivotShowMode.ShowDifferenceBeforeRows)

                            For k As Integer = Me.HeaderStartColumn To startCol - 1
                                Me.SetData(drRow.Index, k, pm.GetFullText() & " (Diff)")
                                ' For the first diff row, the row above is the last header row at
                                ' startRow - 1. Each later diff row copies from the previous diff
                                ' row.
                                Me.SetCellStyle(drRow.Index, k, Me.GetCellStyle(drRow.Index - 1, k))
                            Next

                            If startCol - Me.HeaderStartColumn > 1 Then
                                If Me.RowRanges.Count > 0 Then
                                    ' Row ranges found for the insert position are moved one row
                                    ' down, matching the rows the insertion pushed. This happens
                                    ' before the diff row's own range is added.
                                    Dim rngs As PivotRanges = CType(Me.RowRanges.CheckRowValueAxis(drRow.Index), PivotRanges)
                                    If rngs.Count > 0 Then
                                        For Each rng As PivotRange In rngs
                                            rng.Row1 += 1
                                            rng.Row2 += 1
                                        Next
                                    End If
                                End If

                                Dim rngRowDiff As New PivotRange(drRow.Index, drRow.Index, Me.HeaderStartColumn, startCol - 1)
                                rngRowDiff.RangeBaseText = pm.GetFullText() & " (Diff)"
                                Me.RowRanges.Add(rngRowDiff)
                                calcRow.Range = rngRowDiff
                            End If

                            ' The mark is set before the vertical scan, which starts at startRow
                            ' where this row now sits.
                            Me.Rows(calcRow.Index).UserData = calcRow
                            Me.CalculatedRowCols.Add(calcRow)

                            Dim dbTotal As Double = 0
                            Dim cds As New DifferenceSetters()

                            ' For each ordinary column, pm's cells are summed down the data rows,
                            ' which now sit below the diff rows. Each cell after the first becomes
                            ' its percent change from the previous pm cell in that column.
                            For j As Integer = startCol To Me.Cols.Count - 1
                                If Me.Cols(j).UserData IsNot Nothing Then
                                    Me.SetCellStyle(drRow.Index, j, Me.Styles("DataSumStyle"))
                                Else
                                    dbTotal = 0
                                    cds = New DifferenceSetters()
                                    For i As Integer = startRow To Me.Rows.Count - 1
                                        If Me.Rows(i).UserData Is Nothing Then
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            If ms IsNot Nothing AndAlso String.Equals(pm.UniqueName, ms.UniqueName) Then
                                                Dim objTemp As Object = Me.GetData(i, j)
                                                Dim cd As New DifferenceSetter(i, j)
                                                If objTemp IsNot Nothing Then
                                                    'Record Values
                                                    If CDbl(objTemp) <> 0 Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                    cd.CurrentValue2 = CDbl(objTemp)
                                                End If
                                                cds.Add(cd)
                                            End If
                                        End If
                                    Next

                                    ' The comparisons use the values saved in cds, so overwriting
                                    ' a cell never affects the next pair.
                                    If cds.Count > 1 Then
                                        For t As Integer = 1 To cds.Count - 1
                                            Dim c1 As DifferenceSetter = cds(t - 1)
                                            Dim c2 As DifferenceSetter = cds(t)
                                            Dim dbPercent As Double = Double.NaN
                                            If c1.CurrentValue2 <> 0 Then
                                                If c2.CurrentValue2 <> 0 Then
                                                    dbPercent = CDbl(c2.CurrentValue2) / CDbl(c1.CurrentValue2) * 100 - 100
                                                Else
                                                    dbPercent = -100
                                                End If
                                            End If

                                            If dbPercent.Equals(Double.NaN) Then
                                                Me.SetData(c2.Row, c2.Col, "")
                                            Else
                                                Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                            End If
                                        Next
                                    End If

                                    ' The sum for column j goes into this measure's diff row,
                                    ' styled like the calculated columns.
                                    Me.SetData(drRow.Index, j, dbTotal)
                                    Me.SetCellStyle(drRow.Index, j, Me.Styles("DataSumStyle"))
                                End If
                            Next

                            ' The second pass across this diff row formats the totals and replaces
                            ' each one after the first with its percent change from the total to
                            ' its left.
                            dbTotal = 0
                            cds = New DifferenceSetters()
                            For j As Integer = startCol To Me.Cols.Count - 1
                                If Me.Cols(j).UserData Is Nothing Then
                                    Dim objTemp As Object = Me(drRow.Index, j)
                                    Dim cd As New DifferenceSetter(drRow.Index, j)
                                    If objTemp IsNot Nothing Then
                                        cd.CurrentValue2 = CDbl(objTemp)
                                        Me.SetData(drRow.Index, j, FormatNumber(CDbl(objTemp), 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                    cds.Add(cd)
                                End If
                            Next

                            ' For example, 50 then 0 gives "50.00" and then -100.00%. A further 20
                            ' after that is blanked, because its previous value is zero.
                            If cds.Count > 1 Then
                                For t As Integer = 1 To cds.Count - 1
                                    Dim c1 As DifferenceSetter = cds(t - 1)
                                    Dim c2 As DifferenceSetter = cds(t)
                                    Dim dbPercent As Double = Double.NaN
                                    If c1.CurrentValue2 <> 0 Then
                                        If c2.CurrentValue2 <> 0 Then
                                            dbPercent = c2.CurrentValue2 / c1.CurrentValue2 * 100 - 100
                                        Else
                                            dbPercent = -100
                                        End If
                                    End If

                                    If dbPercent.Equals(Double.NaN) Then
                                        Me.SetData(c2.Row, c2.Col, "")
                                    Else
                                        Me.SetData(c2.Row, c2.Col, FormatNumber(dbPercent, 2, TriState.True, TriState.False, TriState.True) & "%")
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceBeforeColumns Then
                    'Show Percent Of Total before the data
                    Dim colDiff As Column = Me.Cols.Insert(startCol)
                    ' A single column is inserted at the front of the data block. The mode stored
                    ' in its UserData is what the scan below looks for.
                    Dim calcCol As New CalculatedRowCol(colDiff.Index, PivotShowMode.ShowDifferenceBeforeColumns)

                    For k As Integer = Me.HeaderStartRow To startRow - 1
                        Me.SetData(k, colDiff.Index, " (Diff)")
                        ' Each header cell copies the style of the cell to its left, which is the
                        ' last row-header column.
                        Me.SetCellStyle(k, colDiff.Index, Me.GetCellStyle(k, colDiff.Index - 1))
                    Next

                    If startRow - Me.HeaderStartRow > 1 Then
                        If Me.ColumnRanges.Count > 0 Then
                            ' Ranges found for the insert position are moved one column right,
                            ' following the columns pushed over by the insert. The new range is
                            ' added afterwards.
                            Dim rngs As PivotRanges = CType(Me.ColumnRanges.CheckColumnValueAxis(colDiff.Index), PivotRanges)
                            If rngs.Count > 0 Then
                                For Each rng As PivotRange In rngs
                                    rng.Col1 += 1
                                    rng.Col2 += 1
                                Next
                            End If
                        End If

                        Dim rngColDiff As New PivotRange(Me.HeaderStartRow, startRow - 1, colDiff.Index, colDiff.Index)
                        rngColDiff.RangeBaseText = " (Diff)"
                        Me.ColumnRanges.Add(rngColDiff)
                        calcCol.Range = rngColDiff
                    End If

                    Me.Cols(calcCol.Index).UserData = calcCol
                    Me.CalculatedRowCols.Add(calcCol)

                    Dim dbTotal As Double = 0

                    ' The scan covers every column whose UserData is exactly a CalculatedRowCol,
                    ' since GetType Is does not match derived types, and whose mode is
                    ' ShowDifferenceBeforeColumns. The new column qualifies, and each such column
                    ' triggers the full rewrite below.
                    For j As Integer = colDiff.Index To Me.Cols.Count - 1
                        If Me.Cols(j).UserData IsNot Nothing AndAlso Me.Cols(j).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim calc As CalculatedRowCol = CType(Me.Cols(j).UserData, CalculatedRowCol)
                            If calc.ShowMode = PivotShowMode.ShowDifferenceBeforeColumns Then

                                ' Only data rows that report a measure in column j are rewritten.
                                ' Every row of column j still receives DataSumStyle at the end of
                                ' the loop.
                                For i As Integer = startRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                        If ms IsNot Nothing Then
                                            dbTotal = 0
                                            ' The row total sums every ordinary column from the
                                            ' new column rightward, counting empty cells as
                                            ' nothing, and is stored in the new column.
                                            For k As Integer = colDiff.Index To Me.Cols.Count - 1
                                                If Me.Cols(k).UserData Is Nothing Then
                                                    Dim objTemp As Object = Me.GetData(i, k)
                                                    If objTemp IsNot Nothing Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                End If
                                            Next

                                            Me.SetData(i, colDiff.Index, dbTotal)

                                            ' When the row total is not zero, each ordinary cell
                                            ' becomes its share of that total. For example, 30 and
                                            ' 70 give a total of 100 and become 30.00% and 70.00%,
                                            ' while empty or zero cells show "0.00%". A zero total
                                            ' leaves the row's cells as raw values.
                                            If dbTotal <> 0 Then
                                                For k As Integer = colDiff.Index To Me.Cols.Count - 1
                                                    If Me.Cols(k).UserData Is Nothing Then
                                                        Dim objValue As Object = Me.GetData(i, k)
                                                        If objValue IsNot Nothing AndAlso CDbl(objValue) <> 0 Then
                                                            Me.SetData(i, k, FormatNumber(100 * CDbl(objValue) / dbTotal, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                        Else
                                                            Me.SetData(i, k, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                    Me.SetCellStyle(i, j, Me.Styles("DataSumStyle"))
                                Next

                                ' Next, for each measure, the row totals in the new column are
                                ' summed over the rows whose measure at column j matches, and each
                                ' total is replaced by its share. For example, totals 100 and 300
                                ' become 25.00% and 75.00%.
                                For Each pm As PivotMeasure In Me.PivotMeasures
                                    dbTotal = 0
                                    For i As Integer = startRow To Me.Rows.Count - 1
                                        If Me.Rows(i).UserData Is Nothing Then
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            ' The measure is looked up at column j, the calculated
                                            ' column, so which rows belong to a measure depends on
                                            ' what CellMeasure reports there.
                                            If ms IsNot Nothing AndAlso String.Equals(ms.UniqueName, pm.UniqueName) Then
                                                Dim objTemp As Object = Me(i, colDiff.Index)
                                                If objTemp IsNot Nothing Then
                                                    dbTotal += CDbl(objTemp)
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' When a measure's totals add up to zero, its rows keep their
                                    ' raw totals and nothing is divided.
                                    If dbTotal <> 0 Then
                                        For i As Integer = startRow To Me.Rows.Count - 1
                                            If Me.Rows(i).UserData Is Nothing Then
                                                Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                                If ms IsNot Nothing AndAlso String.Equals(ms.UniqueName, pm.UniqueName) Then
                                                    Dim objValue As Object = Me(i, colDiff.Index)
                                                    If objValue IsNot Nothing AndAlso CDbl(objValue) <> 0 Then
                                                        Me.SetData(i, colDiff.Index, FormatNumber(100 * CDbl(objValue) / dbTotal, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                    Else
                                                        Me.SetData(i, colDiff.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowDifferenceAfterColumns Then
                    'Show Percent Of Total after the data
                    Dim colDiff As Column = Me.Cols.Add()
                    ' A single column is appended after the data, so no column index or header
                    ' range moves. Its stored mode is what the scan below looks for.
                    Dim calcCol As New CalculatedRowCol(colDiff.Index, PivotShowMode.ShowDifferenceAfterColumns)

                    For k As Integer = Me.HeaderStartRow To startRow - 1
                        Me.SetData(k, colDiff.Index, " (Diff)")
                        ' Each header cell copies the style of the cell to its left, which is the
                        ' last existing column.
                        Me.SetCellStyle(k, colDiff.Index, Me.GetCellStyle(k, colDiff.Index - 1))
                    Next

                    ' Only multi-row headers get a range. Because the column is appended, no
                    ' existing range needs shifting.
                    If startRow - Me.HeaderStartRow > 1 Then
                        Dim rngColDiff As New PivotRange(Me.HeaderStartRow, startRow - 1, colDiff.Index, colDiff.Index)
                        rngColDiff.RangeBaseText = " (Diff)"
                        Me.ColumnRanges.Add(rngColDiff)
                        calcCol.Range = rngColDiff
                    End If

                    Me.Cols(calcCol.Index).UserData = calcCol
                    Me.CalculatedRowCols.Add(calcCol)

                    Dim dbTotal As Double = 0

                    ' The scan starts at startCol and picks columns whose UserData is exactly a
                    ' CalculatedRowCol in the after-columns mode. The appended column is one of
                    ' them.
                    For j As Integer = startCol To Me.Cols.Count - 1
                        If Me.Cols(j).UserData IsNot Nothing AndAlso Me.Cols(j).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim calc As CalculatedRowCol = CType(Me.Cols(j).UserData, CalculatedRowCol)
                            If calc.ShowMode = PivotShowMode.ShowDifferenceAfterColumns Then

                                For i As Integer = startRow To Me.Rows.Count - 1
                                    If Me.Rows(i).UserData Is Nothing Then
                                        Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                        If ms IsNot Nothing Then
                                            dbTotal = 0
                                            ' The row total covers every ordinary column from
                                            ' startCol up to the column just before the appended
                                            ' one. For example, 20, 30 and 50 add up to 100.
                                            For k As Integer = startCol To colDiff.Index - 1
                                                If Me.Cols(k).UserData Is Nothing Then
                                                    Dim objTemp As Object = Me.GetData(i, k)
                                                    If objTemp IsNot Nothing Then
                                                        dbTotal += CDbl(objTemp)
                                                    End If
                                                End If
                                            Next

                                            Me.SetData(i, colDiff.Index, dbTotal)

                                            ' With the total of 100 from that example, the cells
                                            ' become 20.00%, 30.00% and 50.00%. A zero total
                                            ' leaves them as numbers.
                                            If dbTotal <> 0 Then
                                                For k As Integer = startCol To colDiff.Index - 1
                                                    If Me.Cols(k).UserData Is Nothing Then
                                                        Dim objValue As Object = Me.GetData(i, k)
                                                        If objValue IsNot Nothing AndAlso CDbl(objValue) <> 0 Then
                                                            Me.SetData(i, k, FormatNumber(100 * CDbl(objValue) / dbTotal, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                        Else
                                                            Me.SetData(i, k, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                    ' DataSumStyle is applied to column j in every row of the data
                                    ' block, including calculated rows.
                                    Me.SetCellStyle(i, j, Me.Styles("DataSumStyle"))
                                Next

                                ' The second stage works per measure: it sums the appended
                                ' column's row totals over the rows whose measure at column j
                                ' matches, then rewrites each total as its share of that sum.
                                For Each pm As PivotMeasure In Me.PivotMeasures
                                    dbTotal = 0
                                    For i As Integer = startRow To Me.Rows.Count - 1
                                        If Me.Rows(i).UserData Is Nothing Then
                                            Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                            If ms IsNot Nothing AndAlso String.Equals(ms.UniqueName, pm.UniqueName) Then
                                                Dim objTemp As Object = Me(i, colDiff.Index)
                                                If objTemp IsNot Nothing Then
                                                    dbTotal += CDbl(objTemp)
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' For example, totals 100 and 100 for one measure become
                                    ' 50.00% each. Rows whose total is zero or empty show "0.00%".
                                    If dbTotal <> 0 Then
                                        For i As Integer = startRow To Me.Rows.Count - 1
                                            If Me.Rows(i).UserData Is Nothing Then
                                                Dim ms As PivotMeasure = CType(Me.CellMeasure(i, j), PivotMeasure)
                                                If ms IsNot Nothing AndAlso String.Equals(ms.UniqueName, pm.UniqueName) Then
                                                    Dim objValue As Object = Me(i, colDiff.Index)
                                                    If objValue IsNot Nothing AndAlso CDbl(objValue) <> 0 Then
                                                        Me.SetData(i, colDiff.Index, FormatNumber(100 * CDbl(objValue) / dbTotal, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                    Else
                                                        Me.SetData(i, colDiff.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        End If
                    Next

                End If

        End Select

    End Sub
End Class
