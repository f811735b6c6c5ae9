' Converts the value cells of a pivot grid into percent-in-series figures and adds calculated rows
' or columns that hold per-measure totals with their own shares. The single method first rewrites
' each value cell as its formatted text plus a second line giving its share of its column total
' (measures on columns, or an unknown or no axis) or its row total (measures on rows). Depending
' on the show mode, it then appends or inserts one calculated line per visible measure, or one
' shared totals line. Each added line is tagged with a CalculatedRowCol in its UserData and in
' CalculatedRowCols. Every later sum checks that tag to leave calculated lines out, and an
' inserted line moves the existing title ranges along so that header merges stay aligned.
Imports Cydalio.Win.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.DesignR
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.AdomdServer
Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Applies the percent display for MyMode on top of the values already in the grid. The first
    ''' rewriting pass runs for any mode once the axis matches. Only the PercentInSeries family of
    ''' modes adds rows or columns; any other mode stops after the first pass. A MeasureAxis value
    ''' that is not listed in the Select Case leaves the grid untouched.
    ''' </summary>
    Private Sub OnShowPercentInSeries(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        Dim NbMeasures As Integer
        Dim RowStart As Integer
        Dim ColStart As Integer
        Dim RowIndex As Integer
        Dim ColIndex As Integer
        Dim ValueIndex As Integer
        Dim Counter As Integer
        Dim RowHeight As Integer
        ' Running sum that every pass reuses. Each loop resets it to zero before it starts, so no
        ' value carries over from one pass to the next.
        Dim Total As Double
        ' Largest value seen in the current column or row during the first pass. It starts at 0,
        ' so a series holding only zero or negative values leaves it at 0.
        Dim MaxValue As Double
        Dim CellMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim MyMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim CellValue As Object
        Dim CellText As String
        Dim ValueStyle As CellStyle
        Dim TitleStyle As CellStyle
        Dim NewColumn As Column
        Dim NewRow As Row
        ' Tag for the row or column this call is adding. Storing it in that line's UserData is
        ' what makes later loops treat the line as calculated.
        Dim MyCalculatedRowCol As CalculatedRowCol
        ' Tag read back from an existing column when the single-column branches look for columns
        ' with a given mode.
        Dim OtherRowCol As CalculatedRowCol
        Dim TitleRange As Cydalio.Olap.Data.PivotRange
        Dim Ranges As Cydalio.Olap.Data.PivotRanges
        Dim MyRange As Cydalio.Olap.Data.PivotRange

        ' With no measures there is nothing to total, so the grid is left exactly as it is.
        NbMeasures = Me.MeasuresNb
        If NbMeasures <= 0 Then
            Exit Sub
        End If

        ' Value cells start at RowStart and ColStart. The rows from FirstRowOfTitles up to
        ' RowStart - 1 hold column headers, and the columns from FirstColOfTitles up to ColStart -
        ' 1 hold row headers; the title loops below write into those ranges.
        RowStart = Me.RowStartIndexForValue
        ColStart = Me.ColStartIndexForValue

        ' Unknown and None are grouped with Columns, so by default each series runs down a column.
        Select Case Me.MeasureAxis
            Case Cydalio.Olap.Data.PivotAxisIndex.Unknown, Cydalio.Olap.Data.PivotAxisIndex.None, _
                Cydalio.Olap.Data.PivotAxisIndex.Columns

                'measures in columns: percent of each column total
                For ColIndex = ColStart To Me.Cols.Count - 1
                    ' Only columns with no UserData are original value columns. Columns tagged
                    ' with a CalculatedRowCol are skipped, so no share is ever computed over a
                    ' calculated line.
                    If Me.Cols(ColIndex).UserData Is Nothing Then
                        Total = 0
                        MaxValue = 0
                        ' First pass over one column: it sums the data rows and tracks the
                        ' maximum. Rows with UserData set and cells without a measure are left
                        ' out.
                        For RowIndex = RowStart To Me.Rows.Count - 1
                            If Me.Rows(RowIndex).UserData Is Nothing Then
                                CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                If Not CellMeasure Is Nothing Then
                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                    ' Empty cells and zero values are skipped; a zero would add
                                    ' nothing to the total anyway.
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                        If MaxValue < CDbl(CellValue) Then
                                            MaxValue = CDbl(CellValue)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Worked example: values 30, 50 and 20 give a Total of 100, so the cell
                        ' holding 50 becomes its formatted text, a line break and "(50.00%)".
                        If Total <> 0 Then
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                    If Not CellMeasure Is Nothing Then
                                        CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                        ' The formatted text is read before SetData overwrites the
                                        ' cell, so the percent line is appended to the original
                                        ' display text and not to an earlier result.
                                        CellText = Me.GetCellFormattedValue(RowIndex, ColIndex)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            ' FormatNumber keeps two decimals, keeps the leading
                                            ' zero, shows negatives with a minus sign instead of
                                            ' parentheses, and groups digits. For example, 1234.5
                                            ' becomes "1,234.50" under a culture that groups with
                                            ' commas. Cells that are zero or empty keep their text
                                            ' with no percent line.
                                            Me.SetData(RowIndex, ColIndex, CellText & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            ' A zero total replaces every cell that has a measure with just
                            ' "0.00%", dropping its value text. This covers all-zero or empty
                            ' columns, and also values that cancel out, such as 5 and -5.
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                    If Not CellMeasure Is Nothing Then
                                        Me.SetData(RowIndex, ColIndex, FormatNumber(0, 2, TriState.True, _
                                            TriState.False, TriState.True) & "%")
                                    End If
                                End If
                            Next
                        End If

                        ' The column's maximum is stored as user data on the row-0 cell of that
                        ' column. This happens for every original value column, including those
                        ' whose total was zero.
                        Me.SetUserData(0, ColIndex, MaxValue)
                    End If
                Next

                ' The generic PercentInSeries mode and PercentInSeriesLastColumn share the
                ' append-at-end layout.
                If MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeries OrElse _
                    MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastColumn Then
                    'one column per measure at the end of the grid
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesLastColumn)
                    ' The header cells of these per-measure columns use the column header style.
                    ' The single totals row and column branches use the Normal style instead.
                    TitleStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    ' Adds one new column per visible measure, in MeasureList order; hidden
                    ' measures get no column.
                    For Each MyMeasure In Me.MeasureList
                        If MyMeasure.Visible Then
                            NewColumn = Me.Cols.Add()
                            ' Cols.Add puts the column after every existing one, so no existing
                            ' index moves. That is why this branch does not shift any title
                            ' ranges, unlike the insert branches.
                            MyCalculatedRowCol = New CalculatedRowCol(NewColumn.Index, _
                                Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastColumn)

                            ' Every header row of the new column gets the same title text, for
                            ' example the measure's full name followed by " (% in Series)".
                            For RowIndex = Me.FirstRowOfTitles To RowStart - 1
                                Me.SetData(RowIndex, NewColumn.Index, MyMeasure.FullName & " (% in Series)")
                                Me.SetCellStyle(RowIndex, NewColumn.Index, TitleStyle)
                            Next

                            ' A title range is created only when the header area is at least two
                            ' rows tall, for example FirstRowOfTitles 0 and RowStart 2. The range
                            ' then spans all header rows of the new column and is recorded on the
                            ' tag.
                            If RowStart - Me.FirstRowOfTitles > 1 Then
                                TitleRange = New Cydalio.Olap.Data.PivotRange(Me.FirstRowOfTitles, RowStart - 1, _
                                    NewColumn.Index, NewColumn.Index)
                                TitleRange.SetTitle(MyMeasure.FullName & " (% in Series)")
                                Me.ColumnTitlesRanges.Add(TitleRange)
                                MyCalculatedRowCol.PivotRange = TitleRange
                            End If

                            ' The column is tagged before any sums run, so the row loop below
                            ' skips this column and any earlier added ones.
                            Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                ' Calculated rows only get the value style; their cell in the new
                                ' column stays empty and is not counted in the totals.
                                If Not Me.Rows(RowIndex).UserData Is Nothing Then
                                    Me.SetCellStyle(RowIndex, NewColumn.Index, ValueStyle)
                                Else
                                    Total = 0
                                    ' For each data row, sums the cells whose measure name matches
                                    ' this column's measure across the original value columns. For
                                    ' example, a row with Sales 10 in two columns and Cost 4 in a
                                    ' third puts 20 into the Sales column.
                                    For ColIndex = ColStart To Me.Cols.Count - 1
                                        If Me.Cols(ColIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                                CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' The sum is written as a number so the next loop can read it
                                    ' back with GetData and CDbl. This must happen before the
                                    ' percent loop replaces it with text.
                                    Me.SetData(RowIndex, NewColumn.Index, Total)
                                    Me.SetCellStyle(RowIndex, NewColumn.Index, ValueStyle)
                                End If
                            Next

                            ' Column total of the per-row sums just written, used as the
                            ' denominator for each row's share.
                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next

                            ' Worked example: per-row sums of 20 and 80 give 100, so the first row
                            ' shows the measure-formatted 20 and "(20.00%)". When the total is
                            ' zero, the plain numeric sums stay in place, unlike the first pass,
                            ' which writes "0.00%".
                            If Total <> 0 Then
                                For RowIndex = RowStart To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            Me.SetData(RowIndex, NewColumn.Index, _
                                                Me.FormatMeasureValue(MyMeasure, CDbl(CellValue)) _
                                                & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstColumn Then
                    'one column per measure at the start of the values
                    Counter = -1
                    ' Counter counts the visible measures placed so far, so the columns land one
                    ' after another starting at ColStart.
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesFirstColumn)
                    TitleStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    For Each MyMeasure In Me.MeasureList
                        If MyMeasure.Visible Then
                            Counter = Counter + 1
                            ' Inserting at ColStart + Counter puts the first visible measure at
                            ' ColStart and the next one right after it, which keeps MeasureList
                            ' order. The original value columns move to the right. ColStart itself
                            ' is not updated, so later loops starting at ColStart include the
                            ' inserted columns but skip them through their UserData tag.
                            NewColumn = Me.Cols.Insert(ColStart + Counter)
                            ' ColStart + Counter is the same index as NewColumn.Index, so the tag
                            ' records the inserted position.
                            MyCalculatedRowCol = New CalculatedRowCol(ColStart + Counter, _
                                Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstColumn)

                            For RowIndex = Me.FirstRowOfTitles To RowStart - 1
                                Me.SetData(RowIndex, NewColumn.Index, MyMeasure.FullName & " (% in Series)")
                                Me.SetCellStyle(RowIndex, NewColumn.Index, TitleStyle)
                            Next

                            ' The range work, including the shift, is done only when the header
                            ' area is at least two rows tall.
                            If RowStart - Me.FirstRowOfTitles > 1 Then
                                If Me.ColumnTitlesRanges.Count > 0 Then
                                    ' The insert moved every later column one place right. Each
                                    ' range that GetRangesAfterColumn returns for the new index
                                    ' gets c1 and c2 raised by one, so that it covers the same
                                    ' header cells as before.
                                    Ranges = Me.ColumnTitlesRanges.GetRangesAfterColumn(NewColumn.Index)
                                    If Ranges.Count > 0 Then
                                        For Each MyRange In Ranges
                                            MyRange.c1 = MyRange.c1 + 1
                                            MyRange.c2 = MyRange.c2 + 1
                                        Next
                                    End If
                                End If

                                TitleRange = New Cydalio.Olap.Data.PivotRange(Me.FirstRowOfTitles, RowStart - 1, _
                                    NewColumn.Index, NewColumn.Index)
                                TitleRange.SetTitle(MyMeasure.FullName & " (% in Series)")
                                ' The new column's own title range is added only after the shift,
                                ' so it is not moved by it.
                                Me.ColumnTitlesRanges.Add(TitleRange)
                                MyCalculatedRowCol.PivotRange = TitleRange
                            End If

                            ' Tagging here, before the sums, keeps this column and the earlier
                            ' inserted ones out of the row loop below.
                            Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Not Me.Rows(RowIndex).UserData Is Nothing Then
                                    Me.SetCellStyle(RowIndex, NewColumn.Index, ValueStyle)
                                Else
                                    Total = 0
                                    ' This loop starts at ColStart, so it passes over the inserted
                                    ' columns. The UserData check leaves them out, and only
                                    ' original value columns whose measure matches are added.
                                    For ColIndex = ColStart To Me.Cols.Count - 1
                                        If Me.Cols(ColIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                                CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' The sum is stored as a number so the total loop below can
                                    ' read it back before the percent text replaces it.
                                    Me.SetData(RowIndex, NewColumn.Index, Total)
                                    Me.SetCellStyle(RowIndex, NewColumn.Index, ValueStyle)
                                End If
                            Next

                            ' Denominator for this measure's shares: the sum of the new column
                            ' over all data rows.
                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next

                            ' Same share formula as the appended layout. For example, per-row sums
                            ' of 15 and 45 give 60, so the rows show "(25.00%)" and "(75.00%)". A
                            ' zero total leaves the raw sums.
                            If Total <> 0 Then
                                For RowIndex = RowStart To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            Me.SetData(RowIndex, NewColumn.Index, _
                                                Me.FormatMeasureValue(MyMeasure, CDbl(CellValue)) _
                                                & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstRow Then
                    'one row of totals at the start of the values
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesFirstRow)
                    ' One shared totals row is inserted at RowStart, which pushes every data row
                    ' down by one. After the insert, RowStart points at the new row, and its
                    ' UserData tag makes the data loops skip it.
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)
                    NewRow = Me.Rows.Insert(RowStart)
                    MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, _
                        Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstRow)

                    ' Every row header column of the new row gets the "% In Series" label.
                    For ColIndex = Me.FirstColOfTitles To ColStart - 1
                        Me.SetData(NewRow.Index, ColIndex, "% In Series")
                        Me.SetCellStyle(NewRow.Index, ColIndex, TitleStyle)
                    Next

                    ' The range work is done only when the row header area is at least two columns
                    ' wide. Ranges returned by GetRangesAfterRow get r1 and r2 raised by one, so
                    ' that they follow their rows down past the inserted one.
                    If ColStart - Me.FirstColOfTitles > 1 Then
                        If Me.RowTitlesRanges.Count > 0 Then
                            Ranges = Me.RowTitlesRanges.GetRangesAfterRow(NewRow.Index)
                            If Ranges.Count > 0 Then
                                For Each MyRange In Ranges
                                    MyRange.r1 = MyRange.r1 + 1
                                    MyRange.r2 = MyRange.r2 + 1
                                Next
                            End If
                        End If

                        TitleRange = New Cydalio.Olap.Data.PivotRange(NewRow.Index, NewRow.Index, _
                            Me.FirstColOfTitles, ColStart - 1)
                        TitleRange.SetTitle("% In Series")
                        Me.RowTitlesRanges.Add(TitleRange)
                        MyCalculatedRowCol.PivotRange = TitleRange
                    End If

                    ' The row is tagged before the sums, so the loops from RowStart, which now
                    ' start on this row, leave it out.
                    Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                    Total = 0
                    ' The height of the first data row, raised to at least 42, is applied to every
                    ' data row in the loop below. After the first pass, those cells hold two lines
                    ' of text.
                    RowHeight = Me.Rows(RowStart).Height
                    If RowHeight < 42 Then
                        RowHeight = 42
                    End If

                    ' For each original value column, writes the column's sum over the data rows
                    ' into the new row as a number, styled with the value style. Columns with a
                    ' UserData tag get no total.
                    For ColIndex = ColStart To Me.Cols.Count - 1
                        If Me.Cols(ColIndex).UserData Is Nothing Then
                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    Me.Rows(RowIndex).Height = RowHeight
                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next
                            Me.SetData(NewRow.Index, ColIndex, Total)
                            Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                        End If
                    Next

                    ' Loops over every measure in MeasureList, visible or not. It first sums the
                    ' new row's cells whose measure matches, then writes each such cell's share of
                    ' that sum. For example, Sales column totals of 200 and 300 give 500, so the
                    ' cells show 40.00% and 60.00% under their formatted values.
                    For Each MyMeasure In Me.MeasureList
                        Total = 0
                        For ColIndex = ColStart To Me.Cols.Count - 1
                            CellMeasure = Me.GetMeasureOfCell(NewRow.Index, ColIndex)
                            If Not CellMeasure Is Nothing AndAlso _
                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                CellValue = Me.GetData(NewRow.Index, ColIndex)
                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                    Total += CDbl(CellValue)
                                End If
                            End If
                        Next

                        ' A measure whose totals add up to zero keeps its plain numeric totals in
                        ' the new row. The value is formatted with the cell's own measure.
                        If Total <> 0 Then
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                CellMeasure = Me.GetMeasureOfCell(NewRow.Index, ColIndex)
                                If Not CellMeasure Is Nothing AndAlso _
                                    String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                    CellValue = Me.GetData(NewRow.Index, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Me.SetData(NewRow.Index, ColIndex, _
                                            Me.FormatMeasureValue(CellMeasure, CDbl(CellValue)) _
                                            & ControlChars.NewLine & "(" _
                                            & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                            TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastRow Then
                    'one row of totals at the end of the grid
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesLastRow)
                    ' Same totals row as the first-row branch, but appended after the last row.
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)
                    ' Rows.Add places the row at the end, so no existing row index changes and no
                    ' row title ranges need shifting.
                    NewRow = Me.Rows.Add()
                    MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, _
                        Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastRow)

                    For ColIndex = Me.FirstColOfTitles To ColStart - 1
                        Me.SetData(NewRow.Index, ColIndex, "% In Series")
                        Me.SetCellStyle(NewRow.Index, ColIndex, TitleStyle)
                    Next

                    If ColStart - Me.FirstColOfTitles > 1 Then
                        TitleRange = New Cydalio.Olap.Data.PivotRange(NewRow.Index, NewRow.Index, _
                            Me.FirstColOfTitles, ColStart - 1)
                        TitleRange.SetTitle("% In Series")
                        Me.RowTitlesRanges.Add(TitleRange)
                        MyCalculatedRowCol.PivotRange = TitleRange
                    End If

                    ' Tagging keeps the new row out of the column sums below. Those sums run to
                    ' Rows.Count - 1, which now includes this row.
                    Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                    ' Unlike the first-row branch, this one leaves row heights as they are.
                    Total = 0
                    For ColIndex = ColStart To Me.Cols.Count - 1
                        If Me.Cols(ColIndex).UserData Is Nothing Then
                            Total = 0
                            For RowIndex = RowStart To Me.Rows.Count - 1
                                If Me.Rows(RowIndex).UserData Is Nothing Then
                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next
                            Me.SetData(NewRow.Index, ColIndex, Total)
                            Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                        End If
                    Next

                    ' Per-measure shares across the totals row work the same as in the first-row
                    ' branch. For example, Cost column totals of 30 and 70 show as 30.00% and
                    ' 70.00%.
                    For Each MyMeasure In Me.MeasureList
                        Total = 0
                        For ColIndex = ColStart To Me.Cols.Count - 1
                            CellMeasure = Me.GetMeasureOfCell(NewRow.Index, ColIndex)
                            If Not CellMeasure Is Nothing AndAlso _
                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                CellValue = Me.GetData(NewRow.Index, ColIndex)
                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                    Total += CDbl(CellValue)
                                End If
                            End If
                        Next

                        If Total <> 0 Then
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                CellMeasure = Me.GetMeasureOfCell(NewRow.Index, ColIndex)
                                If Not CellMeasure Is Nothing AndAlso _
                                    String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                    CellValue = Me.GetData(NewRow.Index, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Me.SetData(NewRow.Index, ColIndex, _
                                            Me.FormatMeasureValue(CellMeasure, CDbl(CellValue)) _
                                            & ControlChars.NewLine & "(" _
                                            & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                            TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

            ' Measures lie along the rows, so each series is a row. The first pass, and each
            ' layout below, are the column-axis logic with rows and columns swapped.
            Case Cydalio.Olap.Data.PivotAxisIndex.Rows

                'measures in rows: percent of each row total
                For RowIndex = RowStart To Me.Rows.Count - 1
                    ' Only untagged rows are original data rows; calculated rows keep their
                    ' content.
                    If Me.Rows(RowIndex).UserData Is Nothing Then
                        Total = 0
                        MaxValue = 0
                        ' Sums and tracks the maximum across the row's original value columns,
                        ' skipping tagged columns, cells without a measure, and zero or empty
                        ' values.
                        For ColIndex = ColStart To Me.Cols.Count - 1
                            If Me.Cols(ColIndex).UserData Is Nothing Then
                                CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                If Not CellMeasure Is Nothing Then
                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                        If MaxValue < CDbl(CellValue) Then
                                            MaxValue = CDbl(CellValue)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Worked example: row values 10, 30 and 60 give 100, so the cell holding
                        ' 30 gets "(30.00%)" on a second line after its formatted text.
                        If Total <> 0 Then
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                    CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                    If Not CellMeasure Is Nothing Then
                                        CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                        ' The formatted text is read before the overwrite, so the
                                        ' percent is appended to the original display.
                                        CellText = Me.GetCellFormattedValue(RowIndex, ColIndex)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            Me.SetData(RowIndex, ColIndex, CellText & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            ' With a zero total, each cell that has a measure shows only "0.00%".
                            ' This includes rows whose values cancel, such as 8 and -8.
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                    CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                    If Not CellMeasure Is Nothing Then
                                        Me.SetData(RowIndex, ColIndex, FormatNumber(0, 2, TriState.True, _
                                            TriState.False, TriState.True) & "%")
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                ' The generic mode and PercentInSeriesLastRow both append one row per visible
                ' measure after the last row.
                If MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeries OrElse _
                    MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastRow Then
                    'one row per measure at the end of the grid
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesLastRow)
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)

                    For Each MyMeasure In Me.MeasureList
                        If MyMeasure.Visible Then
                            ' Appending moves no existing row, so this branch does not shift row
                            ' title ranges.
                            NewRow = Me.Rows.Add()
                            MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, _
                                Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastRow)

                            For ColIndex = Me.FirstColOfTitles To ColStart - 1
                                Me.SetData(NewRow.Index, ColIndex, MyMeasure.FullName & " (% in Series)")
                                Me.SetCellStyle(NewRow.Index, ColIndex, TitleStyle)
                            Next

                            ' A row title range is made only when the row header area is at least
                            ' two columns wide. It spans those columns on the new row.
                            If ColStart - Me.FirstColOfTitles > 1 Then
                                TitleRange = New Cydalio.Olap.Data.PivotRange(NewRow.Index, NewRow.Index, _
                                    Me.FirstColOfTitles, ColStart - 1)
                                TitleRange.SetTitle(MyMeasure.FullName & " (% in Series)")
                                Me.RowTitlesRanges.Add(TitleRange)
                                MyCalculatedRowCol.PivotRange = TitleRange
                            End If

                            ' The new row is tagged before the column sums, so those sums skip it
                            ' and any earlier appended rows.
                            Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                            Total = 0
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                ' Tagged columns only get the value style on the new row; they
                                ' receive no total.
                                If Not Me.Cols(ColIndex).UserData Is Nothing Then
                                    Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                                Else
                                    Total = 0
                                    ' For each original value column, sums the cells in data rows
                                    ' whose measure name matches this row's measure. For example,
                                    ' Sales 5 and 15 in one column put 20 into the new row.
                                    For RowIndex = RowStart To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                                CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' The sum is stored as a number so it can be totalled across
                                    ' the row before the percent text overwrites it.
                                    Me.SetData(NewRow.Index, ColIndex, Total)
                                    Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                                End If
                            Next

                            ' Row total of the per-column sums, used as the denominator for each
                            ' column's share.
                            Total = 0
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                    CellValue = Me.GetData(NewRow.Index, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next

                            ' Worked example: per-column sums of 20 and 60 give 80, so the cells
                            ' show "(25.00%)" and "(75.00%)". A zero total leaves the numbers
                            ' unformatted.
                            If Total <> 0 Then
                                For ColIndex = ColStart To Me.Cols.Count - 1
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        CellValue = Me.GetData(NewRow.Index, ColIndex)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            Me.SetData(NewRow.Index, ColIndex, _
                                                Me.FormatMeasureValue(MyMeasure, CDbl(CellValue)) _
                                                & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstRow Then
                    'one row per measure at the start of the values
                    Counter = -1
                    ' Counter places the visible measures' rows one after another, starting at
                    ' RowStart.
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesFirstRow)
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)

                    For Each MyMeasure In Me.MeasureList
                        If MyMeasure.Visible Then
                            Counter = Counter + 1
                            ' Inserting at RowStart + Counter keeps MeasureList order above the
                            ' data rows, which move down. RowStart is not changed, so loops from
                            ' RowStart pass over these rows and skip them through their UserData
                            ' tag.
                            NewRow = Me.Rows.Insert(RowStart + Counter)
                            MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, _
                                Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstRow)

                            For ColIndex = Me.FirstColOfTitles To ColStart - 1
                                Me.SetData(NewRow.Index, ColIndex, MyMeasure.FullName & " (% in Series)")
                                Me.SetCellStyle(NewRow.Index, ColIndex, TitleStyle)
                            Next

                            If ColStart - Me.FirstColOfTitles > 1 Then
                                If Me.RowTitlesRanges.Count > 0 Then
                                    ' The insert pushed later rows down by one. Each range that
                                    ' GetRangesAfterRow returns gets r1 and r2 raised by one,
                                    ' before the new row's own range is added.
                                    Ranges = Me.RowTitlesRanges.GetRangesAfterRow(NewRow.Index)
                                    If Ranges.Count > 0 Then
                                        For Each MyRange In Ranges
                                            MyRange.r1 = MyRange.r1 + 1
                                            MyRange.r2 = MyRange.r2 + 1
                                        Next
                                    End If
                                End If

                                TitleRange = New Cydalio.Olap.Data.PivotRange(NewRow.Index, NewRow.Index, _
                                    Me.FirstColOfTitles, ColStart - 1)
                                TitleRange.SetTitle(MyMeasure.FullName & " (% in Series)")
                                Me.RowTitlesRanges.Add(TitleRange)
                                MyCalculatedRowCol.PivotRange = TitleRange
                            End If

                            ' The tag is set before the sums, so the column sums below leave this
                            ' row and the earlier inserted rows out.
                            Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                            Total = 0
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                If Not Me.Cols(ColIndex).UserData Is Nothing Then
                                    Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                                Else
                                    Total = 0
                                    ' The loop starts at RowStart, which now includes the inserted
                                    ' rows. Only untagged data rows whose cell measure matches are
                                    ' added.
                                    For RowIndex = RowStart To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ColIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(MyMeasure.Name, CellMeasure.Name) Then
                                                CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' The sum is kept as a number for the row total below, which
                                    ' reads it back with GetData.
                                    Me.SetData(NewRow.Index, ColIndex, Total)
                                    Me.SetCellStyle(NewRow.Index, ColIndex, ValueStyle)
                                End If
                            Next

                            Total = 0
                            For ColIndex = ColStart To Me.Cols.Count - 1
                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                    CellValue = Me.GetData(NewRow.Index, ColIndex)
                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                        Total += CDbl(CellValue)
                                    End If
                                End If
                            Next

                            ' Same share formula as the appended rows. For example, sums of 40 and
                            ' 10 give 50, so the cells show "(80.00%)" and "(20.00%)". A zero
                            ' total leaves the raw sums.
                            If Total <> 0 Then
                                For ColIndex = ColStart To Me.Cols.Count - 1
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        CellValue = Me.GetData(NewRow.Index, ColIndex)
                                        If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                            Me.SetData(NewRow.Index, ColIndex, _
                                                Me.FormatMeasureValue(MyMeasure, CDbl(CellValue)) _
                                                & ControlChars.NewLine & "(" _
                                                & FormatNumber(100 * CDbl(CellValue) / Total, 2, TriState.True, _
                                                TriState.False, TriState.True) & "%)")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstColumn Then
                    'one column of totals at the start of the values
                    NewColumn = Me.Cols.Insert(ColStart)
                    ' A single totals column was just inserted at ColStart, pushing the value
                    ' columns right. It gets plain title cells, a shifted set of column title
                    ' ranges when the header area is at least two rows tall, and a tag, before any
                    ' sums run.
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesFirstColumn)
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)
                    MyCalculatedRowCol = New CalculatedRowCol(NewColumn.Index, _
                        Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstColumn)

                    For RowIndex = Me.FirstRowOfTitles To RowStart - 1
                        Me.SetData(RowIndex, NewColumn.Index, "% In Series")
                        Me.SetCellStyle(RowIndex, NewColumn.Index, TitleStyle)
                    Next

                    If RowStart - Me.FirstRowOfTitles > 1 Then
                        If Me.ColumnTitlesRanges.Count > 0 Then
                            ' Ranges that GetRangesAfterColumn returns for the inserted index move
                            ' one column right, so each keeps covering its original header cells.
                            Ranges = Me.ColumnTitlesRanges.GetRangesAfterColumn(NewColumn.Index)
                            If Ranges.Count > 0 Then
                                For Each MyRange In Ranges
                                    MyRange.c1 = MyRange.c1 + 1
                                    MyRange.c2 = MyRange.c2 + 1
                                Next
                            End If
                        End If

                        TitleRange = New Cydalio.Olap.Data.PivotRange(Me.FirstRowOfTitles, RowStart - 1, _
                            NewColumn.Index, NewColumn.Index)
                        TitleRange.SetTitle("% In Series")
                        Me.ColumnTitlesRanges.Add(TitleRange)
                        MyCalculatedRowCol.PivotRange = TitleRange
                    End If

                    Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                    Total = 0
                    ' Scans from the new column to the right for columns tagged with the
                    ' first-column mode. The new column itself always matches, and any other
                    ' column that already carries that mode is processed the same way.
                    For ValueIndex = NewColumn.Index To Me.Cols.Count - 1
                        If Not Me.Cols(ValueIndex).UserData Is Nothing AndAlso _
                            Me.Cols(ValueIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            OtherRowCol = CType(Me.Cols(ValueIndex).UserData, CalculatedRowCol)
                            If OtherRowCol.Mode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesFirstColumn Then
                                For RowIndex = RowStart To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        ' Only data rows whose cell in the scanned column has a
                                        ' measure get a total.
                                        CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                        If Not CellMeasure Is Nothing Then
                                            Total = 0
                                            ' Row total over the original value columns from the
                                            ' new column to the end. For example, values 10 and 30
                                            ' put 40 into the new column. The result is always
                                            ' written to the new column.
                                            For ColIndex = NewColumn.Index To Me.Cols.Count - 1
                                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                    ' Here only empty cells are skipped; zero values are
                                                    ' added, which leaves the total unchanged.
                                                    If Not CellValue Is Nothing Then
                                                        Total += CDbl(CellValue)
                                                    End If
                                                End If
                                            Next
                                            Me.SetData(RowIndex, NewColumn.Index, Total)
                                        End If
                                    End If
                                    ' The value style is applied on every row from RowStart,
                                    ' including calculated rows, whether or not a total was
                                    ' written.
                                    Me.SetCellStyle(RowIndex, ValueIndex, ValueStyle)
                                Next

                                ' For each measure, sums the new column over the data rows whose
                                ' measure matches and then writes each row's share. For example,
                                ' Sales rows with totals 40 and 60 show 40.00% and 60.00%. A zero
                                ' sum leaves the plain numbers.
                                For Each MyMeasure In Me.MeasureList
                                    Total = 0
                                    For RowIndex = RowStart To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(CellMeasure.Name, MyMeasure.Name) Then
                                                CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                                If Not CellValue Is Nothing Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next

                                    If Total <> 0 Then
                                        For RowIndex = RowStart To Me.Rows.Count - 1
                                            If Me.Rows(RowIndex).UserData Is Nothing Then
                                                CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                                If Not CellMeasure Is Nothing AndAlso _
                                                    String.Equals(CellMeasure.Name, MyMeasure.Name) Then
                                                    CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                        Me.SetData(RowIndex, NewColumn.Index, _
                                                            Me.FormatMeasureValue(CellMeasure, CDbl(CellValue)) _
                                                            & ControlChars.NewLine & "(" _
                                                            & FormatNumber(100 * CDbl(CellValue) / Total, 2, _
                                                            TriState.True, TriState.False, TriState.True) & "%)")
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastColumn Then
                    'one column of totals at the end of the grid
                    NewColumn = Me.Cols.Add()
                    ' A single totals column was just appended at the end. Because it follows
                    ' every other column, no title range is shifted; the column only gets its
                    ' titles, an optional range and its tag.
                    ValueStyle = Me.GetStyle(PivotTableStyles.InSeriesLastColumn)
                    TitleStyle = Me.GetStyle(PivotTableStyles.Normal)
                    MyCalculatedRowCol = New CalculatedRowCol(NewColumn.Index, _
                        Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastColumn)

                    For RowIndex = Me.FirstRowOfTitles To RowStart - 1
                        Me.SetData(RowIndex, NewColumn.Index, "% In Series")
                        Me.SetCellStyle(RowIndex, NewColumn.Index, TitleStyle)
                    Next

                    If RowStart - Me.FirstRowOfTitles > 1 Then
                        TitleRange = New Cydalio.Olap.Data.PivotRange(Me.FirstRowOfTitles, RowStart - 1, _
                            NewColumn.Index, NewColumn.Index)
                        TitleRange.SetTitle("% In Series")
                        Me.ColumnTitlesRanges.Add(TitleRange)
                        MyCalculatedRowCol.PivotRange = TitleRange
                    End If

                    Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)

                    Total = 0
                    ' Scans from ColStart for columns tagged with the last-column mode. The
                    ' appended column matches, so its values are filled from the sums below.
                    For ValueIndex = ColStart To Me.Cols.Count - 1
                        If Not Me.Cols(ValueIndex).UserData Is Nothing AndAlso _
                            Me.Cols(ValueIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            OtherRowCol = CType(Me.Cols(ValueIndex).UserData, CalculatedRowCol)
                            If OtherRowCol.Mode = Cydalio.Olap.Data.PivotShowMode.PercentInSeriesLastColumn Then
                                For RowIndex = RowStart To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                        If Not CellMeasure Is Nothing Then
                                            Total = 0
                                            ' Row total over the original value columns before the
                                            ' new column, skipping tagged columns and counting
                                            ' zeros. For example, 25 and 75 give 100.
                                            For ColIndex = ColStart To NewColumn.Index - 1
                                                If Me.Cols(ColIndex).UserData Is Nothing Then
                                                    CellValue = Me.GetCellValue(RowIndex, ColIndex)
                                                    If Not CellValue Is Nothing Then
                                                        Total += CDbl(CellValue)
                                                    End If
                                                End If
                                            Next
                                            ' The sum is kept as a number so the per-measure loop
                                            ' can total it before the percent text replaces it.
                                            Me.SetData(RowIndex, NewColumn.Index, Total)
                                        End If
                                    End If
                                    Me.SetCellStyle(RowIndex, ValueIndex, ValueStyle)
                                Next

                                ' Per measure, computes each data row's share of the measure's sum
                                ' in the new column. For example, Cost rows with totals 30 and 90
                                ' give 120, so they show 25.00% and 75.00%. The value is formatted
                                ' with the row's measure, and a zero sum leaves the plain totals.
                                For Each MyMeasure In Me.MeasureList
                                    Total = 0
                                    For RowIndex = RowStart To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData Is Nothing Then
                                            CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                            If Not CellMeasure Is Nothing AndAlso _
                                                String.Equals(CellMeasure.Name, MyMeasure.Name) Then
                                                CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                                If Not CellValue Is Nothing Then
                                                    Total += CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next

                                    If Total <> 0 Then
                                        For RowIndex = RowStart To Me.Rows.Count - 1
                                            If Me.Rows(RowIndex).UserData Is Nothing Then
                                                CellMeasure = Me.GetMeasureOfCell(RowIndex, ValueIndex)
                                                If Not CellMeasure Is Nothing AndAlso _
                                                    String.Equals(CellMeasure.Name, MyMeasure.Name) Then
                                                    CellValue = Me.GetData(RowIndex, NewColumn.Index)
                                                    If Not CellValue Is Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                        Me.SetData(RowIndex, NewColumn.Index, _
                                                            Me.FormatMeasureValue(CellMeasure, CDbl(CellValue)) _
                                                            & ControlChars.NewLine & "(" _
                                                            & FormatNumber(100 * CDbl(CellValue) / Total, 2, _
                                                            TriState.True, TriState.False, TriState.True) & "%)")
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
