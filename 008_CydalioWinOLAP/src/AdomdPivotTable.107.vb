' Turns the flat pivot grid's measure values into rank numbers and adds rank rows or columns that
' hold per-row or per-column totals, which are then ranked as well. OnShowRank picks a layout from
' where the measures sit (MeasuresAxis) and the requested PivotShowMode. It then inserts or
' appends grid rows or columns, titles them, and registers each as a CalculatedRowCol. When the
' header spans several rows or columns, each new row or column is also registered as a named
' PivotRange. Rows and columns carrying UserData count as calculated and are never used as ranking
' input, so each new one is marked before the scans run. Every ranking pass follows the same
' steps: collect RankSetter entries, sort them with RankComparer, number them from the end of the
' list backwards, and write the numbers back over the cells.
Option Strict Off
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Rewrites the grid in place for one rank mode. Nothing here removes existing CalculatedRowCol
    ''' entries or rank rows and columns, so calling it again adds more of them. Cell values are
    ''' converted with CDbl, so the cells that take part in ranking must hold values CDbl can
    ''' convert, or Nothing.
    ''' </summary>
    Private Sub OnShowRank(ByVal MyMode As PivotShowMode)
        Dim FirstDataCol As Integer
        Dim FirstDataRow As Integer
        Dim MeasureTotal As Integer

        ' With no measures there is nothing to rank, so the method returns before touching the
        ' grid.
        MeasureTotal = Me.MeasuresCount
        If MeasureTotal <= 0 Then
            Exit Sub
        End If
        ' FlatFixedRows and FlatFixedCols mark where the data area starts. Rows from FixedRows to
        ' FirstDataRow - 1 are the column header rows that receive rank titles. Columns from
        ' FixedCols to FirstDataCol - 1 are the row header columns.
        FirstDataRow = Me.FlatFixedRows
        FirstDataCol = Me.FlatFixedCols

        ' None and Filter fall into the same layout code as Columns; only Rows uses the second
        ' group of branches further down.
        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Filter, PivotAxisIndex.Columns
                'Measures on the columns
                '______________________________________________________________________
                If MyMode = PivotShowMode.ShowRank OrElse MyMode = PivotShowMode.ShowRankColumnLast Then
                    ' ShowRank and ShowRankColumnLast both append one rank column per measure at
                    ' the right edge. Appending moves no existing column index, so unlike the
                    ' insert modes no header range needs shifting.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankColumnLast)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DataMember)

                    ' Hidden measures and measures whose Width is zero get no rank column, and
                    ' their data cells keep their values because every scan below filters on
                    ' MyMeasure.
                    For Each MyMeasure As PivotMeasure In Me.Measures
                        If Not MyMeasure.Visible Then Continue For
                        If MyMeasure.Width = 0.0# Then Continue For

                        ' Cols.Add appends the column, so RankCol.Index equals the Cols.Count from
                        ' before the call.
                        Dim RankCol As Column = Me.Cols.Add()
                        ' The CalculatedRowCol records the column index and the mode. It is later
                        ' stored as the column's UserData, and that UserData is what every scan
                        ' uses to tell calculated columns from data columns.
                        Dim MyCalcRowCol As New CalculatedRowCol(RankCol.Index, PivotShowMode.ShowRankColumnLast)

                        'Adding the Titles
                        For TitleRow As Integer = Me.FixedRows To FirstDataRow - 1
                            ' Every header row of the new column gets the same caption; for
                            ' example, a measure captioned Sales yields "Sales (Rank)" in each
                            ' header row.
                            Me.SetData(TitleRow, RankCol.Index, MyMeasure.Caption & " (Rank)")
                            Me.SetCellStyle(TitleRow, RankCol.Index, StyleTitle)
                        Next

                        ' A range is only created when there are at least two header rows. With
                        ' FixedRows = 1 and FirstDataRow = 3, rows 1 to 2 form the range. With a
                        ' single header row the difference is 1, so only the captions are kept.
                        If FirstDataRow - Me.FixedRows > 1 Then
                            Dim CR As New PivotRange(Me.FixedRows, FirstDataRow - 1, RankCol.Index, RankCol.Index)
                            CR.Name = MyMeasure.Caption & " (Rank)"
                            ' The range is registered in ColRanges under the rank caption, and the
                            ' CalculatedRowCol keeps a reference to the same range object.
                            Me.ColRanges.Add(CR)
                            MyCalcRowCol.Range = CR
                        End If

                        ' The column must be marked before the row scan below. That scan runs to
                        ' Cols.Count - 1 and would otherwise meet the new, still empty rank column
                        ' as if it were a data column.
                        Me.Cols(MyCalcRowCol.Index).UserData = MyCalcRowCol
                        Me.CalculatedRowCols.Add(MyCalcRowCol)

                        'Rank the values of each row
                        Dim SumRanks As Double = 0.0#
                        ' AllRankSetter and SumRanks are reset for each non-calculated data row
                        ' before any entry is added, so nothing carries over between rows.
                        Dim AllRankSetter As New RankSetters
                        For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                            ' Rows that already carry UserData, such as calculated rows, are not
                            ' ranked; only the style of their rank cell is set.
                            If Me.Rows(RowIndex).UserData IsNot Nothing Then
                                Me.SetCellStyle(RowIndex, RankCol.Index, StyleRank)
                            Else
                                SumRanks = 0.0#
                                AllRankSetter = New RankSetters
                                ' The scan covers every column right of the row headers. This
                                ' includes rank columns added for earlier measures, which are
                                ' excluded by their UserData.
                                For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        ' Only cells whose header member is the measure being
                                        ' processed are collected, so each measure is ranked
                                        ' separately within the row.
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            ' The column index given here identifies the cell; the
                                            ' write-back below finds the cell again through
                                            ' R.Family.
                                            Dim MRank As New RankSetter(ColIndex)
                                            Dim CellValue As Object = Me.Item(RowIndex, ColIndex)
                                            ' A cell holding Nothing still adds an entry, but with
                                            ' no Value set and nothing added to the sum.
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                ' Despite its name, SumRanks adds up the raw measure
                                                ' values, not ranks. For cells 30, 10 and 20 it
                                                ' reaches 60, which becomes this row's value in the
                                                ' rank column.
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    End If
                                Next
                                If AllRankSetter.Count > 0 Then
                                    ' After sorting, numbering starts at the last entry: the entry
                                    ' RankComparer places last gets 1, the one before it gets 2,
                                    ' and so on, with vr rising by one per numbered entry.
                                    AllRankSetter.Sort(New RankComparer)
                                    Dim vr As Integer = 1
                                    For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                        ' Entries that report IsEmpty, or whose Rank is no longer
                                        ' zero when reached, are skipped and do not advance vr.
                                        ' SetRankForFamily receives the whole list after each
                                        ' assignment.
                                        If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                            AllRankSetter(j1).Rank = vr
                                            AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                            vr = vr + 1
                                        End If
                                    Next
                                    ' The write-back replaces the original data cells with their
                                    ' rank numbers, and empty entries with an empty string. After
                                    ' this pass the measure's values are gone from those cells.
                                    For Each R As RankSetter In AllRankSetter
                                        If Not R.IsEmpty Then
                                            Me.SetData(RowIndex, R.Family, R.Rank)
                                        Else
                                            Me.SetData(RowIndex, R.Family, "")
                                        End If
                                    Next
                                    ' Clear empties the list after use; the next data row creates
                                    ' a fresh RankSetters anyway.
                                    AllRankSetter.Clear()
                                End If
                                ' A zero total is written as the Integer 0; any other total is
                                ' written as the Double sum. Rows with no matching cells therefore
                                ' also show 0.
                                If SumRanks <> 0.0# Then
                                    Me.SetData(RowIndex, RankCol.Index, SumRanks)
                                Else
                                    Me.SetData(RowIndex, RankCol.Index, 0)
                                End If
                                ' The rank style is set on every non-calculated row's rank cell
                                ' once its total is written.
                                Me.SetCellStyle(RowIndex, RankCol.Index, StyleRank)
                            End If
                        Next

                        'Rank the rank column
                        SumRanks = 0.0#
                        ' Second pass: the per-row totals just written into the rank column are
                        ' ranked against each other across all non-calculated rows, and each total
                        ' is overwritten by its rank.
                        AllRankSetter = New RankSetters
                        For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                            If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
                            ' Here the entry carries the row index, because this ranking runs down
                            ' the rank column and R.Family is used as the row when writing back.
                            Dim MRank As New RankSetter(RowIndex)
                            ' GetData reads back the total written by the first pass; a row whose
                            ' total was 0 takes part with the value 0.
                            Dim CellValue As Object = Me.GetData(RowIndex, RankCol.Index)
                            If CellValue IsNot Nothing Then MRank.Value = CDbl(CellValue)
                            AllRankSetter.Add(MRank)
                        Next
                        ' With no non-calculated data rows the list is empty, and the rank column
                        ' keeps only its titles and styles.
                        If AllRankSetter.Count > 0 Then
                            AllRankSetter.Sort(New RankComparer)
                            Dim vr As Integer = 1
                            For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                    AllRankSetter(j1).Rank = vr
                                    AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                    vr = vr + 1
                                End If
                            Next
                            For Each R As RankSetter In AllRankSetter
                                If Not R.IsEmpty Then
                                    ' For example, row totals of 60, 45 and 90 are replaced by 1,
                                    ' 2 and 3 in the order RankComparer produces, counted from the
                                    ' end of the sorted list.
                                    Me.SetData(R.Family, RankCol.Index, R.Rank)
                                Else
                                    Me.SetData(R.Family, RankCol.Index, "")
                                End If
                            Next
                            AllRankSetter.Clear()
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankColumnFirst Then
                    ' InsertOffset starts at -1 so the first visible measure's rank column lands
                    ' exactly at FirstDataCol, and each further measure goes one column to the
                    ' right. With FirstDataCol = 2 and measures A and B, the rank columns sit at 2
                    ' and 3 and the data starts at 4.
                    Dim InsertOffset As Integer = -1
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankColumnFirst)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DataMember)

                    For Each MyMeasure As PivotMeasure In Me.Measures
                        If Not MyMeasure.Visible Then Continue For
                        If MyMeasure.Width = 0.0# Then Continue For

                        ' Only measures that pass both checks advance the offset, so skipped
                        ' measures leave no gap between rank columns.
                        InsertOffset = InsertOffset + 1
                        ' Inserting shifts every existing column at or right of this index by one.
                        ' Earlier rank columns lie to the left and keep their indices.
                        Dim RankCol As Column = Me.Cols.Insert(FirstDataCol + InsertOffset)
                        Dim MyCalcRowCol As New CalculatedRowCol(FirstDataCol + InsertOffset, PivotShowMode.ShowRankColumnFirst)

                        'Adding the Titles
                        For TitleRow As Integer = Me.FixedRows To FirstDataRow - 1
                            Me.SetData(TitleRow, RankCol.Index, MyMeasure.Caption & " (Rank)")
                            Me.SetCellStyle(TitleRow, RankCol.Index, StyleTitle)
                        Next

                        ' Header ranges only exist when the header spans several rows, so both the
                        ' shifting and the creation of a range are limited to that case.
                        If FirstDataRow - Me.FixedRows > 1 Then
                            If Me.ColRanges.Count > 0 Then
                                ' Ranges that FindByCol returns for the inserted index are moved
                                ' one column right, to follow the columns Cols.Insert pushed over.
                                ' This runs before the new range is added, so the new range is not
                                ' among those shifted.
                                Dim ShiftedRanges As PivotRanges = Me.ColRanges.FindByCol(RankCol.Index)
                                If ShiftedRanges.Count > 0 Then
                                    For Each ShiftedRange As PivotRange In ShiftedRanges
                                        ShiftedRange.Col1 += 1
                                        ShiftedRange.Col2 += 1
                                    Next
                                End If
                            End If
                            Dim CR As New PivotRange(Me.FixedRows, FirstDataRow - 1, RankCol.Index, RankCol.Index)
                            CR.Name = MyMeasure.Caption & " (Rank)"
                            Me.ColRanges.Add(CR)
                            MyCalcRowCol.Range = CR
                        End If

                        ' The marker is set before the row scan because the inserted column lies
                        ' inside the scanned span and must be excluded as input.
                        Me.Cols(MyCalcRowCol.Index).UserData = MyCalcRowCol
                        Me.CalculatedRowCols.Add(MyCalcRowCol)

                        'Rank the values of each row
                        Dim SumRanks As Double = 0.0#
                        Dim AllRankSetter As New RankSetters
                        ' Each data row goes through the same steps as the appended mode: collect
                        ' this measure's cells, rank them within the row, write the raw total into
                        ' the rank column, then style it.
                        For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                            ' A new list is made at the top of every row, including calculated
                            ' rows that are only styled.
                            AllRankSetter = New RankSetters
                            If Me.Rows(RowIndex).UserData IsNot Nothing Then
                                Me.SetCellStyle(RowIndex, RankCol.Index, StyleRank)
                            Else
                                SumRanks = 0.0#
                                For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        ' The measure match keeps other measures' columns in the
                                        ' same row untouched by this measure's ranking.
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim CellValue As Object = Me.Item(RowIndex, ColIndex)
                                            Dim MRank As New RankSetter(ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    End If
                                Next
                                ' Example: a row with cells 5, Nothing and 8 for this measure
                                ' yields three entries and SumRanks = 13. The two valued entries
                                ' receive 1 and 2 in RankComparer order, counted from the end. An
                                ' entry reporting IsEmpty is written back as an empty string.
                                If AllRankSetter.Count > 0 Then
                                    AllRankSetter.Sort(New RankComparer)
                                    Dim vr As Integer = 1
                                    For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                        If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                            AllRankSetter(j1).Rank = vr
                                            AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                            vr = vr + 1
                                        End If
                                    Next
                                    For Each R As RankSetter In AllRankSetter
                                        If Not R.IsEmpty Then
                                            Me.SetData(RowIndex, R.Family, R.Rank)
                                        Else
                                            Me.SetData(RowIndex, R.Family, "")
                                        End If
                                    Next
                                    AllRankSetter.Clear()
                                End If
                                ' Both a zero total and a row with no matching cells show 0 here
                                ' before the second pass ranks them.
                                If SumRanks <> 0.0# Then
                                    Me.SetData(RowIndex, RankCol.Index, SumRanks)
                                Else
                                    Me.SetData(RowIndex, RankCol.Index, 0)
                                End If
                                Me.SetCellStyle(RowIndex, RankCol.Index, StyleRank)
                            End If
                        Next

                        'Rank the rank column
                        SumRanks = 0.0#
                        ' Second pass for the inserted column: its totals are ranked down all
                        ' non-calculated data rows and each total is overwritten by its rank.
                        AllRankSetter = New RankSetters
                        For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                            If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
                            Dim MRank As New RankSetter(RowIndex)
                            Dim CellValue As Object = Me.GetData(RowIndex, RankCol.Index)
                            If CellValue IsNot Nothing Then MRank.Value = CDbl(CellValue)
                            AllRankSetter.Add(MRank)
                        Next
                        ' The write-back again uses R.Family as the row index, and a total of 0
                        ' still gets a rank because GetData returns 0, not Nothing.
                        If AllRankSetter.Count > 0 Then
                            AllRankSetter.Sort(New RankComparer)
                            Dim vr As Integer = 1
                            For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                    AllRankSetter(j1).Rank = vr
                                    AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                    vr = vr + 1
                                End If
                            Next
                            For Each R As RankSetter In AllRankSetter
                                If Not R.IsEmpty Then
                                    Me.SetData(R.Family, RankCol.Index, R.Rank)
                                Else
                                    Me.SetData(R.Family, RankCol.Index, "")
                                End If
                            Next
                            AllRankSetter.Clear()
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankRowFirst Then
                    ' This mode adds a single rank row for all measures, inserted as the first
                    ' data row. For each data column, the row ends up holding the rank of that
                    ' column's total among the columns of the same measure.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankRowFirst)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Rows.Insert pushes every data row down by one, so FirstDataRow now addresses
                    ' the rank row itself.
                    Dim RankRow As Row = Me.Rows.Insert(FirstDataRow)
                    Dim MyCalcRowCol As New CalculatedRowCol(RankRow.Index, PivotShowMode.ShowRankRowFirst)

                    'Adding the Titles
                    For TitleCol As Integer = Me.FixedCols To FirstDataCol - 1
                        Me.SetData(RankRow.Index, TitleCol, "Rank")
                        Me.SetCellStyle(RankRow.Index, TitleCol, StyleTitle)
                    Next

                    ' A row range is only built when there are at least two row header columns;
                    ' for example, FixedCols = 0 and FirstDataCol = 2 span columns 0 to 1.
                    If FirstDataCol - Me.FixedCols > 1 Then
                        If Me.RowRanges.Count > 0 Then
                            ' Row ranges found for the inserted index move one row down before the
                            ' new range is added, keeping them aligned with the rows that
                            ' Rows.Insert shifted.
                            Dim ShiftedRanges As PivotRanges = Me.RowRanges.FindByRow(RankRow.Index)
                            If ShiftedRanges.Count > 0 Then
                                For Each ShiftedRange As PivotRange In ShiftedRanges
                                    ShiftedRange.Row1 += 1
                                    ShiftedRange.Row2 += 1
                                Next
                            End If
                        End If
                        Dim CR As New PivotRange(RankRow.Index, RankRow.Index, Me.FixedCols, FirstDataCol - 1)
                        CR.Name = "Rank"
                        Me.RowRanges.Add(CR)
                        MyCalcRowCol.Range = CR
                    End If

                    ' The row is marked before the loops so it is skipped wherever rows are read
                    ' as ranking sources.
                    Me.Rows(MyCalcRowCol.Index).UserData = MyCalcRowCol
                    Me.CalculatedRowCols.Add(MyCalcRowCol)

                    ' Only rows whose UserData is exactly a CalculatedRowCol in ShowRankRowFirst
                    ' mode are processed; the exact type test leaves out rows holding any other
                    ' kind of UserData. The just-inserted row qualifies, as does any other row of
                    ' this mode below it.
                    For RowIndex As Integer = RankRow.Index To Me.Rows.Count - 1
                        If Me.Rows(RowIndex).UserData IsNot Nothing AndAlso Me.Rows(RowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim CalcRow As CalculatedRowCol = CType(Me.Rows(RowIndex).UserData, CalculatedRowCol)
                            If CalcRow.Mode = PivotShowMode.ShowRankRowFirst Then
                                Dim AllRankSetter As New RankSetters
                                Dim SumRanks As Double = 0.0#

                                'Rank the values of each column
                                For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                    ' Every data column whose header member is a measure is ranked
                                    ' down its full length, so all measures are handled in this
                                    ' pass, not just one.
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        ' No Visible or Width check applies here; any column with
                                        ' a measure header member takes part.
                                        If MR IsNot Nothing Then
                                            SumRanks = 0.0#
                                            AllRankSetter = New RankSetters
                                            ' SourceRow starts at the rank row, which its UserData
                                            ' skips, and runs to the bottom, so every
                                            ' non-calculated data row in the column is an input.
                                            For SourceRow As Integer = RankRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(SourceRow).UserData IsNot Nothing Then Continue For
                                                Dim MRank As New RankSetter(SourceRow)
                                                Dim CellValue As Object = Me.Item(SourceRow, ColIndex)
                                                If CellValue IsNot Nothing Then
                                                    MRank.Value = CDbl(CellValue)
                                                    ' The column's raw values are summed; for example,
                                                    ' 4, 6 and 10 give 20, which is written into the
                                                    ' rank row for this column.
                                                    SumRanks = SumRanks + CDbl(CellValue)
                                                End If
                                                AllRankSetter.Add(MRank)
                                            Next
                                            If AllRankSetter.Count > 0 Then
                                                AllRankSetter.Sort(New RankComparer)
                                                Dim vr As Integer = 1
                                                For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                                    If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                        AllRankSetter(j1).Rank = vr
                                                        AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                        vr = vr + 1
                                                    End If
                                                Next
                                                For Each R As RankSetter In AllRankSetter
                                                    If Not R.IsEmpty Then
                                                        ' The data cells in this column are overwritten by
                                                        ' ranks. The later per-measure pass reads only the
                                                        ' rank row, never these cells.
                                                        Me.SetData(R.Family, ColIndex, R.Rank)
                                                    Else
                                                        Me.SetData(R.Family, ColIndex, "")
                                                    End If
                                                Next
                                                AllRankSetter.Clear()
                                            End If
                                            ' The total goes into this column's rank-row cell,
                                            ' written as the Integer 0 when the sum is zero.
                                            If SumRanks <> 0.0# Then
                                                Me.SetData(RowIndex, ColIndex, SumRanks)
                                            Else
                                                Me.SetData(RowIndex, ColIndex, 0)
                                            End If
                                        End If
                                    End If
                                    ' Every rank-row cell from FirstDataCol on is styled,
                                    ' including calculated columns that receive no value.
                                    Me.SetCellStyle(RowIndex, ColIndex, StyleRank)
                                Next

                                'Rank the rank row per measure
                                For Each MyMeasure As PivotMeasure In Me.Measures
                                    AllRankSetter = New RankSetters
                                    SumRanks = 0.0#
                                    For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                        ' Calculated columns are skipped. A data column whose
                                        ' header member does not match the measure simply
                                        ' contributes no entry.
                                        If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(ColIndex)
                                            ' GetData reads the total written by the first pass in
                                            ' this same row.
                                            Dim CellValue As Object = Me.GetData(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    Next
                                    If AllRankSetter.Count > 0 Then
                                        AllRankSetter.Sort(New RankComparer)
                                        Dim vr As Integer = 1
                                        For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                            If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                AllRankSetter(j1).Rank = vr
                                                AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                vr = vr + 1
                                            End If
                                        Next
                                        For Each R As RankSetter In AllRankSetter
                                            If Not R.IsEmpty Then
                                                ' For example, totals 20, 35 and 5 for one measure
                                                ' become ranks 1 to 3 along the rank row, in the
                                                ' order RankComparer sets, counted from the end.
                                                Me.SetData(RowIndex, R.Family, R.Rank)
                                            Else
                                                Me.SetData(RowIndex, R.Family, "")
                                            End If
                                        Next
                                        AllRankSetter.Clear()
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankRowLast Then
                    ' Works like ShowRankRowFirst, except that the rank row is appended after the
                    ' last row, so no row ranges need shifting.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankRowLast)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Rows.Add gives the new row the index Rows.Count - 1, which it keeps
                    ' throughout the loops below because nothing else is inserted.
                    Dim RankRow As Row = Me.Rows.Add()
                    Dim MyCalcRowCol As New CalculatedRowCol(RankRow.Index, PivotShowMode.ShowRankRowLast)

                    'Adding the Titles
                    For TitleCol As Integer = Me.FixedCols To FirstDataCol - 1
                        Me.SetData(RankRow.Index, TitleCol, "Rank")
                        Me.SetCellStyle(RankRow.Index, TitleCol, StyleTitle)
                    Next

                    ' The same two-column threshold as the insert mode decides whether a named
                    ' "Rank" row range is created.
                    If FirstDataCol - Me.FixedCols > 1 Then
                        Dim CR As New PivotRange(RankRow.Index, RankRow.Index, Me.FixedCols, FirstDataCol - 1)
                        CR.Name = "Rank"
                        Me.RowRanges.Add(CR)
                        MyCalcRowCol.Range = CR
                    End If

                    Me.Rows(MyCalcRowCol.Index).UserData = MyCalcRowCol
                    Me.CalculatedRowCols.Add(MyCalcRowCol)

                    ' The scan starts at FirstDataRow because the rank row is at the bottom. Any
                    ' row holding a CalculatedRowCol in ShowRankRowLast mode is processed,
                    ' including rank rows from earlier calls.
                    For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                        If Me.Rows(RowIndex).UserData IsNot Nothing AndAlso Me.Rows(RowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim CalcRow As CalculatedRowCol = CType(Me.Rows(RowIndex).UserData, CalculatedRowCol)
                            If CalcRow.Mode = PivotShowMode.ShowRankRowLast Then
                                Dim AllRankSetter As New RankSetters
                                Dim SumRanks As Double = 0.0#

                                'Rank the values of each column
                                For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                    If Me.Cols(ColIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        ' Columns of a measure with zero width get neither a total
                                        ' nor ranks, but their rank-row cell is still styled
                                        ' below.
                                        If MR IsNot Nothing AndAlso MR.Width <> 0.0# Then
                                            SumRanks = 0.0#
                                            AllRankSetter = New RankSetters
                                            ' The source span ends at the rank row itself, which
                                            ' its UserData excludes, so every non-calculated row
                                            ' above contributes.
                                            For SourceRow As Integer = FirstDataRow To RankRow.Index
                                                If Me.Rows(SourceRow).UserData IsNot Nothing Then Continue For
                                                Dim MRank As New RankSetter(SourceRow)
                                                Dim CellValue As Object = Me.Item(SourceRow, ColIndex)
                                                If CellValue IsNot Nothing Then
                                                    MRank.Value = CDbl(CellValue)
                                                    SumRanks = SumRanks + CDbl(CellValue)
                                                End If
                                                AllRankSetter.Add(MRank)
                                            Next
                                            If AllRankSetter.Count > 0 Then
                                                AllRankSetter.Sort(New RankComparer)
                                                Dim vr As Integer = 1
                                                For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                                    If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                        AllRankSetter(j1).Rank = vr
                                                        AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                        vr = vr + 1
                                                    End If
                                                Next
                                                For Each R As RankSetter In AllRankSetter
                                                    If Not R.IsEmpty Then
                                                        ' The column's data cells take the rank numbers; an
                                                        ' entry reporting IsEmpty is written back as an
                                                        ' empty string.
                                                        Me.SetData(R.Family, ColIndex, R.Rank)
                                                    Else
                                                        Me.SetData(R.Family, ColIndex, "")
                                                    End If
                                                Next
                                                AllRankSetter.Clear()
                                            End If
                                            ' The raw column total is stored in the rank row, or
                                            ' the Integer 0 for a zero sum, ready for the
                                            ' per-measure pass.
                                            If SumRanks <> 0.0# Then
                                                Me.SetData(RowIndex, ColIndex, SumRanks)
                                            Else
                                                Me.SetData(RowIndex, ColIndex, 0)
                                            End If
                                        End If
                                    End If
                                    ' Styling sits outside the measure test, so every cell of the
                                    ' rank row from FirstDataCol on gets the RankRowLast style.
                                    Me.SetCellStyle(RowIndex, ColIndex, StyleRank)
                                Next

                                'Rank the rank row per measure
                                For Each MyMeasure As PivotMeasure In Me.Measures
                                    ' For each measure, the totals along the rank row are
                                    ' collected from the matching columns, ranked, and replaced by
                                    ' rank numbers.
                                    AllRankSetter = New RankSetters
                                    SumRanks = 0.0#
                                    For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                                        If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(ColIndex)
                                            ' GetData reads the totals written by the first pass;
                                            ' columns skipped there for zero width still hold
                                            ' whatever the new row started with.
                                            Dim CellValue As Object = Me.GetData(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    Next
                                    If AllRankSetter.Count > 0 Then
                                        AllRankSetter.Sort(New RankComparer)
                                        Dim vr As Integer = 1
                                        For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                            If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                AllRankSetter(j1).Rank = vr
                                                AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                vr = vr + 1
                                            End If
                                        Next
                                        For Each R As RankSetter In AllRankSetter
                                            If Not R.IsEmpty Then
                                                Me.SetData(RowIndex, R.Family, R.Rank)
                                            Else
                                                Me.SetData(RowIndex, R.Family, "")
                                            End If
                                        Next
                                        AllRankSetter.Clear()
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            ' With measures on the rows, each measure owns its own data rows. Rankings run down
            ' columns among the rows of one measure, and either rank rows or a single rank column
            ' are added.
            Case PivotAxisIndex.Rows
                'Measures on the rows
                '______________________________________________________________________
                If MyMode = PivotShowMode.ShowRank OrElse MyMode = PivotShowMode.ShowRankRowLast Then
                    ' ShowRank and ShowRankRowLast append one rank row per visible measure at the
                    ' bottom; unlike the column-axis layout, Width is not checked here.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankRowLast)
                    Dim StyleNormal As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)

                    For Each MyMeasure As PivotMeasure In Me.Measures
                        If Not MyMeasure.Visible Then Continue For

                        ' Rows.Add places each new rank row below everything added so far,
                        ' including rank rows for earlier measures.
                        Dim RankRow As Row = Me.Rows.Add()
                        Dim MyCalcRowCol As New CalculatedRowCol(RankRow.Index, PivotShowMode.ShowRankRowLast)

                        'Adding the Titles
                        For TitleCol As Integer = Me.FixedCols To FirstDataCol - 1
                            ' The captions use the rank style rather than the Normal style used
                            ' for titles by the other row modes.
                            Me.SetData(RankRow.Index, TitleCol, MyMeasure.Caption & " (Rank)")
                            Me.SetCellStyle(RankRow.Index, TitleCol, StyleRank)
                        Next

                        ' A named range over the row header columns is created only when there are
                        ' at least two of them.
                        If FirstDataCol - Me.FixedCols > 1 Then
                            Dim CR As New PivotRange(RankRow.Index, RankRow.Index, Me.FixedCols, FirstDataCol - 1)
                            CR.Name = MyMeasure.Caption & " (Rank)"
                            Me.RowRanges.Add(CR)
                            MyCalcRowCol.Range = CR
                        End If

                        ' The row must carry its marker before the column scan, whose row loop
                        ' runs to Rows.Count - 1 and would otherwise reach it.
                        Me.Rows(MyCalcRowCol.Index).UserData = MyCalcRowCol
                        Me.CalculatedRowCols.Add(MyCalcRowCol)

                        'Rank the values of each column
                        Dim SumRanks As Double = Double.MaxValue
                        Dim AllRankSetter As New RankSetters
                        ' For each column: calculated columns only get the named DataSumStyle in
                        ' this rank row. Data columns have this measure's rows ranked downward,
                        ' with their raw total stored in the rank row.
                        For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                            If Me.Cols(ColIndex).UserData IsNot Nothing Then
                                ' Me.Styles("DataSumStyle") looks up a style by name in the grid's
                                ' style collection.
                                Me.SetCellStyle(RankRow.Index, ColIndex, Me.Styles("DataSumStyle"))
                            Else
                                ' SumRanks starts at Double.MaxValue but is zeroed here for every
                                ' data column. The check below therefore writes the computed sum
                                ' unless it equals Double.MaxValue, and a zero sum is written as
                                ' 0.0.
                                SumRanks = 0.0#
                                AllRankSetter = New RankSetters
                                ' The row scan includes rank rows added for earlier measures;
                                ' their UserData keeps them out.
                                For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        ' Only rows whose header member is the current measure are
                                        ' ranked, so each measure's rows in a column are compared
                                        ' only with each other.
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(RowIndex)
                                            Dim CellValue As Object = Me.Item(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                ' The total is the raw sum of the measure's cells in
                                                ' this column; for example, 7, 2 and 11 give 20.
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    End If
                                Next
                                If AllRankSetter.Count > 0 Then
                                    AllRankSetter.Sort(New RankComparer)
                                    Dim vr As Integer = 1
                                    For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                        If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                            AllRankSetter(j1).Rank = vr
                                            AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                            vr = vr + 1
                                        End If
                                    Next
                                    For Each R As RankSetter In AllRankSetter
                                        If Not R.IsEmpty Then
                                            ' Rank numbers overwrite the measure's data cells in
                                            ' this column, addressed by row through R.Family.
                                            Me.SetData(R.Family, ColIndex, R.Rank)
                                        Else
                                            Me.SetData(R.Family, ColIndex, "")
                                        End If
                                    Next
                                    AllRankSetter.Clear()
                                End If
                                If SumRanks <> Double.MaxValue Then
                                    Me.SetData(RankRow.Index, ColIndex, SumRanks)
                                Else
                                    Me.SetData(RankRow.Index, ColIndex, 0)
                                End If
                                ' The rank style replaces the DataSumStyle only for data columns;
                                ' calculated columns keep the style set above.
                                Me.SetCellStyle(RankRow.Index, ColIndex, StyleRank)
                            End If
                        Next

                        'Rank the rank row
                        SumRanks = 0.0#
                        ' The totals of all data columns are ranked against each other along the
                        ' rank row and replaced by rank numbers. Columns are not filtered by
                        ' measure here because the whole row belongs to one measure.
                        AllRankSetter = New RankSetters
                        For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                            If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
                            Dim MRank As New RankSetter(ColIndex)
                            ' Each value read here is the total written just above; a column whose
                            ' sum was zero takes part with 0.
                            Dim CellValue As Object = Me.GetData(RankRow.Index, ColIndex)
                            If CellValue IsNot Nothing Then MRank.Value = CDbl(CellValue)
                            AllRankSetter.Add(MRank)
                        Next
                        If AllRankSetter.Count > 0 Then
                            AllRankSetter.Sort(New RankComparer)
                            Dim vr As Integer = 1
                            For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                    AllRankSetter(j1).Rank = vr
                                    AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                    vr = vr + 1
                                End If
                            Next
                            For Each R As RankSetter In AllRankSetter
                                If Not R.IsEmpty Then
                                    ' The write-back runs along the rank row, with R.Family giving
                                    ' the column.
                                    Me.SetData(RankRow.Index, R.Family, R.Rank)
                                Else
                                    Me.SetData(RankRow.Index, R.Family, "")
                                End If
                            Next
                            AllRankSetter.Clear()
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankRowFirst Then
                    ' Rank rows are inserted at the top of the data area, one per visible measure,
                    ' stacked in measure order by InsertOffset. With FirstDataRow = 3 and two
                    ' measures, rows 3 and 4 are rank rows and the data begins at 5.
                    Dim InsertOffset As Integer = -1
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankRowFirst)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)

                    For Each MyMeasure As PivotMeasure In Me.Measures
                        If Not MyMeasure.Visible Then Continue For

                        InsertOffset = InsertOffset + 1
                        ' Inserting pushes every row at or below this index down by one. Earlier
                        ' rank rows lie above and keep their indices.
                        Dim RankRow As Row = Me.Rows.Insert(FirstDataRow + InsertOffset)
                        Dim MyCalcRowCol As New CalculatedRowCol(RankRow.Index, PivotShowMode.ShowRankRowFirst)

                        'Adding the Titles
                        For TitleCol As Integer = Me.FixedCols To FirstDataCol - 1
                            ' The caption names the measure, and the title uses the Normal style
                            ' in this mode.
                            Me.SetData(RankRow.Index, TitleCol, MyMeasure.Caption & " (Rank)")
                            Me.SetCellStyle(RankRow.Index, TitleCol, StyleTitle)
                        Next

                        If FirstDataCol - Me.FixedCols > 1 Then
                            If Me.RowRanges.Count > 0 Then
                                ' Row ranges returned by FindByRow for the inserted index move
                                ' down by one before the new range is added, matching the rows
                                ' that Rows.Insert shifted.
                                Dim ShiftedRanges As PivotRanges = Me.RowRanges.FindByRow(RankRow.Index)
                                If ShiftedRanges.Count > 0 Then
                                    For Each ShiftedRange As PivotRange In ShiftedRanges
                                        ShiftedRange.Row1 += 1
                                        ShiftedRange.Row2 += 1
                                    Next
                                End If
                            End If
                            Dim CR As New PivotRange(RankRow.Index, RankRow.Index, Me.FixedCols, FirstDataCol - 1)
                            CR.Name = MyMeasure.Caption & " (Rank)"
                            Me.RowRanges.Add(CR)
                            MyCalcRowCol.Range = CR
                        End If

                        ' The marker makes the column scan skip this row even though it sits
                        ' inside the data area.
                        Me.Rows(MyCalcRowCol.Index).UserData = MyCalcRowCol
                        Me.CalculatedRowCols.Add(MyCalcRowCol)

                        'Rank the values of each column
                        Dim AllRankSetter As New RankSetters
                        Dim SumRanks As Double = 0.0#
                        ' The ranking matches the appended layout, except that calculated columns
                        ' in the rank row get the RankRowFirst style instead of DataSumStyle.
                        For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                            If Me.Cols(ColIndex).UserData IsNot Nothing Then
                                Me.SetCellStyle(RankRow.Index, ColIndex, StyleRank)
                            Else
                                SumRanks = 0.0#
                                AllRankSetter = New RankSetters
                                ' The scan starts at FirstDataRow, which is now occupied by rank
                                ' rows; they are skipped by their UserData.
                                For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(RowIndex)
                                            Dim CellValue As Object = Me.Item(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    End If
                                Next
                                If AllRankSetter.Count > 0 Then
                                    AllRankSetter.Sort(New RankComparer)
                                    Dim vr As Integer = 1
                                    For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                        If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                            AllRankSetter(j1).Rank = vr
                                            AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                            vr = vr + 1
                                        End If
                                    Next
                                    For Each R As RankSetter In AllRankSetter
                                        If Not R.IsEmpty Then
                                            Me.SetData(R.Family, ColIndex, R.Rank)
                                        Else
                                            Me.SetData(R.Family, ColIndex, "")
                                        End If
                                    Next
                                    AllRankSetter.Clear()
                                End If
                                ' A zero sum is written as the Integer 0; otherwise the raw Double
                                ' total goes into the rank row.
                                If SumRanks <> 0.0# Then
                                    Me.SetData(RankRow.Index, ColIndex, SumRanks)
                                Else
                                    Me.SetData(RankRow.Index, ColIndex, 0)
                                End If
                                Me.SetCellStyle(RankRow.Index, ColIndex, StyleRank)
                            End If
                        Next

                        'Rank the rank row
                        AllRankSetter = New RankSetters
                        SumRanks = 0.0#
                        ' The rank row's totals are ranked across all data columns, then
                        ' overwritten by their ranks.
                        For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                            If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
                            Dim MRank As New RankSetter(ColIndex)
                            ' GetData returns the totals written in the first pass; calculated
                            ' columns were skipped above and hold no total.
                            Dim CellValue As Object = Me.GetData(RankRow.Index, ColIndex)
                            If CellValue IsNot Nothing Then
                                MRank.Value = CDbl(CellValue)
                                SumRanks = SumRanks + CDbl(CellValue)
                            End If
                            AllRankSetter.Add(MRank)
                        Next
                        If AllRankSetter.Count > 0 Then
                            AllRankSetter.Sort(New RankComparer)
                            Dim vr As Integer = 1
                            For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                    AllRankSetter(j1).Rank = vr
                                    AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                    vr = vr + 1
                                End If
                            Next
                            For Each R As RankSetter In AllRankSetter
                                If Not R.IsEmpty Then
                                    ' The ranks are written along the rank row at the columns
                                    ' carried in R.Family; entries reporting IsEmpty become empty
                                    ' strings.
                                    Me.SetData(RankRow.Index, R.Family, R.Rank)
                                Else
                                    Me.SetData(RankRow.Index, R.Family, "")
                                End If
                            Next
                            AllRankSetter.Clear()
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankColumnFirst Then
                    ' A single rank column for all measures is inserted as the first data column.
                    ' In each data row it ends up holding the rank of that row's total among the
                    ' rows of the same measure.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankColumnFirst)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Cols.Insert shifts all data columns one to the right, so FirstDataCol now
                    ' addresses the rank column.
                    Dim RankCol As Column = Me.Cols.Insert(FirstDataCol)
                    Dim MyCalcRowCol As New CalculatedRowCol(RankCol.Index, PivotShowMode.ShowRankColumnFirst)

                    'Adding the Titles
                    For TitleRow As Integer = Me.FixedRows To FirstDataRow - 1
                        Me.SetData(TitleRow, RankCol.Index, "Rank")
                        Me.SetCellStyle(TitleRow, RankCol.Index, StyleTitle)
                    Next

                    ' Column ranges exist only with several header rows, so the shifting and the
                    ' new "Rank" range are limited to that case.
                    If FirstDataRow - Me.FixedRows > 1 Then
                        If Me.ColRanges.Count > 0 Then
                            ' Ranges returned by FindByCol for the inserted index are moved one
                            ' column right before the new range is added, so they follow their
                            ' shifted columns.
                            Dim ShiftedRanges As PivotRanges = Me.ColRanges.FindByCol(RankCol.Index)
                            If ShiftedRanges.Count > 0 Then
                                For Each ShiftedRange As PivotRange In ShiftedRanges
                                    ShiftedRange.Col1 += 1
                                    ShiftedRange.Col2 += 1
                                Next
                            End If
                        End If
                        Dim CR As New PivotRange(Me.FixedRows, FirstDataRow - 1, RankCol.Index, RankCol.Index)
                        CR.Name = "Rank"
                        Me.ColRanges.Add(CR)
                        MyCalcRowCol.Range = CR
                    End If

                    ' The marker is set before the scans so the rank column is never read as a
                    ' data column.
                    Me.Cols(MyCalcRowCol.Index).UserData = MyCalcRowCol
                    Me.CalculatedRowCols.Add(MyCalcRowCol)

                    ' Starting at the rank column, only columns holding a ShowRankColumnFirst
                    ' CalculatedRowCol are processed; the one just inserted is among them.
                    For ColIndex As Integer = RankCol.Index To Me.Cols.Count - 1
                        If Me.Cols(ColIndex).UserData IsNot Nothing AndAlso Me.Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim CalcCol As CalculatedRowCol = CType(Me.Cols(ColIndex).UserData, CalculatedRowCol)
                            If CalcCol.Mode = PivotShowMode.ShowRankColumnFirst Then
                                Dim AllRankSetter As New RankSetters
                                Dim SumRanks As Double = 0.0#

                                'Rank the values of each row
                                For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                    ' Each non-calculated row with a measure header member is
                                    ' ranked across its data columns, so rows of every measure are
                                    ' handled in this pass.
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing Then
                                            SumRanks = 0.0#
                                            AllRankSetter = New RankSetters
                                            ' The span starts at the rank column, which is skipped
                                            ' by its UserData, so all data columns of the row
                                            ' contribute.
                                            For SourceCol As Integer = RankCol.Index To Me.Cols.Count - 1
                                                If Me.Cols(SourceCol).UserData IsNot Nothing Then Continue For
                                                Dim MRank As New RankSetter(SourceCol)
                                                Dim CellValue As Object = Me.Item(RowIndex, SourceCol)
                                                If CellValue IsNot Nothing Then
                                                    MRank.Value = CDbl(CellValue)
                                                    ' The raw values are summed; for example, 12, 3 and
                                                    ' 5 give 20, which goes into this row's rank cell.
                                                    SumRanks = SumRanks + CDbl(CellValue)
                                                End If
                                                AllRankSetter.Add(MRank)
                                            Next
                                            If AllRankSetter.Count > 0 Then
                                                AllRankSetter.Sort(New RankComparer)
                                                Dim vr As Integer = 1
                                                For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                                    If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                        AllRankSetter(j1).Rank = vr
                                                        AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                        vr = vr + 1
                                                    End If
                                                Next
                                                For Each R As RankSetter In AllRankSetter
                                                    If Not R.IsEmpty Then
                                                        ' The row's data cells are replaced by rank numbers,
                                                        ' addressed by column through R.Family.
                                                        Me.SetData(RowIndex, R.Family, R.Rank)
                                                    Else
                                                        Me.SetData(RowIndex, R.Family, "")
                                                    End If
                                                Next
                                                AllRankSetter.Clear()
                                            End If
                                            ' The row total is written into the rank column, as
                                            ' the Integer 0 when the sum is zero.
                                            If SumRanks <> 0.0# Then
                                                Me.SetData(RowIndex, ColIndex, SumRanks)
                                            Else
                                                Me.SetData(RowIndex, ColIndex, 0)
                                            End If
                                        End If
                                    End If
                                    ' Every row of the rank column is styled, calculated rows
                                    ' included, even those that receive no value.
                                    Me.SetCellStyle(RowIndex, ColIndex, StyleRank)
                                Next

                                'Rank the rank column per measure
                                For Each MyMeasure As PivotMeasure In Me.Measures
                                    ' Second pass: for each measure, the row totals in the rank
                                    ' column are ranked among that measure's rows only and
                                    ' replaced by ranks.
                                    AllRankSetter = New RankSetters
                                    SumRanks = 0.0#
                                    For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(RowIndex)
                                            ' GetData reads the totals written by the first pass
                                            ' in this same column.
                                            Dim CellValue As Object = Me.GetData(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    Next
                                    If AllRankSetter.Count > 0 Then
                                        AllRankSetter.Sort(New RankComparer)
                                        Dim vr As Integer = 1
                                        For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                            If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                AllRankSetter(j1).Rank = vr
                                                AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                vr = vr + 1
                                            End If
                                        Next
                                        For Each R As RankSetter In AllRankSetter
                                            If Not R.IsEmpty Then
                                                ' Ranks are written down the rank column at the rows
                                                ' carried in R.Family.
                                                Me.SetData(R.Family, ColIndex, R.Rank)
                                            Else
                                                Me.SetData(R.Family, ColIndex, "")
                                            End If
                                        Next
                                        AllRankSetter.Clear()
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.ShowRankColumnLast Then
                    ' Works like the column-first mode, except that the rank column is appended at
                    ' the right edge, so no column ranges are shifted.
                    Dim StyleRank As CellStyle = Me.GetPivotStyle(PivotTableStyles.RankColumnLast)
                    Dim StyleTitle As CellStyle = Me.GetPivotStyle(PivotTableStyles.Normal)
                    ' Cols.Add gives the new column the index Cols.Count - 1, and the loops below
                    ' rely on that index staying fixed.
                    Dim RankCol As Column = Me.Cols.Add()
                    Dim MyCalcRowCol As New CalculatedRowCol(RankCol.Index, PivotShowMode.ShowRankColumnLast)

                    'Adding the Titles
                    For TitleRow As Integer = Me.FixedRows To FirstDataRow - 1
                        Me.SetData(TitleRow, RankCol.Index, "Rank")
                        Me.SetCellStyle(TitleRow, RankCol.Index, StyleTitle)
                    Next

                    ' With at least two header rows, the header cells of the new column form a
                    ' named "Rank" range.
                    If FirstDataRow - Me.FixedRows > 1 Then
                        Dim CR As New PivotRange(Me.FixedRows, FirstDataRow - 1, RankCol.Index, RankCol.Index)
                        CR.Name = "Rank"
                        Me.ColRanges.Add(CR)
                        MyCalcRowCol.Range = CR
                    End If

                    Me.Cols(MyCalcRowCol.Index).UserData = MyCalcRowCol
                    Me.CalculatedRowCols.Add(MyCalcRowCol)

                    ' The scan starts at FirstDataCol. Any column holding a CalculatedRowCol in
                    ' ShowRankColumnLast mode is processed, the appended one included.
                    For ColIndex As Integer = FirstDataCol To Me.Cols.Count - 1
                        If Me.Cols(ColIndex).UserData IsNot Nothing AndAlso Me.Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim CalcCol As CalculatedRowCol = CType(Me.Cols(ColIndex).UserData, CalculatedRowCol)
                            If CalcCol.Mode = PivotShowMode.ShowRankColumnLast Then
                                Dim AllRankSetter As New RankSetters
                                Dim SumRanks As Double = 0.0#

                                'Rank the values of each row
                                For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        ' There is no Width test here; every non-calculated row
                                        ' with a measure header member gets ranked.
                                        If MR IsNot Nothing Then
                                            SumRanks = 0.0#
                                            AllRankSetter = New RankSetters
                                            ' The source span ends at the rank column itself,
                                            ' which is skipped, so every data column left of it is
                                            ' ranked.
                                            For SourceCol As Integer = FirstDataCol To RankCol.Index
                                                If Me.Cols(SourceCol).UserData IsNot Nothing Then Continue For
                                                Dim MRank As New RankSetter(SourceCol)
                                                Dim CellValue As Object = Me.Item(RowIndex, SourceCol)
                                                If CellValue IsNot Nothing Then
                                                    MRank.Value = CDbl(CellValue)
                                                    SumRanks = SumRanks + CDbl(CellValue)
                                                End If
                                                AllRankSetter.Add(MRank)
                                            Next
                                            If AllRankSetter.Count > 0 Then
                                                AllRankSetter.Sort(New RankComparer)
                                                Dim vr As Integer = 1
                                                For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                                    If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                        AllRankSetter(j1).Rank = vr
                                                        AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                        vr = vr + 1
                                                    End If
                                                Next
                                                For Each R As RankSetter In AllRankSetter
                                                    If Not R.IsEmpty Then
                                                        Me.SetData(RowIndex, R.Family, R.Rank)
                                                    Else
                                                        Me.SetData(RowIndex, R.Family, "")
                                                    End If
                                                Next
                                                AllRankSetter.Clear()
                                            End If
                                            ' The row's raw total is stored in the rank column, as
                                            ' the Integer 0 for a zero sum, ready for the
                                            ' per-measure pass.
                                            If SumRanks <> 0.0# Then
                                                Me.SetData(RowIndex, ColIndex, SumRanks)
                                            Else
                                                Me.SetData(RowIndex, ColIndex, 0)
                                            End If
                                        End If
                                    End If
                                    ' Styling sits outside the row tests, so every row of the rank
                                    ' column from FirstDataRow down gets the RankColumnLast style.
                                    Me.SetCellStyle(RowIndex, ColIndex, StyleRank)
                                Next

                                'Rank the rank column per measure
                                For Each MyMeasure As PivotMeasure In Me.Measures
                                    ' Each measure's row totals in the rank column are ranked
                                    ' against one another, with other measures' rows left out by
                                    ' the header match.
                                    AllRankSetter = New RankSetters
                                    SumRanks = 0.0#
                                    For RowIndex As Integer = FirstDataRow To Me.Rows.Count - 1
                                        If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
                                        Dim MR As PivotMeasure = CType(Me.GetHeadersLevelMember(RowIndex, ColIndex), PivotMeasure)
                                        If MR IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, MR.UniqueName) Then
                                            Dim MRank As New RankSetter(RowIndex)
                                            ' The value read is the total the first pass wrote; a
                                            ' row with a zero sum takes part with 0.
                                            Dim CellValue As Object = Me.GetData(RowIndex, ColIndex)
                                            If CellValue IsNot Nothing Then
                                                MRank.Value = CDbl(CellValue)
                                                SumRanks = SumRanks + CDbl(CellValue)
                                            End If
                                            AllRankSetter.Add(MRank)
                                        End If
                                    Next
                                    If AllRankSetter.Count > 0 Then
                                        AllRankSetter.Sort(New RankComparer)
                                        Dim vr As Integer = 1
                                        For j1 As Integer = AllRankSetter.Count - 1 To 0 Step -1
                                            If Not AllRankSetter(j1).IsEmpty AndAlso AllRankSetter(j1).Rank = 0 Then
                                                AllRankSetter(j1).Rank = vr
                                                AllRankSetter(j1).SetRankForFamily(AllRankSetter)
                                                vr = vr + 1
                                            End If
                                        Next
                                        For Each R As RankSetter In AllRankSetter
                                            If Not R.IsEmpty Then
                                                ' The totals are replaced by ranks down the rank
                                                ' column, row by row through R.Family.
                                                Me.SetData(R.Family, ColIndex, R.Rank)
                                            Else
                                                Me.SetData(R.Family, ColIndex, "")
                                            End If
                                        Next
                                        AllRankSetter.Clear()
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
End Class
