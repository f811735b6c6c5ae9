' Adds rank rows or rank columns to the pivot grid and fills them, replacing measure values with
' rank numbers. OnShowRank picks a layout from MeasuresPosition and the requested PivotShowMode.
' It then inserts or appends a grid line, labels its header cells and registers it in
' CalculatedRowCols, and also in the category range lists when the header has more than one line.
' Each new line is tagged through its UserData with a CalculatedRowCol, and the data loops treat
' any row or column whose UserData is set as non-data and skip it. Each ranking step collects one
' RankSetter per cell, sorts them with RankComparer, numbers them from the end of the sorted list,
' and writes the numbers back into the grid over the values they came from.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Private methods"

    ''' <summary>
    ''' Builds rank lines for the current layout. With measures on columns (NotSet, None or
    ''' OnColumns), Auto, AsColumn and AsFirstColumn add one rank column per ranked measure, while
    ''' AsFirstRow and AsRow add a single row labelled "Rank". With measures on rows, Auto, AsRow
    ''' and AsFirstRow add one rank row per ranked measure, while AsFirstColumn and AsColumn add a
    ''' single "Rank" column. Cells are changed in place. Every block reads and sums a group's
    ''' values before overwriting any of them with ranks.
    ''' </summary>
    Private Sub OnShowRank(ByVal MyMode As PivotShowMode)
        Dim ItemCount, FirstRow, FirstCol As Integer
        ' TargetIndex walks the calculated lines in the single-line modes, iRow and iCol walk grid
        ' cells, i walks the sorted setters backwards, and RankCounter is the next rank number to
        ' hand out.
        Dim TargetIndex, iRow, iCol, i, MeasureIndex, RankCounter As Integer
        Dim MyStyle, HeaderStyle As CellStyle
        Dim NewRow As Row
        Dim NewCol As Column
        Dim MyCalculatedRowCol As CalculatedRowCol
        Dim MyMeasure, CellMeasure As PivotMeasure
        Dim MyRankSetters As RankSetters
        Dim MyRankSetter As RankSetter
        ' MyPivotRange is the header span of a newly added rank line; MyPivotRanges and RangeItem
        ' hold existing spans that an insertion pushes one place over.
        Dim MyPivotRange, RangeItem As PivotRange
        Dim MyPivotRanges As PivotRanges
        ' Total is the running sum of one rank group's values; it is written into the rank line
        ' before that line is itself ranked.
        Dim Total As Double
        ' MyValue is an Object because a cell can hold Nothing, a number, or the empty string that
        ' the write-back stores for empty setters.
        Dim MyValue As Object

        ' With no measures there is nothing to rank, so the method returns before the grid is
        ' touched.
        ItemCount = Me.MeasureCount
        If ItemCount <= 0 Then Exit Sub
        ' Both start indices are read once. Every later insertion happens at or after these
        ' positions, so the captured values still point at the first data row and column. Inserted
        ' lines are told apart from data lines by UserData, not by position.
        FirstRow = Me.DataStartRowIndex
        FirstCol = Me.DataStartColumnIndex

        ' Only the listed positions are handled; any other MeasuresPosition value leaves the grid
        ' unchanged because the Select has no Case Else.
        Select Case Me.MeasuresPosition
            Case PivotMeasuresPosition.NotSet, PivotMeasuresPosition.None, PivotMeasuresPosition.OnColumns
                ' With measures on columns, Auto behaves as AsColumn: one rank column per ranked
                ' measure, appended at the right edge of the grid.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.AsColumn Then
                    ''''''''''   AS C O L U M N    '''''''''''
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankColumnStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.ColumnHeaderStyle), CellStyle)
                    ' Only measures with ShowRank set get a rank column. Cells of other measures
                    ' keep their values.
                    For Each MyMeasure In Me.AxisMeasures
                        If MyMeasure.ShowRank Then
                            ' A measure whose Divider is 0 is passed over, so it gets no rank
                            ' column and its cells keep their values.
                            If MyMeasure.Divider = 0 Then Continue For
                            ' Appending at the end displaces no existing column, so the header
                            ' ranges need no adjustment here, unlike in the inserting branches
                            ' below.
                            NewCol = Me.Cols.Add()
                            ' The CalculatedRowCol records the new column's index and mode; later
                            ' scans find calculated lines through this object stored in UserData.
                            MyCalculatedRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.AsColumn)
                            ' Each column header row, from ColumnCategoriesHeaderStartRowIndex to
                            ' the row above the data, gets the same caption, for example "Sales
                            ' (Rank)" for a measure captioned Sales.
                            For iRow = Me.ColumnCategoriesHeaderStartRowIndex To FirstRow - 1
                                Me.SetData(iRow, NewCol.Index, MyMeasure.Caption & " (Rank)")
                                Me.SetCellStyle(iRow, NewCol.Index, HeaderStyle)
                            Next
                            ' A range is registered only when the header spans more than one row.
                            ' With ColumnCategoriesHeaderStartRowIndex 1 and FirstRow 4 the
                            ' difference is 3, giving a range over rows 1 to 3 of the new column.
                            ' With a single header row no range is made and the CalculatedRowCol
                            ' keeps no Range.
                            If FirstRow - Me.ColumnCategoriesHeaderStartRowIndex > 1 Then
                                MyPivotRange = New PivotRange(Me.ColumnCategoriesHeaderStartRowIndex, FirstRow - 1, NewCol.Index, NewCol.Index)
                                MyPivotRange.Caption = MyMeasure.Caption & " (Rank)"
                                Me.ColumnCategoriesRanges.Add(MyPivotRange)
                                MyCalculatedRowCol.Range = MyPivotRange
                            End If
                            ' The new column must be tagged before the fill loops run. Those loops
                            ' go up to Cols.Count - 1, which now includes the empty new column,
                            ' and they treat only columns whose UserData is Nothing as data.
                            Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            ' CalculatedRowCols lists the calculated lines next to the UserData
                            ' tags on the grid, so both places know about this column.
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                            Total = 0
                            MyRankSetters = New RankSetters
                            ' First pass, row by row: rank this measure's cells within each data
                            ' row and put the row's sum into the rank column. For example, a row
                            ' with this measure's cells 10 and 30 gets ranks in those two cells
                            ' and 40 in the rank column.
                            For iRow = FirstRow To Me.Rows.Count - 1
                                ' Rows tagged through UserData are not data rows; in the new
                                ' column they only receive the rank style and hold no sum.
                                If Me.Rows(iRow).UserData IsNot Nothing Then
                                    Me.SetCellStyle(iRow, NewCol.Index, MyStyle)
                                Else
                                    ' The sum and the setter list start fresh for each data row,
                                    ' so each row is ranked on its own.
                                    Total = 0
                                    MyRankSetters = New RankSetters
                                    For iCol = FirstCol To Me.Cols.Count - 1
                                        ' Tagged columns, including the one just appended and any
                                        ' earlier rank columns, are skipped so that ranks and sums
                                        ' do not feed back into the ranking.
                                        If Me.Cols(iCol).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, iCol), PivotMeasure)
                                            ' Only cells of this measure take part; with two
                                            ' measures interleaved across the column categories,
                                            ' the other measure's cells are left out of both the
                                            ' ranking and the sum. String.Equals compares
                                            ' UniqueName ordinally and case-sensitively.
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iCol)
                                                ' The setter keeps the grid column index so the rank
                                                ' can be written back into the same cell. A Nothing
                                                ' cell leaves Quantity unassigned and adds nothing
                                                ' to Total; any other value must be convertible by
                                                ' CDbl or the conversion throws.
                                                MyValue = Me(iRow, iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        End If
                                    Next
                                    ' An empty list, meaning no cell of this measure in the row,
                                    ' leaves the row's cells untouched. The rank column still
                                    ' receives a sum, which is then 0.
                                    If MyRankSetters.Count > 0 Then
                                        ' After sorting, the setters are in RankComparer order,
                                        ' and the numbering below starts from the end of that
                                        ' order.
                                        MyRankSetters.Sort(New RankComparer)
                                        RankCounter = 1
                                        ' Walking from the last sorted setter to the first hands
                                        ' out 1, 2, 3 and so on. With the sorted list [a, b, c]
                                        ' and none empty, c gets 1, b gets 2 and a gets 3.
                                        For i = MyRankSetters.Count - 1 To 0 Step -1
                                            ' An empty setter gets no number. A setter whose Rank
                                            ' is already nonzero was given one through
                                            ' SetRankForFamily from a setter visited earlier. Both
                                            ' are passed over without using up a counter value.
                                            If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                MyRankSetters(i).Rank = RankCounter
                                                ' SetRankForFamily receives the whole list, so it
                                                ' can pass this rank on to other setters. Those are
                                                ' then skipped by the Rank = 0 test, and RankCounter
                                                ' advances only once for all of them.
                                                MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                RankCounter += 1
                                            End If
                                        Next
                                        ' Write-back replaces each ranked cell's value with its
                                        ' rank number and blanks the cells of empty setters. After
                                        ' this loop the row no longer holds this measure's
                                        ' original values.
                                        For Each MyRankSetter In MyRankSetters
                                            If MyRankSetter.IsEmpty Then
                                                Me.SetData(iRow, MyRankSetter.Index, "")
                                            Else
                                                Me.SetData(iRow, MyRankSetter.Index, MyRankSetter.Rank)
                                            End If
                                        Next
                                        MyRankSetters.Clear()
                                    End If
                                    ' The sum was taken from the values before they were
                                    ' overwritten. Both branches store it in the rank column, with
                                    ' a zero sum stored as the integer 0.
                                    If Total <> 0 Then
                                        Me.SetData(iRow, NewCol.Index, Total)
                                    Else
                                        Me.SetData(iRow, NewCol.Index, 0)
                                    End If
                                    Me.SetCellStyle(iRow, NewCol.Index, MyStyle)
                                End If
                            Next
                            ' Second pass: rank the data rows by the sums just written into the
                            ' rank column, so that the column ends up showing each row's position
                            ' instead of its sum.
                            Total = 0
                            MyRankSetters = New RankSetters
                            For iRow = FirstRow To Me.Rows.Count - 1
                                ' Tagged rows received no sum in the first pass and are kept out
                                ' of this ranking.
                                If Me.Rows(iRow).UserData IsNot Nothing Then Continue For
                                ' Here the setter index is a row index because the ranking runs
                                ' down the rank column.
                                MyRankSetter = New RankSetter(iRow)
                                ' The first pass wrote a number, the sum or 0, into the rank
                                ' column for each data row, so Quantity is set for each setter
                                ' built here.
                                MyValue = Me.GetData(iRow, NewCol.Index)
                                If MyValue IsNot Nothing Then
                                    MyRankSetter.Quantity = CDbl(MyValue)
                                End If
                                MyRankSetters.Add(MyRankSetter)
                            Next
                            ' This uses the same numbering rule as above: the last setter in
                            ' RankComparer order gets 1, and setters already ranked through
                            ' SetRankForFamily are skipped.
                            If MyRankSetters.Count > 0 Then
                                MyRankSetters.Sort(New RankComparer)
                                RankCounter = 1
                                For i = MyRankSetters.Count - 1 To 0 Step -1
                                    If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                        MyRankSetters(i).Rank = RankCounter
                                        MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                        RankCounter += 1
                                    End If
                                Next
                                ' Each sum is overwritten by its row's rank; rows whose setter
                                ' reports IsEmpty are blanked.
                                For Each MyRankSetter In MyRankSetters
                                    If MyRankSetter.IsEmpty Then
                                        Me.SetData(MyRankSetter.Index, NewCol.Index, "")
                                    Else
                                        Me.SetData(MyRankSetter.Index, NewCol.Index, MyRankSetter.Rank)
                                    End If
                                Next
                                MyRankSetters.Clear()
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsFirstColumn Then
                    ' MeasureIndex counts ranked measures, so each new rank column goes right
                    ' after the previous one. With measures A (ranked), B (not ranked) and C
                    ' (ranked) and FirstCol 2, A's rank column lands at 2 and C's at 3, keeping
                    ' measure order at the left edge of the data.
                    MeasureIndex = -1
                    ' This branch uses the first-column rank style for data cells, while the
                    ' captions still use the column header style.
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankFirstColumnStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.ColumnHeaderStyle), CellStyle)
                    For Each MyMeasure In Me.AxisMeasures
                        If MyMeasure.ShowRank Then
                            ' As in the appended case, a zero Divider excludes the measure, and
                            ' the excluded measure does not advance MeasureIndex.
                            If MyMeasure.Divider = 0 Then Continue For
                            MeasureIndex += 1
                            ' Inserting moves every column from this index one place to the right.
                            ' The grid moves its cells, but the PivotRange objects hold plain
                            ' indices and are shifted by hand below.
                            NewCol = Me.Cols.Insert(FirstCol + MeasureIndex)
                            ' FirstCol + MeasureIndex equals NewCol.Index, because the column was
                            ' just inserted at that position.
                            MyCalculatedRowCol = New CalculatedRowCol(FirstCol + MeasureIndex, PivotShowMode.AsFirstColumn)
                            For iRow = Me.ColumnCategoriesHeaderStartRowIndex To FirstRow - 1
                                Me.SetData(iRow, NewCol.Index, MyMeasure.Caption & " (Rank)")
                                Me.SetCellStyle(iRow, NewCol.Index, HeaderStyle)
                            Next
                            ' Ranges exist only for multi-row column headers, so shifting and
                            ' adding are both limited to that case.
                            If FirstRow - Me.ColumnCategoriesHeaderStartRowIndex > 1 Then
                                If Me.ColumnCategoriesRanges.Count > 0 Then
                                    ' GetRangesByColumn returns the header ranges for the new
                                    ' column's index; those ranges now describe the column pushed
                                    ' one place right, so their first and last column indices are
                                    ' increased by one. With a range on column 4 and an insertion
                                    ' at 4, the range moves to column 5. This happens before the
                                    ' new range is added, so only existing ranges are moved.
                                    MyPivotRanges = CType(Me.ColumnCategoriesRanges.GetRangesByColumn(NewCol.Index), PivotRanges)
                                    If MyPivotRanges.Count > 0 Then
                                        For Each RangeItem In MyPivotRanges
                                            RangeItem.FirstColumnIndex += 1
                                            RangeItem.LastColumnIndex += 1
                                        Next
                                    End If
                                End If
                                ' The new range covers all column header rows, but only the
                                ' inserted column.
                                MyPivotRange = New PivotRange(Me.ColumnCategoriesHeaderStartRowIndex, FirstRow - 1, NewCol.Index, NewCol.Index)
                                MyPivotRange.Caption = MyMeasure.Caption & " (Rank)"
                                Me.ColumnCategoriesRanges.Add(MyPivotRange)
                                MyCalculatedRowCol.Range = MyPivotRange
                            End If
                            ' Tagging the inserted column keeps it out of the data scan below,
                            ' even though it lies inside the FirstCol to Cols.Count - 1 interval
                            ' that scan walks.
                            Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                            Total = 0
                            MyRankSetters = New RankSetters
                            ' Per data row, the cells of this measure are ranked within the row
                            ' and the row sum is stored in the inserted rank column, exactly as in
                            ' the appended-column branch.
                            For iRow = FirstRow To Me.Rows.Count - 1
                                ' The setter list is recreated at the top of every row iteration,
                                ' before the tagged-row test, so each row starts empty.
                                MyRankSetters = New RankSetters
                                If Me.Rows(iRow).UserData IsNot Nothing Then
                                    Me.SetCellStyle(iRow, NewCol.Index, MyStyle)
                                Else
                                    Total = 0
                                    For iCol = FirstCol To Me.Cols.Count - 1
                                        ' Tagged columns, including every inserted rank column,
                                        ' are excluded so only genuine data cells are ranked and
                                        ' summed.
                                        If Me.Cols(iCol).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, iCol), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyValue = Me(iRow, iCol)
                                                MyRankSetter = New RankSetter(iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        End If
                                    Next
                                    ' Rows without any cell of this measure keep their cells, and
                                    ' the rank column receives 0.
                                    If MyRankSetters.Count > 0 Then
                                        MyRankSetters.Sort(New RankComparer)
                                        RankCounter = 1
                                        For i = MyRankSetters.Count - 1 To 0 Step -1
                                            If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                MyRankSetters(i).Rank = RankCounter
                                                MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                RankCounter += 1
                                            End If
                                        Next
                                        For Each MyRankSetter In MyRankSetters
                                            If MyRankSetter.IsEmpty Then
                                                Me.SetData(iRow, MyRankSetter.Index, "")
                                            Else
                                                Me.SetData(iRow, MyRankSetter.Index, MyRankSetter.Rank)
                                            End If
                                        Next
                                        MyRankSetters.Clear()
                                    End If
                                    ' The row sum of the original values goes into the rank
                                    ' column; a zero sum is stored as 0.
                                    If Total <> 0 Then
                                        Me.SetData(iRow, NewCol.Index, Total)
                                    Else
                                        Me.SetData(iRow, NewCol.Index, 0)
                                    End If
                                    Me.SetCellStyle(iRow, NewCol.Index, MyStyle)
                                End If
                            Next
                            ' Second pass: the data rows are ranked by the sums in the inserted
                            ' column, and each sum is replaced by its row's position.
                            Total = 0
                            MyRankSetters = New RankSetters
                            For iRow = FirstRow To Me.Rows.Count - 1
                                ' Tagged rows hold no sum and stay out of the ranking.
                                If Me.Rows(iRow).UserData IsNot Nothing Then Continue For
                                MyRankSetter = New RankSetter(iRow)
                                MyValue = Me.GetData(iRow, NewCol.Index)
                                If MyValue IsNot Nothing Then
                                    MyRankSetter.Quantity = CDbl(MyValue)
                                End If
                                MyRankSetters.Add(MyRankSetter)
                            Next
                            ' Numbering and write-back follow the same rule as the first pass.
                            ' Rows with an empty setter are blanked in the rank column.
                            If MyRankSetters.Count > 0 Then
                                MyRankSetters.Sort(New RankComparer)
                                RankCounter = 1
                                For i = MyRankSetters.Count - 1 To 0 Step -1
                                    If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                        MyRankSetters(i).Rank = RankCounter
                                        MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                        RankCounter += 1
                                    End If
                                Next
                                For Each MyRankSetter In MyRankSetters
                                    If MyRankSetter.IsEmpty Then
                                        Me.SetData(MyRankSetter.Index, NewCol.Index, "")
                                    Else
                                        Me.SetData(MyRankSetter.Index, NewCol.Index, MyRankSetter.Rank)
                                    End If
                                Next
                                MyRankSetters.Clear()
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsFirstRow Then
                    ' Measures on columns but ranks requested as a first row: a single row
                    ' labelled "Rank" goes at the top of the data area, and each data column is
                    ' ranked down the rows.
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankFirstRowStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    ' Inserting at FirstRow pushes the first data row and everything below it down
                    ' by one. Grid cells move with the rows, while the row range objects are
                    ' shifted below.
                    NewRow = Me.Rows.Insert(FirstRow)
                    MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.AsFirstRow)
                    ' Every row header column, from RowCategoriesHeaderStartColumnIndex to the
                    ' column before the data, gets the caption "Rank".
                    For iCol = Me.RowCategoriesHeaderStartColumnIndex To FirstCol - 1
                        Me.SetData(NewRow.Index, iCol, "Rank")
                        Me.SetCellStyle(NewRow.Index, iCol, HeaderStyle)
                    Next
                    ' Row category ranges exist only when there are at least two row header
                    ' columns. In that case the ranges found for the new row's index now describe
                    ' the row pushed down, so their row indices go up by one before the new "Rank"
                    ' range across the header columns is added.
                    If FirstCol - Me.RowCategoriesHeaderStartColumnIndex > 1 Then
                        If Me.RowCategoriesRanges.Count > 0 Then
                            MyPivotRanges = CType(Me.RowCategoriesRanges.GetRangesByRow(NewRow.Index), PivotRanges)
                            If MyPivotRanges.Count > 0 Then
                                For Each RangeItem In MyPivotRanges
                                    RangeItem.FirstRowIndex += 1
                                    RangeItem.LastRowIndex += 1
                                Next
                            End If
                        End If
                        MyPivotRange = New PivotRange(NewRow.Index, NewRow.Index, Me.RowCategoriesHeaderStartColumnIndex, FirstCol - 1)
                        MyPivotRange.Caption = "Rank"
                        Me.RowCategoriesRanges.Add(MyPivotRange)
                        MyCalculatedRowCol.Range = MyPivotRange
                    End If
                    ' The new row is tagged before the scan. This keeps it out of the data rows
                    ' and also lets the scan below recognise it as a CalculatedRowCol.
                    Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                    ' The scan starts at the new row and processes each row tagged as a
                    ' CalculatedRowCol in AsFirstRow mode. Untagged rows and rows tagged otherwise
                    ' are passed over at this level.
                    For TargetIndex = NewRow.Index To Me.Rows.Count - 1
                        If Me.Rows(TargetIndex).UserData IsNot Nothing Then
                            ' GetType() Is GetType(CalculatedRowCol) matches the exact type only,
                            ' so UserData of any other type, derived types included, is ignored.
                            If Me.Rows(TargetIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                MyCalculatedRowCol = CType(Me.Rows(TargetIndex).UserData, CalculatedRowCol)
                                ' Only rank rows of this mode are filled; calculated lines of
                                ' other modes keep their contents.
                                If MyCalculatedRowCol.ShowMode = PivotShowMode.AsFirstRow Then
                                    MyRankSetters = New RankSetters
                                    Total = 0
                                    ' For the target row, each untagged column is handled on its
                                    ' own: its data cells are ranked down the rows and its sum is
                                    ' written into the target row. No ShowRank or Divider test is
                                    ' applied, so every column that has a measure is ranked.
                                    For iCol = FirstCol To Me.Cols.Count - 1
                                        If Me.Cols(iCol).UserData Is Nothing Then
                                            ' GetPivotMeasure is asked about the target row's
                                            ' cell. Columns for which it returns Nothing are
                                            ' neither ranked nor summed, but they still receive
                                            ' the style below.
                                            CellMeasure = CType(Me.GetPivotMeasure(TargetIndex, iCol), PivotMeasure)
                                            If CellMeasure IsNot Nothing Then
                                                Total = 0
                                                MyRankSetters = New RankSetters
                                                ' The rows start at NewRow.Index and the tagged rank
                                                ' row drops out through the UserData test, so only
                                                ' data rows are ranked. The setter indices are row
                                                ' indices, so the ranks land back in this same
                                                ' column.
                                                For iRow = NewRow.Index To Me.Rows.Count - 1
                                                    If Me.Rows(iRow).UserData Is Nothing Then
                                                        MyRankSetter = New RankSetter(iRow)
                                                        MyValue = Me(iRow, iCol)
                                                        If MyValue IsNot Nothing Then
                                                            MyRankSetter.Quantity = CDbl(MyValue)
                                                            Total += CDbl(MyValue)
                                                        End If
                                                        MyRankSetters.Add(MyRankSetter)
                                                    End If
                                                Next
                                                ' This uses the same numbering as elsewhere: the
                                                ' last setter in RankComparer order gets 1, and
                                                ' empty setters are blanked.
                                                If MyRankSetters.Count > 0 Then
                                                    MyRankSetters.Sort(New RankComparer)
                                                    RankCounter = 1
                                                    For i = MyRankSetters.Count - 1 To 0 Step -1
                                                        If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                            MyRankSetters(i).Rank = RankCounter
                                                            MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                            RankCounter += 1
                                                        End If
                                                    Next
                                                    For Each MyRankSetter In MyRankSetters
                                                        If MyRankSetter.IsEmpty Then
                                                            Me.SetData(MyRankSetter.Index, iCol, "")
                                                        Else
                                                            Me.SetData(MyRankSetter.Index, iCol, MyRankSetter.Rank)
                                                        End If
                                                    Next
                                                    MyRankSetters.Clear()
                                                End If
                                                ' The column sum, taken before the cells were
                                                ' replaced by ranks, goes into the target row, with
                                                ' zero stored as 0.
                                                If Total <> 0 Then
                                                    Me.SetData(TargetIndex, iCol, Total)
                                                Else
                                                    Me.SetData(TargetIndex, iCol, 0)
                                                End If
                                            End If
                                        End If
                                        ' This line sits outside the measure test, so each column
                                        ' from FirstCol receives the rank style in the target row,
                                        ' tagged columns included.
                                        Me.SetCellStyle(TargetIndex, iCol, MyStyle)
                                    Next
                                    ' Second pass, once per axis measure regardless of ShowRank:
                                    ' the sums in the target row are ranked only among the columns
                                    ' of that measure and then replaced by their ranks. With
                                    ' measures A and B interleaved over four columns, A's two sums
                                    ' are ranked against each other and B's two are ranked
                                    ' separately.
                                    For Each MyMeasure In Me.AxisMeasures
                                        MyRankSetters = New RankSetters
                                        Total = 0
                                        For iCol = FirstCol To Me.Cols.Count - 1
                                            ' Tagged columns hold no sum from the first pass and
                                            ' are skipped.
                                            If Me.Cols(iCol).UserData IsNot Nothing Then Continue For
                                            CellMeasure = CType(Me.GetPivotMeasure(TargetIndex, iCol), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iCol)
                                                ' GetData reads the sum that the first pass stored
                                                ' in the target row for this column.
                                                MyValue = Me.GetData(TargetIndex, iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        Next
                                        ' A measure with no columns in the target row leaves its
                                        ' list empty and nothing is written for it.
                                        If MyRankSetters.Count > 0 Then
                                            MyRankSetters.Sort(New RankComparer)
                                            RankCounter = 1
                                            For i = MyRankSetters.Count - 1 To 0 Step -1
                                                If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                    MyRankSetters(i).Rank = RankCounter
                                                    MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                    RankCounter += 1
                                                End If
                                            Next
                                            ' Each sum in the target row is overwritten by its
                                            ' rank among the columns of the same measure.
                                            For Each MyRankSetter In MyRankSetters
                                                If MyRankSetter.IsEmpty Then
                                                    Me.SetData(TargetIndex, MyRankSetter.Index, "")
                                                Else
                                                    Me.SetData(TargetIndex, MyRankSetter.Index, MyRankSetter.Rank)
                                                End If
                                            Next
                                            MyRankSetters.Clear()
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsRow Then
                    ' Measures on columns with ranks requested as a last row: one row labelled
                    ' "Rank" is appended below the data, and each data column is ranked down the
                    ' rows.
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankRowStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    ' Appending leaves the existing row ranges where they are, so no shifting is
                    ' needed before the new range is added.
                    NewRow = Me.Rows.Add()
                    MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.AsRow)
                    For iCol = Me.RowCategoriesHeaderStartColumnIndex To FirstCol - 1
                        Me.SetData(NewRow.Index, iCol, "Rank")
                        Me.SetCellStyle(NewRow.Index, iCol, HeaderStyle)
                    Next
                    If FirstCol - Me.RowCategoriesHeaderStartColumnIndex > 1 Then
                        MyPivotRange = New PivotRange(NewRow.Index, NewRow.Index, Me.RowCategoriesHeaderStartColumnIndex, FirstCol - 1)
                        MyPivotRange.Caption = "Rank"
                        Me.RowCategoriesRanges.Add(MyPivotRange)
                        MyCalculatedRowCol.Range = MyPivotRange
                    End If
                    ' The appended row is tagged before the scan so that it is both excluded from
                    ' the data and found as the AsRow target.
                    Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                    ' The scan starts at FirstRow and processes the rows tagged AsRow, which
                    ' include the row just appended at the bottom.
                    For TargetIndex = FirstRow To Me.Rows.Count - 1
                        If Me.Rows(TargetIndex).UserData IsNot Nothing Then
                            If Me.Rows(TargetIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                MyCalculatedRowCol = CType(Me.Rows(TargetIndex).UserData, CalculatedRowCol)
                                If MyCalculatedRowCol.ShowMode = PivotShowMode.AsRow Then
                                    MyRankSetters = New RankSetters
                                    Total = 0
                                    For iCol = FirstCol To Me.Cols.Count - 1
                                        If Me.Cols(iCol).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(TargetIndex, iCol), PivotMeasure)
                                            ' Unlike the first-row branch, a column is ranked only
                                            ' when its measure has a nonzero Divider. Other
                                            ' columns keep their values, and their cell in the
                                            ' rank row gets only the style.
                                            If CellMeasure IsNot Nothing AndAlso CellMeasure.Divider <> 0 Then
                                                Total = 0
                                                MyRankSetters = New RankSetters
                                                ' Rows from FirstRow to the appended row are
                                                ' scanned. The appended row is tagged and drops out,
                                                ' so only data rows are ranked, with row indices as
                                                ' setter indices.
                                                For iRow = FirstRow To NewRow.Index
                                                    If Me.Rows(iRow).UserData Is Nothing Then
                                                        MyRankSetter = New RankSetter(iRow)
                                                        MyValue = Me(iRow, iCol)
                                                        If MyValue IsNot Nothing Then
                                                            MyRankSetter.Quantity = CDbl(MyValue)
                                                            Total += CDbl(MyValue)
                                                        End If
                                                        MyRankSetters.Add(MyRankSetter)
                                                    End If
                                                Next
                                                ' This uses the same numbering and blanking rule as
                                                ' the other ranking blocks.
                                                If MyRankSetters.Count > 0 Then
                                                    MyRankSetters.Sort(New RankComparer)
                                                    RankCounter = 1
                                                    For i = MyRankSetters.Count - 1 To 0 Step -1
                                                        If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                            MyRankSetters(i).Rank = RankCounter
                                                            MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                            RankCounter += 1
                                                        End If
                                                    Next
                                                    For Each MyRankSetter In MyRankSetters
                                                        If MyRankSetter.IsEmpty Then
                                                            Me.SetData(MyRankSetter.Index, iCol, "")
                                                        Else
                                                            Me.SetData(MyRankSetter.Index, iCol, MyRankSetter.Rank)
                                                        End If
                                                    Next
                                                    MyRankSetters.Clear()
                                                End If
                                                ' The rank row receives the sum of the column's
                                                ' original values, or 0.
                                                If Total <> 0 Then
                                                    Me.SetData(TargetIndex, iCol, Total)
                                                Else
                                                    Me.SetData(TargetIndex, iCol, 0)
                                                End If
                                            End If
                                        End If
                                        ' The style is applied to each column of the target row,
                                        ' ranked or not.
                                        Me.SetCellStyle(TargetIndex, iCol, MyStyle)
                                    Next
                                    ' The sums in the rank row are then ranked separately for each
                                    ' axis measure over that measure's columns, and each sum is
                                    ' replaced by its rank.
                                    For Each MyMeasure In Me.AxisMeasures
                                        MyRankSetters = New RankSetters
                                        Total = 0
                                        For iCol = FirstCol To Me.Cols.Count - 1
                                            If Me.Cols(iCol).UserData IsNot Nothing Then Continue For
                                            CellMeasure = CType(Me.GetPivotMeasure(TargetIndex, iCol), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iCol)
                                                ' GetData reads back the column sum written into the
                                                ' rank row above.
                                                MyValue = Me.GetData(TargetIndex, iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        Next
                                        ' Columns without a sum for this measure never enter the
                                        ' list, so they keep whatever the first pass left in the
                                        ' rank row.
                                        If MyRankSetters.Count > 0 Then
                                            MyRankSetters.Sort(New RankComparer)
                                            RankCounter = 1
                                            For i = MyRankSetters.Count - 1 To 0 Step -1
                                                If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                    MyRankSetters(i).Rank = RankCounter
                                                    MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                    RankCounter += 1
                                                End If
                                            Next
                                            For Each MyRankSetter In MyRankSetters
                                                If MyRankSetter.IsEmpty Then
                                                    Me.SetData(TargetIndex, MyRankSetter.Index, "")
                                                Else
                                                    Me.SetData(TargetIndex, MyRankSetter.Index, MyRankSetter.Rank)
                                                End If
                                            Next
                                            MyRankSetters.Clear()
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If

            ' Measures on rows: every mode below mirrors the measures-on-columns branch with rows
            ' and columns swapped.
            Case PivotMeasuresPosition.OnRows
                ' Here Auto means AsRow: one rank row per ranked measure, appended at the bottom
                ' of the grid.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.AsRow Then
                    ''''''''''   AS R O W    '''''''''''
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankRowStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    For Each MyMeasure In Me.AxisMeasures
                        ' No Divider test is made in this branch; every measure with ShowRank gets
                        ' a rank row.
                        If MyMeasure.ShowRank Then
                            NewRow = Me.Rows.Add()
                            MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.AsRow)
                            For iCol = Me.RowCategoriesHeaderStartColumnIndex To FirstCol - 1
                                ' The caption cells of the new rank row are styled with the rank
                                ' row style, the same one used for its data cells.
                                Me.SetData(NewRow.Index, iCol, MyMeasure.Caption & " (Rank)")
                                Me.SetCellStyle(NewRow.Index, iCol, MyStyle)
                            Next
                            ' A range across the row header columns is registered only when there
                            ' are two or more of them. Because the row is appended, older ranges
                            ' need no shifting.
                            If FirstCol - Me.RowCategoriesHeaderStartColumnIndex > 1 Then
                                MyPivotRange = New PivotRange(NewRow.Index, NewRow.Index, Me.RowCategoriesHeaderStartColumnIndex, FirstCol - 1)
                                MyPivotRange.Caption = MyMeasure.Caption & " (Rank)"
                                Me.RowCategoriesRanges.Add(MyPivotRange)
                                MyCalculatedRowCol.Range = MyPivotRange
                            End If
                            ' Tagging the appended row keeps it out of the data scan below, which
                            ' runs to Rows.Count - 1 and now includes it.
                            Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                            ' Total starts at Double.MaxValue, but each data column resets it to 0
                            ' before summing. The test below therefore writes the column sum
                            ' unless the sum itself equals Double.MaxValue.
                            Total = Double.MaxValue
                            MyRankSetters = New RankSetters
                            For iCol = FirstCol To Me.Cols.Count - 1
                                ' Tagged columns are not ranked; their cell in the new row only
                                ' gets the grid's "DataSumStyle" style.
                                If Me.Cols(iCol).UserData IsNot Nothing Then
                                    Me.SetCellStyle(NewRow.Index, iCol, Me.Styles("DataSumStyle"))
                                Else
                                    Total = 0
                                    MyRankSetters = New RankSetters
                                    ' For each data column, the cells of this measure are ranked
                                    ' down the rows. The setter indices are row indices, so the
                                    ' ranks go back into this column.
                                    For iRow = FirstRow To Me.Rows.Count - 1
                                        If Me.Rows(iRow).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, iCol), PivotMeasure)
                                            ' Only rows whose cell belongs to this measure take
                                            ' part. With measures interleaved on rows, each
                                            ' measure is ranked separately within the column.
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iRow)
                                                MyValue = Me(iRow, iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        End If
                                    Next
                                    ' A column with no cell of this measure keeps its cells
                                    ' unchanged and gets 0 in the rank row.
                                    If MyRankSetters.Count > 0 Then
                                        MyRankSetters.Sort(New RankComparer)
                                        RankCounter = 1
                                        For i = MyRankSetters.Count - 1 To 0 Step -1
                                            If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                MyRankSetters(i).Rank = RankCounter
                                                MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                RankCounter += 1
                                            End If
                                        Next
                                        For Each MyRankSetter In MyRankSetters
                                            If MyRankSetter.IsEmpty Then
                                                Me.SetData(MyRankSetter.Index, iCol, "")
                                            Else
                                                Me.SetData(MyRankSetter.Index, iCol, MyRankSetter.Rank)
                                            End If
                                        Next
                                        MyRankSetters.Clear()
                                    End If
                                    ' The column sum goes into the new rank row, or 0 when the sum
                                    ' equals Double.MaxValue.
                                    If Total <> Double.MaxValue Then
                                        Me.SetData(NewRow.Index, iCol, Total)
                                    Else
                                        Me.SetData(NewRow.Index, iCol, 0)
                                    End If
                                    Me.SetCellStyle(NewRow.Index, iCol, MyStyle)
                                End If
                            Next
                            ' Second pass along the new rank row: its sums are ranked across all
                            ' data columns, with no measure filter, and replaced by the ranks.
                            Total = 0
                            MyRankSetters = New RankSetters
                            For iCol = FirstCol To Me.Cols.Count - 1
                                ' Tagged columns hold no sum and are kept out of the ranking.
                                If Me.Cols(iCol).UserData IsNot Nothing Then Continue For
                                MyRankSetter = New RankSetter(iCol)
                                ' The first pass wrote a number, the sum or 0, into the rank row
                                ' for each data column, so Quantity is set for each of them.
                                MyValue = Me.GetData(NewRow.Index, iCol)
                                If MyValue IsNot Nothing Then
                                    MyRankSetter.Quantity = CDbl(MyValue)
                                End If
                                MyRankSetters.Add(MyRankSetter)
                            Next
                            If MyRankSetters.Count > 0 Then
                                MyRankSetters.Sort(New RankComparer)
                                RankCounter = 1
                                For i = MyRankSetters.Count - 1 To 0 Step -1
                                    If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                        MyRankSetters(i).Rank = RankCounter
                                        MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                        RankCounter += 1
                                    End If
                                Next
                                ' The column setter indices send each rank back into the rank row
                                ' at its own column.
                                For Each MyRankSetter In MyRankSetters
                                    If MyRankSetter.IsEmpty Then
                                        Me.SetData(NewRow.Index, MyRankSetter.Index, "")
                                    Else
                                        Me.SetData(NewRow.Index, MyRankSetter.Index, MyRankSetter.Rank)
                                    End If
                                Next
                                MyRankSetters.Clear()
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsFirstRow Then
                    ' MeasureIndex stacks successive rank rows from FirstRow downwards: the first
                    ' ranked measure at FirstRow, the second at FirstRow + 1, and so on. No
                    ' Divider test is made here.
                    MeasureIndex = -1
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankFirstRowStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    For Each MyMeasure In Me.AxisMeasures
                        If MyMeasure.ShowRank Then
                            MeasureIndex += 1
                            ' Inserting pushes the data rows down by one, so the row indices of
                            ' the affected ranges are shifted below.
                            NewRow = Me.Rows.Insert(FirstRow + MeasureIndex)
                            MyCalculatedRowCol = New CalculatedRowCol(NewRow.Index, PivotShowMode.AsFirstRow)
                            For iCol = Me.RowCategoriesHeaderStartColumnIndex To FirstCol - 1
                                Me.SetData(NewRow.Index, iCol, MyMeasure.Caption & " (Rank)")
                                Me.SetCellStyle(NewRow.Index, iCol, HeaderStyle)
                            Next
                            If FirstCol - Me.RowCategoriesHeaderStartColumnIndex > 1 Then
                                If Me.RowCategoriesRanges.Count > 0 Then
                                    ' The ranges returned for the new row's index belong to the
                                    ' row just pushed down, so their first and last row indices go
                                    ' up by one before the new range is added.
                                    MyPivotRanges = CType(Me.RowCategoriesRanges.GetRangesByRow(NewRow.Index), PivotRanges)
                                    If MyPivotRanges.Count > 0 Then
                                        For Each RangeItem In MyPivotRanges
                                            RangeItem.FirstRowIndex += 1
                                            RangeItem.LastRowIndex += 1
                                        Next
                                    End If
                                End If
                                MyPivotRange = New PivotRange(NewRow.Index, NewRow.Index, Me.RowCategoriesHeaderStartColumnIndex, FirstCol - 1)
                                MyPivotRange.Caption = MyMeasure.Caption & " (Rank)"
                                Me.RowCategoriesRanges.Add(MyPivotRange)
                                MyCalculatedRowCol.Range = MyPivotRange
                            End If
                            ' Tagging keeps the inserted row out of the data scan that follows,
                            ' even though it lies inside FirstRow to Rows.Count - 1.
                            Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                            Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                            MyRankSetters = New RankSetters
                            Total = 0
                            ' First pass per data column: this measure's cells are ranked down the
                            ' rows and the column sum is stored in the new row. Tagged columns
                            ' only get the style.
                            For iCol = FirstCol To Me.Cols.Count - 1
                                If Me.Cols(iCol).UserData IsNot Nothing Then
                                    Me.SetCellStyle(NewRow.Index, iCol, MyStyle)
                                Else
                                    Total = 0
                                    MyRankSetters = New RankSetters
                                    For iRow = FirstRow To Me.Rows.Count - 1
                                        If Me.Rows(iRow).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, iCol), PivotMeasure)
                                            ' The measure filter keeps each rank row's ranking
                                            ' limited to its own measure's rows.
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iRow)
                                                MyValue = Me(iRow, iCol)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        End If
                                    Next
                                    If MyRankSetters.Count > 0 Then
                                        MyRankSetters.Sort(New RankComparer)
                                        RankCounter = 1
                                        For i = MyRankSetters.Count - 1 To 0 Step -1
                                            If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                MyRankSetters(i).Rank = RankCounter
                                                MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                RankCounter += 1
                                            End If
                                        Next
                                        For Each MyRankSetter In MyRankSetters
                                            If MyRankSetter.IsEmpty Then
                                                Me.SetData(MyRankSetter.Index, iCol, "")
                                            Else
                                                Me.SetData(MyRankSetter.Index, iCol, MyRankSetter.Rank)
                                            End If
                                        Next
                                        MyRankSetters.Clear()
                                    End If
                                    ' The column sum of the original values goes into the new rank
                                    ' row, with zero stored as 0.
                                    If Total <> 0 Then
                                        Me.SetData(NewRow.Index, iCol, Total)
                                    Else
                                        Me.SetData(NewRow.Index, iCol, 0)
                                    End If
                                    Me.SetCellStyle(NewRow.Index, iCol, MyStyle)
                                End If
                            Next
                            ' Second pass: the sums in the new row are ranked across all data
                            ' columns and replaced by their ranks.
                            MyRankSetters = New RankSetters
                            Total = 0
                            For iCol = FirstCol To Me.Cols.Count - 1
                                If Me.Cols(iCol).UserData IsNot Nothing Then Continue For
                                MyRankSetter = New RankSetter(iCol)
                                ' Each data column received a sum or 0 in the first pass, so every
                                ' setter here carries a quantity.
                                MyValue = Me.GetData(NewRow.Index, iCol)
                                If MyValue IsNot Nothing Then
                                    MyRankSetter.Quantity = CDbl(MyValue)
                                    Total += CDbl(MyValue)
                                End If
                                MyRankSetters.Add(MyRankSetter)
                            Next
                            If MyRankSetters.Count > 0 Then
                                MyRankSetters.Sort(New RankComparer)
                                RankCounter = 1
                                For i = MyRankSetters.Count - 1 To 0 Step -1
                                    If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                        MyRankSetters(i).Rank = RankCounter
                                        MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                        RankCounter += 1
                                    End If
                                Next
                                For Each MyRankSetter In MyRankSetters
                                    If MyRankSetter.IsEmpty Then
                                        Me.SetData(NewRow.Index, MyRankSetter.Index, "")
                                    Else
                                        Me.SetData(NewRow.Index, MyRankSetter.Index, MyRankSetter.Rank)
                                    End If
                                Next
                                MyRankSetters.Clear()
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsFirstColumn Then
                    ' Measures on rows with ranks requested as a first column: a single column
                    ' labelled "Rank" is inserted at FirstCol, and each data row is ranked across
                    ' the columns.
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankFirstColumnStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    ' Existing columns from FirstCol onwards move right by one, and the column
                    ' header ranges for the new index are moved with them below.
                    NewCol = Me.Cols.Insert(FirstCol)
                    MyCalculatedRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.AsFirstColumn)
                    For iRow = Me.ColumnCategoriesHeaderStartRowIndex To FirstRow - 1
                        Me.SetData(iRow, NewCol.Index, "Rank")
                        Me.SetCellStyle(iRow, NewCol.Index, HeaderStyle)
                    Next
                    If FirstRow - Me.ColumnCategoriesHeaderStartRowIndex > 1 Then
                        If Me.ColumnCategoriesRanges.Count > 0 Then
                            ' The ranges found for the new column's index now belong to the column
                            ' pushed right, so their column indices go up by one before the "Rank"
                            ' range is added.
                            MyPivotRanges = CType(Me.ColumnCategoriesRanges.GetRangesByColumn(NewCol.Index), PivotRanges)
                            If MyPivotRanges.Count > 0 Then
                                For Each RangeItem In MyPivotRanges
                                    RangeItem.FirstColumnIndex += 1
                                    RangeItem.LastColumnIndex += 1
                                Next
                            End If
                        End If
                        MyPivotRange = New PivotRange(Me.ColumnCategoriesHeaderStartRowIndex, FirstRow - 1, NewCol.Index, NewCol.Index)
                        MyPivotRange.Caption = "Rank"
                        Me.ColumnCategoriesRanges.Add(MyPivotRange)
                        MyCalculatedRowCol.Range = MyPivotRange
                    End If
                    ' The column is tagged before the scan so it is excluded from the data and
                    ' found as an AsFirstColumn target.
                    Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                    ' The scan starts at the inserted column and processes each column tagged
                    ' AsFirstColumn. Untagged columns and columns tagged otherwise are passed over
                    ' at this level.
                    For TargetIndex = NewCol.Index To Me.Cols.Count - 1
                        If Me.Cols(TargetIndex).UserData IsNot Nothing Then
                            If Me.Cols(TargetIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                MyCalculatedRowCol = CType(Me.Cols(TargetIndex).UserData, CalculatedRowCol)
                                If MyCalculatedRowCol.ShowMode = PivotShowMode.AsFirstColumn Then
                                    MyRankSetters = New RankSetters
                                    Total = 0
                                    For iRow = FirstRow To Me.Rows.Count - 1
                                        If Me.Rows(iRow).UserData Is Nothing Then
                                            ' The measure is looked up at the target column's cell
                                            ' in this row. Rows for which it returns Nothing get
                                            ' only the style, and no ShowRank or Divider test is
                                            ' made.
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, TargetIndex), PivotMeasure)
                                            If CellMeasure IsNot Nothing Then
                                                Total = 0
                                                MyRankSetters = New RankSetters
                                                ' Data columns from the inserted one to the right
                                                ' edge are ranked within the row, and tagged
                                                ' columns, the target included, are left out. The
                                                ' setter indices are column indices, so the ranks
                                                ' return to the same row.
                                                For iCol = NewCol.Index To Me.Cols.Count - 1
                                                    If Me.Cols(iCol).UserData Is Nothing Then
                                                        MyRankSetter = New RankSetter(iCol)
                                                        MyValue = Me(iRow, iCol)
                                                        If MyValue IsNot Nothing Then
                                                            MyRankSetter.Quantity = CDbl(MyValue)
                                                            Total += CDbl(MyValue)
                                                        End If
                                                        MyRankSetters.Add(MyRankSetter)
                                                    End If
                                                Next
                                                If MyRankSetters.Count > 0 Then
                                                    MyRankSetters.Sort(New RankComparer)
                                                    RankCounter = 1
                                                    For i = MyRankSetters.Count - 1 To 0 Step -1
                                                        If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                            MyRankSetters(i).Rank = RankCounter
                                                            MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                            RankCounter += 1
                                                        End If
                                                    Next
                                                    For Each MyRankSetter In MyRankSetters
                                                        If MyRankSetter.IsEmpty Then
                                                            Me.SetData(iRow, MyRankSetter.Index, "")
                                                        Else
                                                            Me.SetData(iRow, MyRankSetter.Index, MyRankSetter.Rank)
                                                        End If
                                                    Next
                                                    MyRankSetters.Clear()
                                                End If
                                                ' The row sum of the original values goes into the
                                                ' target column, with zero stored as 0.
                                                If Total <> 0 Then
                                                    Me.SetData(iRow, TargetIndex, Total)
                                                Else
                                                    Me.SetData(iRow, TargetIndex, 0)
                                                End If
                                            End If
                                        End If
                                        ' The style is set for each row from FirstRow in the
                                        ' target column, tagged rows included.
                                        Me.SetCellStyle(iRow, TargetIndex, MyStyle)
                                    Next
                                    ' Second pass, per axis measure: the sums in the target column
                                    ' are ranked among the rows of that measure and replaced by
                                    ' those ranks.
                                    For Each MyMeasure In Me.AxisMeasures
                                        MyRankSetters = New RankSetters
                                        Total = 0
                                        For iRow = FirstRow To Me.Rows.Count - 1
                                            If Me.Rows(iRow).UserData IsNot Nothing Then Continue For
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, TargetIndex), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iRow)
                                                ' GetData reads the row sum that the first pass
                                                ' wrote into the target column.
                                                MyValue = Me.GetData(iRow, TargetIndex)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        Next
                                        If MyRankSetters.Count > 0 Then
                                            MyRankSetters.Sort(New RankComparer)
                                            RankCounter = 1
                                            For i = MyRankSetters.Count - 1 To 0 Step -1
                                                If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                    MyRankSetters(i).Rank = RankCounter
                                                    MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                    RankCounter += 1
                                                End If
                                            Next
                                            ' The row setter indices send each rank back into the
                                            ' target column at its own row.
                                            For Each MyRankSetter In MyRankSetters
                                                If MyRankSetter.IsEmpty Then
                                                    Me.SetData(MyRankSetter.Index, TargetIndex, "")
                                                Else
                                                    Me.SetData(MyRankSetter.Index, TargetIndex, MyRankSetter.Rank)
                                                End If
                                            Next
                                            MyRankSetters.Clear()
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.AsColumn Then
                    ' Measures on rows with ranks requested as a last column: one column labelled
                    ' "Rank" is appended, and each data row is ranked across the columns.
                    MyStyle = CType(Me.GetStyle(PivotTableStyles.RankColumnStyle), CellStyle)
                    HeaderStyle = CType(Me.GetStyle(PivotTableStyles.NormalStyle), CellStyle)
                    ' Appending displaces no existing column, so the column header ranges need no
                    ' shifting.
                    NewCol = Me.Cols.Add()
                    MyCalculatedRowCol = New CalculatedRowCol(NewCol.Index, PivotShowMode.AsColumn)
                    For iRow = Me.ColumnCategoriesHeaderStartRowIndex To FirstRow - 1
                        Me.SetData(iRow, NewCol.Index, "Rank")
                        Me.SetCellStyle(iRow, NewCol.Index, HeaderStyle)
                    Next
                    If FirstRow - Me.ColumnCategoriesHeaderStartRowIndex > 1 Then
                        MyPivotRange = New PivotRange(Me.ColumnCategoriesHeaderStartRowIndex, FirstRow - 1, NewCol.Index, NewCol.Index)
                        MyPivotRange.Caption = "Rank"
                        Me.ColumnCategoriesRanges.Add(MyPivotRange)
                        MyCalculatedRowCol.Range = MyPivotRange
                    End If
                    Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
                    Me.CalculatedRowCols.Add(MyCalculatedRowCol)
                    ' The scan starts at FirstCol and processes the columns tagged AsColumn, which
                    ' include the column just appended at the right edge.
                    For TargetIndex = FirstCol To Me.Cols.Count - 1
                        If Me.Cols(TargetIndex).UserData IsNot Nothing Then
                            If Me.Cols(TargetIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                MyCalculatedRowCol = CType(Me.Cols(TargetIndex).UserData, CalculatedRowCol)
                                If MyCalculatedRowCol.ShowMode = PivotShowMode.AsColumn Then
                                    MyRankSetters = New RankSetters
                                    Total = 0
                                    For iRow = FirstRow To Me.Rows.Count - 1
                                        If Me.Rows(iRow).UserData Is Nothing Then
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, TargetIndex), PivotMeasure)
                                            If CellMeasure IsNot Nothing Then
                                                Total = 0
                                                MyRankSetters = New RankSetters
                                                ' Columns from FirstCol to the appended column are
                                                ' ranked within the row. The appended column is
                                                ' tagged and drops out, so only data columns count.
                                                ' Unlike the AsRow branch of the other layout, no
                                                ' Divider test is made.
                                                For iCol = FirstCol To NewCol.Index
                                                    If Me.Cols(iCol).UserData Is Nothing Then
                                                        MyRankSetter = New RankSetter(iCol)
                                                        MyValue = Me(iRow, iCol)
                                                        If MyValue IsNot Nothing Then
                                                            MyRankSetter.Quantity = CDbl(MyValue)
                                                            Total += CDbl(MyValue)
                                                        End If
                                                        MyRankSetters.Add(MyRankSetter)
                                                    End If
                                                Next
                                                If MyRankSetters.Count > 0 Then
                                                    MyRankSetters.Sort(New RankComparer)
                                                    RankCounter = 1
                                                    For i = MyRankSetters.Count - 1 To 0 Step -1
                                                        If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                            MyRankSetters(i).Rank = RankCounter
                                                            MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                            RankCounter += 1
                                                        End If
                                                    Next
                                                    For Each MyRankSetter In MyRankSetters
                                                        If MyRankSetter.IsEmpty Then
                                                            Me.SetData(iRow, MyRankSetter.Index, "")
                                                        Else
                                                            Me.SetData(iRow, MyRankSetter.Index, MyRankSetter.Rank)
                                                        End If
                                                    Next
                                                    MyRankSetters.Clear()
                                                End If
                                                ' The row sum of the original values goes into the
                                                ' rank column, with zero stored as 0.
                                                If Total <> 0 Then
                                                    Me.SetData(iRow, TargetIndex, Total)
                                                Else
                                                    Me.SetData(iRow, TargetIndex, 0)
                                                End If
                                            End If
                                        End If
                                        ' Each row from FirstRow gets the rank style in the target
                                        ' column, whether or not it was ranked.
                                        Me.SetCellStyle(iRow, TargetIndex, MyStyle)
                                    Next
                                    ' Finally, the sums in the rank column are ranked per axis
                                    ' measure, separately over the rows of each measure, and each
                                    ' sum is replaced by its rank.
                                    For Each MyMeasure In Me.AxisMeasures
                                        MyRankSetters = New RankSetters
                                        Total = 0
                                        For iRow = FirstRow To Me.Rows.Count - 1
                                            If Me.Rows(iRow).UserData IsNot Nothing Then Continue For
                                            CellMeasure = CType(Me.GetPivotMeasure(iRow, TargetIndex), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso String.Equals(MyMeasure.UniqueName, CellMeasure.UniqueName) Then
                                                MyRankSetter = New RankSetter(iRow)
                                                MyValue = Me.GetData(iRow, TargetIndex)
                                                If MyValue IsNot Nothing Then
                                                    MyRankSetter.Quantity = CDbl(MyValue)
                                                    Total += CDbl(MyValue)
                                                End If
                                                MyRankSetters.Add(MyRankSetter)
                                            End If
                                        Next
                                        If MyRankSetters.Count > 0 Then
                                            MyRankSetters.Sort(New RankComparer)
                                            RankCounter = 1
                                            For i = MyRankSetters.Count - 1 To 0 Step -1
                                                If Not MyRankSetters(i).IsEmpty AndAlso MyRankSetters(i).Rank = 0 Then
                                                    MyRankSetters(i).Rank = RankCounter
                                                    MyRankSetters(i).SetRankForFamily(MyRankSetters)
                                                    RankCounter += 1
                                                End If
                                            Next
                                            ' Rows of a measure that produced an empty setter are
                                            ' blanked in the rank column, and the others get their
                                            ' rank number.
                                            For Each MyRankSetter In MyRankSetters
                                                If MyRankSetter.IsEmpty Then
                                                    Me.SetData(MyRankSetter.Index, TargetIndex, "")
                                                Else
                                                    Me.SetData(MyRankSetter.Index, TargetIndex, MyRankSetter.Rank)
                                                End If
                                            Next
                                            MyRankSetters.Clear()
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub

#End Region

End Class
