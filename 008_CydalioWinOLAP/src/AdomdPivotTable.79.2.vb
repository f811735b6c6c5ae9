' Adds average rows or columns to the pivot grid, placing them first or last according to the
' requested show mode. The axis that holds the measures picks the layout: with measures in one
' axis, each visible measure gets its own averaged line on that axis, and the opposite axis gets a
' single shared "Avg" line. Each new row or column is tagged through its UserData with a
' CalculatedRowCol and recorded in CalculatedItems. That tag is what every averaging loop tests to
' leave calculated lines out of the sums. When the header area spans more than one cell, a
' PivotRange for the caption is added to RowRanges or ColumnRanges. Ranges that an insertion
' pushes along are moved by one cell. Values are formatted with the measure's FormatString, else
' its NumberFormat, else two decimals.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Pivot Average"
    ''' <summary>
    ''' Changes the grid in place and returns nothing. The header band is rows TopP to CalcTopP-1
    ''' and columns LeftP to CalcLeftP-1; data cells start at CalcTopP/CalcLeftP. A mode that does
    ''' not match any branch of the current measures axis leaves the grid unchanged.
    ''' </summary>
    Private Sub OnShowAverage(ByVal MyMode As PivotShowMode)
        ' With no records there is nothing to average, so no rows, columns or ranges are added.
        If Me.RecordCount <= 0 Then Exit Sub
        ' Both boundaries are read once, before anything is inserted. Later loops still start at
        ' these indexes after an insertion. They then meet the inserted average lines first, and
        ' those are skipped only because their UserData is set.
        Dim nDataRow As Integer = Me.CalcTopP
        Dim nDataCol As Integer = Me.CalcLeftP
        ' Per the branch comments, 1 means measures run down the rows, and -2, -1 and 0 mean
        ' measures run across the columns. Any other value falls through the Select and adds
        ' nothing.
        Select Case CInt(Me.MeasuresAxis)
            ' Here Average is handled exactly like AverageRowLast: one appended row per visible
            ' measure.
            Case 1
                'Measures are in the rows
                If MyMode = PivotShowMode.Average OrElse MyMode = PivotShowMode.AverageRowLast Then
                    'Append an average row for each measure
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageRowLast)
                    ' The header style is applied to the caption cells, and the average style to
                    ' the value cells, so the two parts of a new line look different.
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeader)
                    ' Measures are visited in collection order, so the appended average rows keep
                    ' that order. Invisible measures get no row.
                    For Each ds As PivotMeasure In Me.Measures
                        If ds.Visible Then
                            ' Rows.Add appends below everything, so no existing row index or range
                            ' moves. For this reason, unlike the insert branches, no ranges are
                            ' shifted here.
                            Dim xRow As Row = Me.Rows.Add()
                            ' The CalculatedRowCol carries the row index and the mode. Other
                            ' branches read the mode back to find lines of a given kind.
                            Dim xCalc As New CalculatedRowCol(xRow.Index, PivotShowMode.AverageRowLast)
                            ' Every row-header column gets the caption, so the text still shows if
                            ' the range below is not merged.
                            For mcol As Integer = Me.LeftP To nDataCol - 1
                                Me.SetData(xRow.Index, mcol, ds.Caption & " (Avg)")
                                Me.SetCellStyle(xRow.Index, mcol, headStyle)
                            Next
                            ' A caption range is only built when the row header is two or more
                            ' columns wide. With a single header column the one cell carries the
                            ' caption, and xCalc gets no Range.
                            If nDataCol - Me.LeftP > 1 Then
                                Dim range As New PivotRange(xRow.Index, xRow.Index, Me.LeftP, nDataCol - 1)
                                range.Caption = ds.Caption & " (Avg)"
                                Me.RowRanges.Add(range)
                                xCalc.Range = range
                            End If
                            ' Tagging the row's UserData must happen before the value loop. The
                            ' scan below starts at nDataRow and reaches this new row too, and only
                            ' the tag keeps its cells out of the sum.
                            Me.Rows(xCalc.Index).UserData = xCalc
                            ' CalculatedItems collects every average line created here, alongside
                            ' the UserData tag on the grid line itself.
                            Me.CalculatedItems.Add(xCalc)
                            ' The average is computed once per data column, reading down the whole
                            ' column.
                            For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                ' A column that already carries UserData is a calculated column.
                                ' Its cell in the new row only gets the average style and no
                                ' value.
                                If Me.Cols(mcol).UserData IsNot Nothing Then
                                    Me.SetCellStyle(xRow.Index, mcol, avgStyle)
                                Else
                                    ' The sum and count are reset for each column, so every cell
                                    ' holds the average of its own column only.
                                    Dim nCellAddSum As Double = 0
                                    Dim nCellCount As Integer = 0
                                    ' Every untagged row is scanned from the first data row to the
                                    ' end. Other measures' rows are interleaved here, so a cell
                                    ' only counts when GetMeasure reports the same UniqueName as
                                    ' the measure being averaged.
                                    For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                        If Me.Rows(mrow).UserData Is Nothing Then
                                            ' GetMeasure resolves which measure a data cell
                                            ' belongs to. A Nothing result means the cell is
                                            ' ignored completely, not even counted.
                                            Dim dti As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                            If dti IsNot Nothing AndAlso ds.UniqueName = dti.UniqueName Then
                                                Dim cellValue As Object = Me.GetData(mrow, mcol)
                                                ' Empty (Nothing) and zero cells add nothing to the
                                                ' sum but still raise the count. For example, values
                                                ' 10, Nothing and 20 give sum 30, count 3 and
                                                ' average 10, not 15.
                                                If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                    nCellAddSum += CDbl(cellValue)
                                                End If
                                                nCellCount += 1
                                            End If
                                        End If
                                    Next
                                    ' When nothing matched or the sum is zero, no division is done
                                    ' and a formatted zero is written instead. This covers the
                                    ' count 0 case, which would otherwise divide by zero.
                                    If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                        ' Formatting precedence is the measure's FormatString,
                                        ' then its NumberFormat, then a fixed two-decimal
                                        ' fallback. An empty string counts as not set.
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                        Else
                                            ' FormatNumber here means two decimals, a leading
                                            ' zero, no parentheses for negatives, and digit
                                            ' grouping. For example, 1234.5 becomes 1,234.50 under
                                            ' a culture that uses comma grouping.
                                            Me.SetData(xRow.Index, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    Else
                                        ' The zero case follows the same format precedence, so an
                                        ' average of zero looks like the measure's other values.
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(xRow.Index, mcol, Format(0, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(xRow.Index, mcol, Format(0, ds.NumberFormat))
                                        Else
                                            Me.SetData(xRow.Index, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' The average style is set last, after the value, for every
                                    ' non-calculated column.
                                    Me.SetCellStyle(xRow.Index, mcol, avgStyle)
                                End If
                            Next
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageRowFirst Then
                    'Insert an average row for each measure in front of the data
                    Dim nOffset As Integer = -1
                    ' In this branch each visible measure gets an average row inserted above the
                    ' data. nOffset starts at -1 so the first insert lands exactly at nDataRow.
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageRowFirst)
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeader)
                    For Each ds As PivotMeasure In Me.Measures
                        If ds.Visible Then
                            ' nOffset only advances for visible measures. With data starting at
                            ' row 3 and two visible measures, the averages go to rows 3 and 4, and
                            ' the old data starts at row 5.
                            nOffset += 1
                            ' Rows.Insert pushes the row at that index and everything below it
                            ' down by one. That is why the ranges are adjusted below.
                            Dim xRow As Row = Me.Rows.Insert(nDataRow + nOffset)
                            ' The CalculatedRowCol stores the index after the insert, which is the
                            ' index the row now holds.
                            Dim xCalc As New CalculatedRowCol(xRow.Index, PivotShowMode.AverageRowFirst)
                            ' The caption is written across all row-header columns of the inserted
                            ' row, styled as a row header.
                            For mcol As Integer = Me.LeftP To nDataCol - 1
                                Me.SetData(xRow.Index, mcol, ds.Caption & " (Avg)")
                                Me.SetCellStyle(xRow.Index, mcol, headStyle)
                            Next
                            If nDataCol - Me.LeftP > 1 Then
                                ' The ranges that RangesFromRow returns for the inserted row's
                                ' index sit on rows that just moved down, so their R1 and R2 move
                                ' by one too. This adjustment only runs when the header is wider
                                ' than one column.
                                If Me.RowRanges.Count > 0 Then
                                    Dim ranges As PivotRanges = Me.RowRanges.RangesFromRow(xRow.Index)
                                    If ranges.Count > 0 Then
                                        For Each xRange As PivotRange In ranges
                                            xRange.R1 += 1
                                            xRange.R2 += 1
                                        Next
                                    End If
                                End If
                                ' The new caption range is added after the shift, so it is not
                                ' itself moved and covers exactly the inserted row.
                                Dim range As New PivotRange(xRow.Index, xRow.Index, Me.LeftP, nDataCol - 1)
                                range.Caption = ds.Caption & " (Avg)"
                                Me.RowRanges.Add(range)
                                xCalc.Range = range
                            End If
                            ' The row is tagged before its values are computed. The scan below
                            ' begins at nDataRow, which is now this inserted row or an earlier
                            ' inserted average row.
                            Me.Rows(xCalc.Index).UserData = xCalc
                            Me.CalculatedItems.Add(xCalc)
                            ' Every data column is filled, except columns that are already
                            ' calculated, which only take the style.
                            For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                If Me.Cols(mcol).UserData IsNot Nothing Then
                                    Me.SetCellStyle(xRow.Index, mcol, avgStyle)
                                Else
                                    Dim nCellAddSum As Double = 0
                                    Dim nCellCount As Integer = 0
                                    ' The scan runs to the bottom of the grid and skips the tagged
                                    ' average rows at the top. It therefore covers all original
                                    ' data rows plus any later untagged rows.
                                    For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                        If Me.Rows(mrow).UserData Is Nothing Then
                                            Dim dti As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                            ' Only cells belonging to the same measure as this
                                            ' average row are counted, matched by UniqueName.
                                            If dti IsNot Nothing AndAlso ds.UniqueName = dti.UniqueName Then
                                                Dim cellValue As Object = Me.GetData(mrow, mcol)
                                                ' As in the appended case, blank and zero cells
                                                ' raise the count without adding to the sum. This
                                                ' lowers the average compared with skipping them.
                                                If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                    nCellAddSum += CDbl(cellValue)
                                                End If
                                                nCellCount += 1
                                            End If
                                        End If
                                    Next
                                    ' A zero count or zero sum writes a formatted zero instead of
                                    ' dividing.
                                    If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                        Else
                                            ' The two-decimal fallback matches the one used by the
                                            ' other branches, so averages look alike across all
                                            ' placements.
                                            Me.SetData(xRow.Index, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    Else
                                        ' The zero result uses the measure's own format when one
                                        ' is set.
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(xRow.Index, mcol, Format(0, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(xRow.Index, mcol, Format(0, ds.NumberFormat))
                                        Else
                                            Me.SetData(xRow.Index, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' The average style marks the value cells of the inserted row.
                                    Me.SetCellStyle(xRow.Index, mcol, avgStyle)
                                End If
                            Next
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageColumnFirst Then
                    'Insert one average column in front of the data
                    Dim xCol As Column = Me.Cols.Insert(nDataCol)
                    ' With measures in the rows, one shared "Avg" column is inserted at nDataCol.
                    ' Every data column moves one place to the right.
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageColumnFirst)
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColumnHeader)
                    ' The column index is taken after the insert, so it matches the position the
                    ' new column now holds.
                    Dim xCalc As New CalculatedRowCol(xCol.Index, PivotShowMode.AverageColumnFirst)
                    ' The caption goes into every column-header row of the new column.
                    For mrow As Integer = Me.TopP To nDataRow - 1
                        Me.SetData(mrow, xCol.Index, "Avg")
                        Me.SetCellStyle(mrow, xCol.Index, headStyle)
                    Next
                    ' A caption range is only built when the column header is two or more rows
                    ' tall.
                    If nDataRow - Me.TopP > 1 Then
                        ' Column ranges that RangesFromColumn returns for the new column's index
                        ' now sit one column further right, so C1 and C2 are advanced. This
                        ' happens before the new range is added.
                        If Me.ColumnRanges.Count > 0 Then
                            Dim ranges As PivotRanges = Me.ColumnRanges.RangesFromColumn(xCol.Index)
                            If ranges.Count > 0 Then
                                For Each xRange As PivotRange In ranges
                                    xRange.C1 += 1
                                    xRange.C2 += 1
                                Next
                            End If
                        End If
                        ' The new range spans the header rows of the inserted column only.
                        Dim range As New PivotRange(Me.TopP, nDataRow - 1, xCol.Index, xCol.Index)
                        range.Caption = "Avg"
                        Me.ColumnRanges.Add(range)
                        xCalc.Range = range
                    End If
                    ' The tag marks the column as calculated, so the row scans below leave it out
                    ' of their own sums.
                    Me.Cols(xCalc.Index).UserData = xCalc
                    Me.CalculatedItems.Add(xCalc)
                    ' Every column from the inserted one to the right edge is checked. Any column
                    ' whose CalculatedRowCol mode is AverageColumnFirst is filled, and that
                    ' includes the one just inserted.
                    For mcol As Integer = xCol.Index To Me.Cols.Count - 1
                        ' The exact type is checked before DirectCast because UserData may hold
                        ' other objects. A GetType comparison does not match subclasses.
                        If Me.Cols(mcol).UserData IsNot Nothing AndAlso Me.Cols(mcol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim xCalcCol As CalculatedRowCol = DirectCast(Me.Cols(mcol).UserData, CalculatedRowCol)
                            If xCalcCol.Mode = PivotShowMode.AverageColumnFirst Then
                                ' Each row from nDataRow down gets a value, unless it is tagged as
                                ' calculated.
                                For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                    If Me.Rows(mrow).UserData Is Nothing Then
                                        ' The measure found at this cell only drives formatting.
                                        ' If GetMeasure returns Nothing, the cell gets no value,
                                        ' but the style below is still applied.
                                        Dim ds As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                        If ds IsNot Nothing Then
                                            Dim nCellAddSum As Double = 0
                                            Dim nCellCount As Integer = 0
                                            ' In this layout each row holds a single measure, so
                                            ' no UniqueName match is needed. All untagged columns
                                            ' from the inserted column rightward are averaged.
                                            For ncol As Integer = xCol.Index To Me.Cols.Count - 1
                                                If Me.Cols(ncol).UserData Is Nothing Then
                                                    Dim cellValue As Object = Me.GetData(mrow, ncol)
                                                    ' Blank and zero cells count toward the divisor. For
                                                    ' example, row values 4, 0 and 8 give 12 / 3 = 4.
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        nCellAddSum += CDbl(cellValue)
                                                    End If
                                                    nCellCount += 1
                                                End If
                                            Next
                                            ' Zero count or zero sum writes a formatted zero
                                            ' instead of dividing.
                                            If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(mrow, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(mrow, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                                Else
                                                    Me.SetData(mrow, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                ' The zero result follows the same FormatString,
                                                ' NumberFormat, two-decimal order.
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(mrow, mcol, Format(0, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(mrow, mcol, Format(0, ds.NumberFormat))
                                                Else
                                                    Me.SetData(mrow, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The style is set outside the tag and measure checks, so
                                    ' calculated rows and cells without a measure also get the
                                    ' average style in this column.
                                    Me.SetCellStyle(mrow, mcol, avgStyle)
                                Next
                            End If
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageColumnLast Then
                    'Append one average column after the data
                    Dim xCol As Column = Me.Cols.Add()
                    ' One shared "Avg" column is appended at the right edge. Because it is added
                    ' last, no existing column index or range moves.
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageColumnLast)
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColumnHeader)
                    ' The index of the appended column becomes the CalculatedRowCol's index.
                    Dim xCalc As New CalculatedRowCol(xCol.Index, PivotShowMode.AverageColumnLast)
                    ' The caption fills each column-header row of the new column.
                    For mrow As Integer = Me.TopP To nDataRow - 1
                        Me.SetData(mrow, xCol.Index, "Avg")
                        Me.SetCellStyle(mrow, xCol.Index, headStyle)
                    Next
                    ' A caption range is only created for a header with two or more rows. No
                    ' shifting is needed for an appended column.
                    If nDataRow - Me.TopP > 1 Then
                        Dim range As New PivotRange(Me.TopP, nDataRow - 1, xCol.Index, xCol.Index)
                        range.Caption = "Avg"
                        Me.ColumnRanges.Add(range)
                        xCalc.Range = range
                    End If
                    ' The new column is tagged before the scan, so its own cells are never
                    ' included in a row's average.
                    Me.Cols(xCalc.Index).UserData = xCalc
                    Me.CalculatedItems.Add(xCalc)
                    ' The scan starts at the first data column and fills every column whose mode
                    ' is AverageColumnLast.
                    For mcol As Integer = nDataCol To Me.Cols.Count - 1
                        ' Only CalculatedRowCol tags are considered here. Other UserData objects
                        ' and untagged columns are passed over.
                        If Me.Cols(mcol).UserData IsNot Nothing AndAlso Me.Cols(mcol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim xCalcCol As CalculatedRowCol = DirectCast(Me.Cols(mcol).UserData, CalculatedRowCol)
                            If xCalcCol.Mode = PivotShowMode.AverageColumnLast Then
                                ' Rows tagged as calculated get the style but no value.
                                For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                    If Me.Rows(mrow).UserData Is Nothing Then
                                        ' The measure at this cell supplies the format. A cell
                                        ' with no measure stays empty.
                                        Dim ds As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                        If ds IsNot Nothing Then
                                            Dim nCellAddSum As Double = 0
                                            Dim nCellCount As Integer = 0
                                            ' The columns from nDataCol up to and including the
                                            ' new column are averaged; the new column skips itself
                                            ' through its tag. For example, data columns holding
                                            ' 3, 0 and 9 give 12 / 3 = 4.
                                            For ncol As Integer = nDataCol To xCol.Index
                                                If Me.Cols(ncol).UserData Is Nothing Then
                                                    Dim cellValue As Object = Me.GetData(mrow, ncol)
                                                    ' A zero value is counted but not summed, the same
                                                    ' convention as in every other branch.
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        nCellAddSum += CDbl(cellValue)
                                                    End If
                                                    nCellCount += 1
                                                End If
                                            Next
                                            ' A zero sum is written as a formatted zero, which
                                            ' gives the same displayed result as dividing it.
                                            If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(mrow, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(mrow, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                                Else
                                                    Me.SetData(mrow, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                ' The measure's own format also applies to the zero
                                                ' result.
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(mrow, mcol, Format(0, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(mrow, mcol, Format(0, ds.NumberFormat))
                                                Else
                                                    Me.SetData(mrow, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Every row from the first data row gets the average style in
                                    ' this column, whether or not a value was written.
                                    Me.SetCellStyle(mrow, mcol, avgStyle)
                                Next
                            End If
                        End If
                    Next
                End If
            ' When measures run across the columns, each measure gets its own average column. The
            ' rows share a single "Avg" row.
            Case -2, -1, 0
                'Measures are in the columns
                If MyMode = PivotShowMode.Average OrElse MyMode = PivotShowMode.AverageColumnLast Then
                    'Append an average column for each measure
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageColumnLast)
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColumnHeader)
                    For Each ds As PivotMeasure In Me.Measures
                        ' Measures whose Total is zero are skipped along with invisible ones, so
                        ' they get no average column.
                        If ds.Visible AndAlso ds.Total <> 0 Then
                            ' Appending keeps every existing column index and ColumnRange valid.
                            Dim xCol As Column = Me.Cols.Add()
                            Dim xCalc As New CalculatedRowCol(xCol.Index, PivotShowMode.AverageColumnLast)
                            ' The measure caption with " (Avg)" fills every column-header row of
                            ' the new column.
                            For mrow As Integer = Me.TopP To nDataRow - 1
                                Me.SetData(mrow, xCol.Index, ds.Caption & " (Avg)")
                                Me.SetCellStyle(mrow, xCol.Index, headStyle)
                            Next
                            ' A caption range is only built when the column header has more than
                            ' one row.
                            If nDataRow - Me.TopP > 1 Then
                                Dim range As New PivotRange(Me.TopP, nDataRow - 1, xCol.Index, xCol.Index)
                                range.Caption = ds.Caption & " (Avg)"
                                Me.ColumnRanges.Add(range)
                                xCalc.Range = range
                            End If
                            ' Tagging the column keeps it out of the row sums computed just below,
                            ' and out of later ones.
                            Me.Cols(xCalc.Index).UserData = xCalc
                            Me.CalculatedItems.Add(xCalc)
                            ' Each row from the first data row down is processed. Calculated rows
                            ' only get the style.
                            For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                If Me.Rows(mrow).UserData IsNot Nothing Then
                                    Me.SetCellStyle(mrow, xCol.Index, avgStyle)
                                Else
                                    Dim nCellAddSum As Double = 0
                                    Dim nCellCount As Integer = 0
                                    ' The measures sit side by side in the columns here, so only
                                    ' columns whose cell measure matches this measure's UniqueName
                                    ' are counted.
                                    For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                        If Me.Cols(mcol).UserData Is Nothing Then
                                            Dim dti As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                            If dti IsNot Nothing AndAlso ds.UniqueName = dti.UniqueName Then
                                                Dim cellValue As Object = Me.GetData(mrow, mcol)
                                                ' Blank or zero cells raise the count but not the
                                                ' sum. For example, 6, Nothing and 0 give 6 / 3 = 2.
                                                If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                    nCellAddSum += CDbl(cellValue)
                                                End If
                                                nCellCount += 1
                                            End If
                                        End If
                                    Next
                                    ' Zero count or zero sum produces a formatted zero rather than
                                    ' a division.
                                    If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(mrow, xCol.Index, Format(nCellAddSum / nCellCount, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(mrow, xCol.Index, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                        Else
                                            Me.SetData(mrow, xCol.Index, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    Else
                                        ' The zero result is formatted in the same order:
                                        ' FormatString, NumberFormat, then two decimals.
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(mrow, xCol.Index, Format(0, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(mrow, xCol.Index, Format(0, ds.NumberFormat))
                                        Else
                                            Me.SetData(mrow, xCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' The style is applied after the value for each non-calculated
                                    ' row.
                                    Me.SetCellStyle(mrow, xCol.Index, avgStyle)
                                End If
                            Next
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageColumnFirst Then
                    'Insert an average column for each measure in front of the data
                    Dim nOffset As Integer = -1
                    ' Average columns are inserted at the front, one per qualifying measure.
                    ' nOffset starts at -1 so the first goes at nDataCol and later ones follow in
                    ' measure order.
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageColumnFirst)
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColumnHeader)
                    For Each ds As PivotMeasure In Me.Measures
                        ' The same visibility and non-zero Total filter as the appended case
                        ' decides which measures get a column. nOffset only advances for those.
                        If ds.Visible AndAlso ds.Total <> 0 Then
                            nOffset += 1
                            ' Each insert pushes the existing data columns one further right. The
                            ' earlier average columns stay in front of this one.
                            Dim xCol As Column = Me.Cols.Insert(nDataCol + nOffset)
                            ' The CalculatedRowCol index is computed the same way as the insert
                            ' position, nDataCol + nOffset, so it matches the new column.
                            Dim xCalc As New CalculatedRowCol(nDataCol + nOffset, PivotShowMode.AverageColumnFirst)
                            For mrow As Integer = Me.TopP To nDataRow - 1
                                ' The caption goes into every column-header row of the inserted
                                ' column.
                                Me.SetData(mrow, xCol.Index, ds.Caption & " (Avg)")
                                Me.SetCellStyle(mrow, xCol.Index, headStyle)
                            Next
                            If nDataRow - Me.TopP > 1 Then
                                If Me.ColumnRanges.Count > 0 Then
                                    ' Ranges that RangesFromColumn returns for this index have
                                    ' moved one column right, so C1 and C2 are advanced before the
                                    ' new range is added.
                                    Dim ranges As PivotRanges = Me.ColumnRanges.RangesFromColumn(xCol.Index)
                                    If ranges.Count > 0 Then
                                        For Each xRange As PivotRange In ranges
                                            xRange.C1 += 1
                                            xRange.C2 += 1
                                        Next
                                    End If
                                End If
                                ' The caption range covers only the header rows of the inserted
                                ' column.
                                Dim range As New PivotRange(Me.TopP, nDataRow - 1, xCol.Index, xCol.Index)
                                range.Caption = ds.Caption & " (Avg)"
                                Me.ColumnRanges.Add(range)
                                xCalc.Range = range
                            End If
                            ' The tag makes the column count as calculated, so the averaging loop
                            ' below and later calls skip it.
                            Me.Cols(xCalc.Index).UserData = xCalc
                            Me.CalculatedItems.Add(xCalc)
                            ' Each data row is filled unless it is tagged, in which case it only
                            ' takes the style.
                            For mrow As Integer = nDataRow To Me.Rows.Count - 1
                                If Me.Rows(mrow).UserData IsNot Nothing Then
                                    Me.SetCellStyle(mrow, xCol.Index, avgStyle)
                                Else
                                    Dim nCellAddSum As Double = 0
                                    Dim nCellCount As Integer = 0
                                    ' The loop starts at nDataCol, which now points at the
                                    ' inserted average columns. They are skipped by their tags,
                                    ' and the scan continues across all data columns.
                                    For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                        If Me.Cols(mcol).UserData Is Nothing Then
                                            Dim dti As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                            ' Only cells of the same measure, matched by
                                            ' UniqueName, enter this column's average.
                                            If dti IsNot Nothing AndAlso ds.UniqueName = dti.UniqueName Then
                                                Dim cellValue As Object = Me.GetData(mrow, mcol)
                                                ' Zero and blank cells are counted in the divisor
                                                ' but add nothing to the sum.
                                                If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                    nCellAddSum += CDbl(cellValue)
                                                End If
                                                nCellCount += 1
                                            End If
                                        End If
                                    Next
                                    ' A zero count or zero sum gives a formatted zero.
                                    If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(mrow, xCol.Index, Format(nCellAddSum / nCellCount, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(mrow, xCol.Index, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                        Else
                                            Me.SetData(mrow, xCol.Index, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    Else
                                        ' The measure's format is applied to the zero as well.
                                        If Not String.IsNullOrEmpty(ds.FormatString) Then
                                            Me.SetData(mrow, xCol.Index, Format(0, ds.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                            Me.SetData(mrow, xCol.Index, Format(0, ds.NumberFormat))
                                        Else
                                            Me.SetData(mrow, xCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' Each non-calculated row's cell gets the average style.
                                    Me.SetCellStyle(mrow, xCol.Index, avgStyle)
                                End If
                            Next
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageRowFirst Then
                    'Insert one average row in front of the data
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageRowFirst)
                    ' A single "Avg" row is inserted at the first data row, moving every data row
                    ' down by one.
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeader)
                    Dim xRow As Row = Me.Rows.Insert(nDataRow)
                    ' The row index after the insert is stored with the AverageRowFirst mode.
                    Dim xCalc As New CalculatedRowCol(xRow.Index, PivotShowMode.AverageRowFirst)
                    ' The caption fills each row-header column of the inserted row.
                    For mcol As Integer = Me.LeftP To nDataCol - 1
                        Me.SetData(xRow.Index, mcol, "Avg")
                        Me.SetCellStyle(xRow.Index, mcol, headStyle)
                    Next
                    If nDataCol - Me.LeftP > 1 Then
                        If Me.RowRanges.Count > 0 Then
                            ' Row ranges that RangesFromRow returns for the inserted index have
                            ' moved down, so R1 and R2 are advanced before the new range is added.
                            Dim ranges As PivotRanges = Me.RowRanges.RangesFromRow(xRow.Index)
                            If ranges.Count > 0 Then
                                For Each xRange As PivotRange In ranges
                                    xRange.R1 += 1
                                    xRange.R2 += 1
                                Next
                            End If
                        End If
                        ' The new caption range spans the row-header columns of the inserted row.
                        Dim range As New PivotRange(xRow.Index, xRow.Index, Me.LeftP, nDataCol - 1)
                        range.Caption = "Avg"
                        Me.RowRanges.Add(range)
                        xCalc.Range = range
                    End If
                    ' Tagging the row keeps its own cells out of the column sums below.
                    Me.Rows(xCalc.Index).UserData = xCalc
                    Me.CalculatedItems.Add(xCalc)
                    ' Every row from the inserted one down is checked, and any row whose
                    ' CalculatedRowCol mode is AverageRowFirst is processed.
                    For mrow As Integer = xRow.Index To Me.Rows.Count - 1
                        If Me.Rows(mrow).UserData IsNot Nothing AndAlso Me.Rows(mrow).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim xCalcRow As CalculatedRowCol = DirectCast(Me.Rows(mrow).UserData, CalculatedRowCol)
                            If xCalcRow.Mode = PivotShowMode.AverageRowFirst Then
                                For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                    ' Columns that are already calculated get the style but no
                                    ' value.
                                    If Me.Cols(mcol).UserData Is Nothing Then
                                        ' The measure is read at the calculated row's own cell and
                                        ' used only for formatting. Without a measure, no value is
                                        ' written.
                                        Dim ds As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                        If ds IsNot Nothing Then
                                            Dim nCellAddSum As Double = 0
                                            Dim nCellCount As Integer = 0
                                            ' Each column holds one measure in this layout, so all
                                            ' untagged rows from the inserted row to the bottom
                                            ' are averaged without a UniqueName check.
                                            For nrow As Integer = xRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(nrow).UserData Is Nothing Then
                                                    Dim cellValue As Object = Me.GetData(nrow, mcol)
                                                    ' Zero and blank cells count toward the divisor. For
                                                    ' example, 5, 0 and 10 give 15 / 3 = 5.
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        nCellAddSum += CDbl(cellValue)
                                                    End If
                                                    nCellCount += 1
                                                End If
                                            Next
                                            ' A zero count or zero sum writes a formatted zero
                                            ' instead of dividing.
                                            If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    ' The result is always written into the newly
                                                    ' inserted row, xRow.Index, whichever calculated row
                                                    ' mrow the loop is on.
                                                    Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                                Else
                                                    Me.SetData(xRow.Index, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                ' The zero value uses the same format precedence.
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(xRow.Index, mcol, Format(0, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(xRow.Index, mcol, Format(0, ds.NumberFormat))
                                                Else
                                                    Me.SetData(xRow.Index, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The style goes on the cell at mrow for every column from
                                    ' nDataCol, whether calculated or not.
                                    Me.SetCellStyle(mrow, mcol, avgStyle)
                                Next
                            End If
                        End If
                    Next
                ElseIf MyMode = PivotShowMode.AverageRowLast Then
                    'Append one average row after the data
                    Dim avgStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.AverageRowLast)
                    ' A single "Avg" row is appended below all data. No existing row index or
                    ' range moves.
                    Dim headStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeader)
                    Dim xRow As Row = Me.Rows.Add()
                    ' The appended row's index is recorded with the AverageRowLast mode.
                    Dim xCalc As New CalculatedRowCol(xRow.Index, PivotShowMode.AverageRowLast)
                    ' The caption fills every row-header column of the appended row.
                    For mcol As Integer = Me.LeftP To nDataCol - 1
                        Me.SetData(xRow.Index, mcol, "Avg")
                        Me.SetCellStyle(xRow.Index, mcol, headStyle)
                    Next
                    ' A caption range is only built for a row header wider than one column.
                    If nDataCol - Me.LeftP > 1 Then
                        Dim range As New PivotRange(xRow.Index, xRow.Index, Me.LeftP, nDataCol - 1)
                        range.Caption = "Avg"
                        Me.RowRanges.Add(range)
                        xCalc.Range = range
                    End If
                    ' The tag keeps the new row out of the column sums.
                    Me.Rows(xCalc.Index).UserData = xCalc
                    Me.CalculatedItems.Add(xCalc)
                    ' The scan starts at the first data row and fills every row whose mode is
                    ' AverageRowLast.
                    For mrow As Integer = nDataRow To Me.Rows.Count - 1
                        If Me.Rows(mrow).UserData IsNot Nothing AndAlso Me.Rows(mrow).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim xCalcRow As CalculatedRowCol = DirectCast(Me.Rows(mrow).UserData, CalculatedRowCol)
                            If xCalcRow.Mode = PivotShowMode.AverageRowLast Then
                                For mcol As Integer = nDataCol To Me.Cols.Count - 1
                                    ' Calculated columns get the style only.
                                    If Me.Cols(mcol).UserData Is Nothing Then
                                        Dim ds As PivotMeasure = DirectCast(Me.GetMeasure(mrow, mcol), PivotMeasure)
                                        ' Besides needing a measure at the cell, this branch also
                                        ' skips measures whose Total is zero.
                                        If ds IsNot Nothing AndAlso ds.Total <> 0 Then
                                            Dim nCellAddSum As Double = 0
                                            Dim nCellCount As Integer = 0
                                            ' The rows from nDataRow up to and including the
                                            ' appended row are averaged; that row skips itself
                                            ' through its tag. For example, column values 2,
                                            ' Nothing and 7 give 9 / 3 = 3.
                                            For nrow As Integer = nDataRow To xRow.Index
                                                If Me.Rows(nrow).UserData Is Nothing Then
                                                    Dim cellValue As Object = Me.GetData(nrow, mcol)
                                                    ' Only non-zero values are added, but every untagged
                                                    ' row is counted.
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        nCellAddSum += CDbl(cellValue)
                                                    End If
                                                    nCellCount += 1
                                                End If
                                            Next
                                            ' When the count or the sum is zero, a formatted zero
                                            ' is written.
                                            If Not (nCellCount = 0 OrElse nCellAddSum = 0) Then
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(xRow.Index, mcol, Format(nCellAddSum / nCellCount, ds.NumberFormat))
                                                Else
                                                    Me.SetData(xRow.Index, mcol, FormatNumber(nCellAddSum / nCellCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                ' The zero result uses FormatString, then
                                                ' NumberFormat, then two decimals.
                                                If Not String.IsNullOrEmpty(ds.FormatString) Then
                                                    Me.SetData(xRow.Index, mcol, Format(0, ds.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(ds.NumberFormat) Then
                                                    Me.SetData(xRow.Index, mcol, Format(0, ds.NumberFormat))
                                                Else
                                                    Me.SetData(xRow.Index, mcol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The style is applied across the whole calculated row,
                                    ' including cells that got no value.
                                    Me.SetCellStyle(mrow, mcol, avgStyle)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
#End Region
End Class
