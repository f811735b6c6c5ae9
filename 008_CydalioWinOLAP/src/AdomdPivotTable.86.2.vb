' Adds minimum summaries to the pivot grid and highlights the cells that hold those minimums.
' OnShowMin reads MeasureAxis and the requested PivotShowMode. It then appends or inserts grid
' columns or rows, writes captions into the header area, and records a PivotRange when the header
' spans several rows or columns. It tags each new row or column with a CalculatedRowCol in its
' UserData and in CalculatedRowCols. Every value scan treats a row or column with non-Nothing
' UserData as calculated and leaves it out, so the tag must be set before minimums are computed.
#Region "Namespaces"
Imports System.Resources

Imports System.Data

Imports Microsoft.AnalysisServices.AdomdClient

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Imports Cydalio.Common

Imports Cydalio.Solutions

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data
#End Region
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Builds minimum rows or columns for MyMode. With measures on columns, or the axis Undefined
    ''' or None, ShowMin, ShowMinRight and ShowMinLeft add one column per visible measure whose
    ''' Value is not 0. ShowMinTop and ShowMinBottom add a single row covering every data column.
    ''' With measures on rows the roles swap: ShowMin, ShowMinBottom and ShowMinTop add one row per
    ''' visible measure, and ShowMinLeft and ShowMinRight add one shared column. Any other mode or
    ''' axis leaves the grid unchanged, because neither Select Case has an Else branch.
    ''' </summary>
    Private Sub OnShowMin(ByVal MyMode As PivotShowMode)
        Dim CountOfMeasures As Integer
        Dim FirstDataRow As Integer
        Dim FirstDataCol As Integer

        ' A MeasureCount of zero or less exits before any row or column is added, so the grid is
        ' left exactly as it was.
        CountOfMeasures = Me.MeasureCount
        If CountOfMeasures <= 0 Then Exit Sub
        ' The data start positions are read once, before any insertion. In the Left and Top
        ' branches new cells go in at these indexes, which pushes the original data right or down.
        ' FirstDataCol and FirstDataRow then point at the inserted cells, and only the UserData
        ' tag keeps those cells out of the scans that start here.
        FirstDataRow = Me.DataStartRow
        FirstDataCol = Me.DataStartCol

        ' In this branch each per-measure minimum is taken across a row, counting only the cells
        ' whose measure name matches the measure being summarised. The Rows branch further down
        ' swaps the roles of rows and columns.
        Select Case Me.MeasureAxis
            Case PivotAxis.Undefined, PivotAxis.None, PivotAxis.Columns
                Select Case MyMode
                    ' ShowMin is handled the same way as ShowMinRight here: one column per measure
                    ' is appended at the far right of the grid.
                    Case PivotShowMode.ShowMin, PivotShowMode.ShowMinRight
                        ' MinStyle marks the cells that hold a minimum and LabelStyle formats the
                        ' new header cells. Both come from GetPivotStyle and are cast to the
                        ' grid's CellStyle.
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinRightValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnTotalHeader), CellStyle)
                        For Each CurrentMeasure As PivotMeasure In Me.AllMeasures
                            ' Hidden measures, and measures whose Value is 0, get no minimum
                            ' column.
                            If Not CurrentMeasure.Visible Then Continue For
                            If CurrentMeasure.Value = 0 Then Continue For
                            ' Cols.Add appends, so no existing column index moves and no stored
                            ' column range needs shifting, unlike the ShowMinLeft branch.
                            Dim MinColumn As C1.Win.C1FlexGrid.Column = Me.Cols.Add()
                            Dim MinRowCol As New CalculatedRowCol(MinColumn.Index, PivotShowMode.ShowMinRight)
                            ' Every header row of the new column gets the same caption. For
                            ' example, a measure captioned Sales shows "Sales (Min)" in each
                            ' header row.
                            For HeaderRow As Integer = Me.HeaderStartRow To FirstDataRow - 1
                                Me.SetData(HeaderRow, MinColumn.Index, CurrentMeasure.NameforCaptions & " (Min)")
                                Me.AddCellStyle(HeaderRow, MinColumn.Index, LabelStyle)
                            Next
                            ' A header range is recorded only when there are at least two header
                            ' rows. With HeaderStartRow 0 and FirstDataRow 3, the range covers
                            ' rows 0 to 2 of the new column. With a single header row no range is
                            ' made and MinRowCol.PivotRange is left unset.
                            If FirstDataRow - Me.HeaderStartRow > 1 Then
                                Dim MinRange As New PivotRange(Me.HeaderStartRow, FirstDataRow - 1, MinColumn.Index, MinColumn.Index)
                                MinRange.HeaderText = CurrentMeasure.NameforCaptions & " (Min)"
                                Me.ColumnRanges.Add(MinRange)
                                MinRowCol.PivotRange = MinRange
                            End If
                            ' The column must be tagged before the scan below. The scans skip any
                            ' column that has UserData, so the min column neither feeds its own
                            ' minimum nor receives the min highlight.
                            Me.Cols(MinRowCol.Index).UserData = MinRowCol
                            Me.CalculatedRowCols.Add(MinRowCol)
                            Dim SmallestValue As Double = Double.MaxValue
                            ' First pass, row by row: take the smallest value among the plain data
                            ' columns whose cell measure has the current measure's name. Rows that
                            ' carry UserData only get the data style in the min column.
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData Is Nothing Then
                                    ' Double.MaxValue is the "nothing found" marker and is reset
                                    ' for every row. If no matching non-Nothing cell exists, the
                                    ' min cell gets 0 and no source cell is highlighted.
                                    SmallestValue = Double.MaxValue
                                    For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                        If Me.Cols(ColCounter).UserData Is Nothing Then
                                            ' GetMeasureValues yields the measure behind a cell. A
                                            ' cell counts only when that measure exists and its
                                            ' Name equals the current measure's Name.
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                ' CDbl converts the cell object. For example, a row
                                                ' whose cells for this measure hold 12, 7.5 and 9
                                                ' ends with SmallestValue 7.5.
                                                If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                    SmallestValue = CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    If SmallestValue <> Double.MaxValue Then
                                        ' The raw Double is stored, not formatted text, because
                                        ' the later passes read it back with CDbl to find the
                                        ' minimum over the whole column.
                                        Me.SetData(RowCounter, MinColumn.Index, SmallestValue)
                                    Else
                                        Me.SetData(RowCounter, MinColumn.Index, 0)
                                    End If
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, Me.Styles("DataStyle"))
                                    ' A second scan of the same row highlights every source cell
                                    ' equal to the minimum, so ties are all marked. For example,
                                    ' cells 4, 2 and 2 give two highlighted cells.
                                    If SmallestValue <> Double.MaxValue Then
                                        For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                            If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                                End If
                                            End If
                                        Next
                                    End If
                                Else
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, Me.Styles("DataStyle"))
                                End If
                            Next
                            ' Third pass: find the smallest of the per-row minimums in this
                            ' column, again over rows without UserData only. Rows that found no
                            ' value hold 0 here and take part in the comparison. Each min cell
                            ' equal to the result is then highlighted.
                            SmallestValue = Double.MaxValue
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(RowCounter, MinColumn.Index)
                                If MinValue IsNot Nothing AndAlso SmallestValue > CDbl(MinValue) Then
                                    SmallestValue = CDbl(MinValue)
                                End If
                            Next
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(RowCounter, MinColumn.Index)
                                If MinValue IsNot Nothing AndAlso SmallestValue = CDbl(MinValue) Then
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, MinStyle)
                                End If
                                ' Formatting comes last. Each min cell is replaced by a string
                                ' with two decimals, a leading zero, no parentheses for negatives
                                ' and digit grouping; 1234.5 becomes 1,234.50 where the comma is
                                ' the group separator. Scans for later measures skip this column
                                ' through its UserData, so they never read the string back.
                                If MinValue IsNot Nothing Then
                                    Me.SetData(RowCounter, MinColumn.Index, FormatNumber(MinValue, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(RowCounter, MinColumn.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                End If
                            Next
                        Next

                    ' ShowMinLeft inserts the per-measure columns at the start of the data area
                    ' instead of appending them at the right.
                    Case PivotShowMode.ShowMinLeft
                        ' InsertCounter starts at -1 so the first visible measure lands at
                        ' FirstDataCol, the next at FirstDataCol + 1, and so on. This keeps the
                        ' min columns in AllMeasures order to the left of the original data.
                        Dim InsertCounter As Integer = -1
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinLeftValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnTotalHeader), CellStyle)
                        For Each CurrentMeasure As PivotMeasure In Me.AllMeasures
                            If Not CurrentMeasure.Visible Then Continue For
                            If CurrentMeasure.Value = 0 Then Continue For
                            InsertCounter = InsertCounter + 1
                            ' Inserting shifts every column from this index one place to the
                            ' right. That is why the column ranges covering this index are moved
                            ' further down.
                            Dim MinColumn As C1.Win.C1FlexGrid.Column = Me.Cols.Insert(FirstDataCol + InsertCounter)
                            ' The CalculatedRowCol records the same index the column was inserted
                            ' at, FirstDataCol + InsertCounter.
                            Dim MinRowCol As New CalculatedRowCol(FirstDataCol + InsertCounter, PivotShowMode.ShowMinLeft)
                            For HeaderRow As Integer = Me.HeaderStartRow To FirstDataRow - 1
                                Me.SetData(HeaderRow, MinColumn.Index, CurrentMeasure.NameforCaptions & " (Min)")
                                Me.AddCellStyle(HeaderRow, MinColumn.Index, LabelStyle)
                            Next
                            If FirstDataRow - Me.HeaderStartRow > 1 Then
                                ' Column ranges that FindByColumn reports for the new index were
                                ' pushed right by the insert, so their LeftCol and RightCol are
                                ' each incremented to follow the data. For example, a range over
                                ' columns 3 to 4 becomes 4 to 5 after a column is inserted at 3.
                                If Me.ColumnRanges.Count > 0 Then
                                    Dim ShiftedRanges As PivotRanges = CType(Me.ColumnRanges.FindByColumn(MinColumn.Index), PivotRanges)
                                    If ShiftedRanges.Count > 0 Then
                                        For Each ShiftedRange As PivotRange In ShiftedRanges
                                            ShiftedRange.LeftCol += 1
                                            ShiftedRange.RightCol += 1
                                        Next
                                    End If
                                End If
                                ' The new range is added after the shift loop, so the shift does
                                ' not move it.
                                Dim MinRange As New PivotRange(Me.HeaderStartRow, FirstDataRow - 1, MinColumn.Index, MinColumn.Index)
                                MinRange.HeaderText = CurrentMeasure.NameforCaptions & " (Min)"
                                Me.ColumnRanges.Add(MinRange)
                                MinRowCol.PivotRange = MinRange
                            End If
                            Me.Cols(MinRowCol.Index).UserData = MinRowCol
                            Me.CalculatedRowCols.Add(MinRowCol)
                            ' This is the same per-row minimum as in the ShowMinRight branch. The
                            ' scan from FirstDataCol passes over the min columns already inserted,
                            ' because their UserData is already set.
                            Dim SmallestValue As Double = Double.MaxValue
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData IsNot Nothing Then
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, Me.Styles("DataStyle"))
                                Else
                                    SmallestValue = Double.MaxValue
                                    For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                        If Me.Cols(ColCounter).UserData Is Nothing Then
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                    SmallestValue = CDbl(CellValue)
                                                End If
                                            End If
                                        End If
                                    Next
                                    If SmallestValue <> Double.MaxValue Then
                                        Me.SetData(RowCounter, MinColumn.Index, SmallestValue)
                                    Else
                                        Me.SetData(RowCounter, MinColumn.Index, 0)
                                    End If
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, Me.Styles("DataStyle"))
                                    If SmallestValue <> Double.MaxValue Then
                                        For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                            If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            ' The minimum over the whole column, its highlight and the two-decimal
                            ' formatting work exactly as in the append branch above.
                            SmallestValue = Double.MaxValue
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(RowCounter, MinColumn.Index)
                                If MinValue IsNot Nothing AndAlso SmallestValue > CDbl(MinValue) Then
                                    SmallestValue = CDbl(MinValue)
                                End If
                            Next
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(RowCounter, MinColumn.Index)
                                If MinValue IsNot Nothing AndAlso SmallestValue = CDbl(MinValue) Then
                                    Me.AddCellStyle(RowCounter, MinColumn.Index, MinStyle)
                                End If
                                If MinValue IsNot Nothing Then
                                    Me.SetData(RowCounter, MinColumn.Index, FormatNumber(MinValue, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(RowCounter, MinColumn.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                End If
                            Next
                        Next

                    ' A single Min row is inserted above the data and serves every data column.
                    ' Its values are taken down each column without filtering by measure name.
                    Case PivotShowMode.ShowMinTop
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinTopValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowTotalHeader), CellStyle)
                        ' Rows.Insert at FirstDataRow pushes the data down one row, and the new
                        ' row takes index FirstDataRow.
                        Dim MinRow As C1.Win.C1FlexGrid.Row = Me.Rows.Insert(FirstDataRow)
                        Dim MinRowCol As New CalculatedRowCol(MinRow.Index, PivotShowMode.ShowMinTop)
                        For HeaderCol As Integer = Me.HeaderStartCol To FirstDataCol - 1
                            Me.SetData(MinRow.Index, HeaderCol, "Min")
                            Me.AddCellStyle(MinRow.Index, HeaderCol, LabelStyle)
                        Next
                        ' When there are at least two header columns, row ranges hit by the insert
                        ' are moved down one row. A range spanning the header columns of the new
                        ' row is then added.
                        If FirstDataCol - Me.HeaderStartCol > 1 Then
                            If Me.RowRanges.Count > 0 Then
                                Dim ShiftedRanges As PivotRanges = CType(Me.RowRanges.FindByRow(MinRow.Index), PivotRanges)
                                If ShiftedRanges.Count > 0 Then
                                    For Each ShiftedRange As PivotRange In ShiftedRanges
                                        ShiftedRange.TopRow += 1
                                        ShiftedRange.BottomRow += 1
                                    Next
                                End If
                            End If
                            Dim MinRange As New PivotRange(MinRow.Index, MinRow.Index, Me.HeaderStartCol, FirstDataCol - 1)
                            MinRange.HeaderText = "Min"
                            Me.RowRanges.Add(MinRange)
                            MinRowCol.PivotRange = MinRange
                        End If
                        ' Tagging the row makes the value scans below skip it, and it also lets
                        ' the following loop recognise the row as a ShowMinTop row.
                        Me.Rows(MinRowCol.Index).UserData = MinRowCol
                        Me.CalculatedRowCols.Add(MinRowCol)
                        ' Walks from the new row down and fills every row tagged with a
                        ' CalculatedRowCol in ShowMinTop mode, passing over other tagged rows and
                        ' plain rows. The exact GetType check means the CType cast below only ever
                        ' sees a CalculatedRowCol.
                        For RowCounter As Integer = MinRow.Index To Me.Rows.Count - 1
                            If Me.Rows(RowCounter).UserData Is Nothing Then Continue For
                            If Me.Rows(RowCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                            Dim CurrentRowCol As CalculatedRowCol = CType(Me.Rows(RowCounter).UserData, CalculatedRowCol)
                            If CurrentRowCol.PivotShowModeProperty <> PivotShowMode.ShowMinTop Then Continue For
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                ' Every data-area cell of the min row gets the data style first,
                                ' including calculated columns, which are then skipped for values.
                                Me.AddCellStyle(RowCounter, ColCounter, Me.Styles("DataStyle"))
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                ' Columns with no measure at this position get only the style, not
                                ' a value.
                                If CellMeasure Is Nothing Then Continue For
                                Dim SmallestValue As Double = Double.MaxValue
                                ' Takes the minimum down the column over plain rows only. For
                                ' example, values 5, 3 and 8 give 3.
                                For ValueRow As Integer = MinRow.Index To Me.Rows.Count - 1
                                    If Me.Rows(ValueRow).UserData IsNot Nothing Then Continue For
                                    Dim CellValue As Object = Me.GetData(ValueRow, ColCounter)
                                    If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                        SmallestValue = CDbl(CellValue)
                                    End If
                                Next
                                ' If no numeric cell is found, the row shows 0.00 and nothing is
                                ' highlighted. Otherwise the formatted minimum is written, the min
                                ' cell gets MinStyle, and each cell in the column equal to the
                                ' minimum is highlighted as well.
                                If SmallestValue = Double.MaxValue Then
                                    Me.SetData(RowCounter, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(RowCounter, ColCounter, FormatNumber(SmallestValue, 2, TriState.True, TriState.False, TriState.True))
                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                    For ValueRow As Integer = MinRow.Index To Me.Rows.Count - 1
                                        Dim CellValue As Object = Me.GetData(ValueRow, ColCounter)
                                        If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                            Me.AddCellStyle(ValueRow, ColCounter, MinStyle)
                                        End If
                                    Next
                                End If
                            Next
                        Next

                    ' ShowMinBottom appends one MIN row after all existing rows. Nothing moves, so
                    ' no row range needs shifting.
                    Case PivotShowMode.ShowMinBottom
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinBottomValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowTotalHeader), CellStyle)
                        Dim MinRow As C1.Win.C1FlexGrid.Row = Me.Rows.Add()
                        Dim MinRowCol As New CalculatedRowCol(MinRow.Index, PivotShowMode.ShowMinBottom)
                        For HeaderCol As Integer = Me.HeaderStartCol To FirstDataCol - 1
                            Me.SetData(MinRow.Index, HeaderCol, "MIN")
                            Me.AddCellStyle(MinRow.Index, HeaderCol, LabelStyle)
                        Next
                        If FirstDataCol - Me.HeaderStartCol > 1 Then
                            Dim MinRange As New PivotRange(MinRow.Index, MinRow.Index, Me.HeaderStartCol, FirstDataCol - 1)
                            MinRange.HeaderText = "MIN"
                            Me.RowRanges.Add(MinRange)
                            MinRowCol.PivotRange = MinRange
                        End If
                        Me.Rows(MinRowCol.Index).UserData = MinRowCol
                        Me.CalculatedRowCols.Add(MinRowCol)
                        ' Scans from the first data row for rows tagged ShowMinBottom, which
                        ' includes the row just added.
                        For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                            If Me.Rows(RowCounter).UserData Is Nothing Then Continue For
                            If Me.Rows(RowCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                            Dim CurrentRowCol As CalculatedRowCol = CType(Me.Rows(RowCounter).UserData, CalculatedRowCol)
                            If CurrentRowCol.PivotShowModeProperty <> PivotShowMode.ShowMinBottom Then Continue For
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                Me.AddCellStyle(RowCounter, ColCounter, Me.Styles("DataStyle"))
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                If CellMeasure Is Nothing Then Continue For
                                ' A cell whose measure has Value 0 gets no minimum and keeps only
                                ' the data style.
                                If CellMeasure.Value = 0 Then Continue For
                                Dim SmallestValue As Double = Double.MaxValue
                                ' The scan stops at MinRow.Index, and the MIN row itself is passed
                                ' over through its UserData tag. The values therefore run from
                                ' FirstDataRow through the last row before it.
                                For ValueRow As Integer = FirstDataRow To MinRow.Index
                                    If Me.Rows(ValueRow).UserData IsNot Nothing Then Continue For
                                    Dim CellValue As Object = Me.GetData(ValueRow, ColCounter)
                                    If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                        SmallestValue = CDbl(CellValue)
                                    End If
                                Next
                                ' The outcome matches the Top branch: 0.00 when nothing numeric is
                                ' found, otherwise the formatted minimum, with MinStyle on it and
                                ' on every equal source cell.
                                If SmallestValue = Double.MaxValue Then
                                    Me.SetData(RowCounter, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(RowCounter, ColCounter, FormatNumber(SmallestValue, 2, TriState.True, TriState.False, TriState.True))
                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                    For ValueRow As Integer = FirstDataRow To MinRow.Index
                                        Dim CellValue As Object = Me.GetData(ValueRow, ColCounter)
                                        If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                            Me.AddCellStyle(ValueRow, ColCounter, MinStyle)
                                        End If
                                    Next
                                End If
                            Next
                        Next
                End Select

            ' Measures on rows: per-measure minimums are taken down each column, counting only
            ' cells whose measure name matches. Each visible measure gets its own min row.
            Case PivotAxis.Rows
                Select Case MyMode
                    ' ShowMin behaves as ShowMinBottom here. Each visible measure gets a row
                    ' appended at the bottom, captioned with the measure's caption plus " (Min)".
                    ' In this branch a Value of 0 does not exclude a measure.
                    Case PivotShowMode.ShowMin, PivotShowMode.ShowMinBottom
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinBottomValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowTotalHeader), CellStyle)
                        For Each CurrentMeasure As PivotMeasure In Me.AllMeasures
                            If Not CurrentMeasure.Visible Then Continue For
                            Dim MinRow As C1.Win.C1FlexGrid.Row = Me.Rows.Add()
                            Dim MinRowCol As New CalculatedRowCol(MinRow.Index, PivotShowMode.ShowMinBottom)
                            For HeaderCol As Integer = Me.HeaderStartCol To FirstDataCol - 1
                                Me.SetData(MinRow.Index, HeaderCol, CurrentMeasure.NameforCaptions & " (Min)")
                                Me.AddCellStyle(MinRow.Index, HeaderCol, LabelStyle)
                            Next
                            ' A row range across the header columns is recorded only when there
                            ' are two or more header columns.
                            If FirstDataCol - Me.HeaderStartCol > 1 Then
                                Dim MinRange As New PivotRange(MinRow.Index, MinRow.Index, Me.HeaderStartCol, FirstDataCol - 1)
                                MinRange.HeaderText = CurrentMeasure.NameforCaptions & " (Min)"
                                Me.RowRanges.Add(MinRange)
                                MinRowCol.PivotRange = MinRange
                            End If
                            ' Tagging the row before the scan keeps the min row out of its own
                            ' minimum and out of every later measure's scan.
                            Me.Rows(MinRowCol.Index).UserData = MinRowCol
                            Me.CalculatedRowCols.Add(MinRowCol)
                            Dim SmallestValue As Double = Double.MaxValue
                            ' First pass, column by column: find the smallest of the current
                            ' measure's cells down each plain data column. Calculated columns only
                            ' get the data style on the min row.
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData Is Nothing Then
                                    SmallestValue = Double.MaxValue
                                    For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                        If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                        Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                        If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                            Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                            If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                SmallestValue = CDbl(CellValue)
                                            End If
                                        End If
                                    Next
                                    ' The raw Double is stored so the next pass can compare
                                    ' values, and no match stores 0. Every equal source cell in
                                    ' the column is then highlighted, so a column holding 6, 2 and
                                    ' 2 for this measure marks both 2s.
                                    If SmallestValue <> Double.MaxValue Then
                                        Me.SetData(MinRow.Index, ColCounter, SmallestValue)
                                    Else
                                        Me.SetData(MinRow.Index, ColCounter, 0)
                                    End If
                                    Me.AddCellStyle(MinRow.Index, ColCounter, Me.Styles("DataStyle"))
                                    If SmallestValue <> Double.MaxValue Then
                                        For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                            If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                                End If
                                            End If
                                        Next
                                    End If
                                Else
                                    Me.AddCellStyle(MinRow.Index, ColCounter, Me.Styles("DataStyle"))
                                End If
                            Next
                            ' Across the min row, find the smallest stored minimum and highlight
                            ' each cell equal to it, then replace every value with a two-decimal
                            ' string. For example, minimums 4, 1.5 and 9 highlight the 1.5 cell,
                            ' which then shows 1.50.
                            SmallestValue = Double.MaxValue
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(MinRow.Index, ColCounter)
                                If MinValue IsNot Nothing AndAlso SmallestValue > CDbl(MinValue) Then
                                    SmallestValue = CDbl(MinValue)
                                End If
                            Next
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(MinRow.Index, ColCounter)
                                If MinValue IsNot Nothing AndAlso SmallestValue = CDbl(MinValue) Then
                                    Me.AddCellStyle(MinRow.Index, ColCounter, MinStyle)
                                End If
                                If MinValue IsNot Nothing Then
                                    Me.SetData(MinRow.Index, ColCounter, FormatNumber(MinValue, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(MinRow.Index, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                End If
                            Next
                        Next

                    ' ShowMinTop inserts the per-measure rows at the top of the data area, one
                    ' below the other in AllMeasures order.
                    Case PivotShowMode.ShowMinTop
                        Dim InsertCounter As Integer = -1
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinTopValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowTotalHeader), CellStyle)
                        For Each CurrentMeasure As PivotMeasure In Me.AllMeasures
                            If Not CurrentMeasure.Visible Then Continue For
                            ' InsertCounter starts at -1, so the first visible measure's row goes
                            ' at FirstDataRow and the second at FirstDataRow + 1. Each insert
                            ' pushes the data down by one row.
                            InsertCounter = InsertCounter + 1
                            Dim MinRow As C1.Win.C1FlexGrid.Row = Me.Rows.Insert(FirstDataRow + InsertCounter)
                            Dim MinRowCol As New CalculatedRowCol(MinRow.Index, PivotShowMode.ShowMinTop)
                            For HeaderCol As Integer = Me.HeaderStartCol To FirstDataCol - 1
                                Me.SetData(MinRow.Index, HeaderCol, CurrentMeasure.NameforCaptions & " (Min)")
                                Me.AddCellStyle(MinRow.Index, HeaderCol, LabelStyle)
                            Next
                            If FirstDataCol - Me.HeaderStartCol > 1 Then
                                ' Row ranges that FindByRow reports for the new index are moved
                                ' down one row to stay with the rows the insert displaced. For
                                ' example, a range over rows 2 to 3 becomes 3 to 4 after a row is
                                ' inserted at 2.
                                If Me.RowRanges.Count > 0 Then
                                    Dim ShiftedRanges As PivotRanges = CType(Me.RowRanges.FindByRow(MinRow.Index), PivotRanges)
                                    If ShiftedRanges.Count > 0 Then
                                        For Each ShiftedRange As PivotRange In ShiftedRanges
                                            ShiftedRange.TopRow += 1
                                            ShiftedRange.BottomRow += 1
                                        Next
                                    End If
                                End If
                                Dim MinRange As New PivotRange(MinRow.Index, MinRow.Index, Me.HeaderStartCol, FirstDataCol - 1)
                                MinRange.HeaderText = CurrentMeasure.NameforCaptions & " (Min)"
                                Me.RowRanges.Add(MinRange)
                                MinRowCol.PivotRange = MinRange
                            End If
                            Me.Rows(MinRowCol.Index).UserData = MinRowCol
                            Me.CalculatedRowCols.Add(MinRowCol)
                            ' This is the same measure-filtered minimum per column as in the
                            ' Bottom branch. The scan from FirstDataRow passes over the min rows
                            ' already inserted, because each carries UserData.
                            Dim SmallestValue As Double = Double.MaxValue
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then
                                    Me.AddCellStyle(MinRow.Index, ColCounter, Me.Styles("DataStyle"))
                                Else
                                    SmallestValue = Double.MaxValue
                                    For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                        If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                        Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                        If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                            Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                            If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                SmallestValue = CDbl(CellValue)
                                            End If
                                        End If
                                    Next
                                    If SmallestValue <> Double.MaxValue Then
                                        Me.SetData(MinRow.Index, ColCounter, SmallestValue)
                                    Else
                                        Me.SetData(MinRow.Index, ColCounter, 0)
                                    End If
                                    Me.AddCellStyle(MinRow.Index, ColCounter, Me.Styles("DataStyle"))
                                    If SmallestValue <> Double.MaxValue Then
                                        For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                            If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
                                            Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                            If CellMeasure IsNot Nothing AndAlso CurrentMeasure.Name.Equals(CellMeasure.Name) Then
                                                Dim CellValue As Object = Me.GetData(RowCounter, ColCounter)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ColCounter, MinStyle)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            ' The minimum across the row, its highlight and the final formatting
                            ' work exactly as in the append branch.
                            SmallestValue = Double.MaxValue
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(MinRow.Index, ColCounter)
                                If MinValue IsNot Nothing AndAlso SmallestValue > CDbl(MinValue) Then
                                    SmallestValue = CDbl(MinValue)
                                End If
                            Next
                            For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                                If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
                                Dim MinValue As Object = Me.Item(MinRow.Index, ColCounter)
                                If MinValue IsNot Nothing AndAlso SmallestValue = CDbl(MinValue) Then
                                    Me.AddCellStyle(MinRow.Index, ColCounter, MinStyle)
                                End If
                                If MinValue IsNot Nothing Then
                                    Me.SetData(MinRow.Index, ColCounter, FormatNumber(MinValue, 2, TriState.True, TriState.False, TriState.True))
                                Else
                                    Me.SetData(MinRow.Index, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                End If
                            Next
                        Next

                    ' With measures on rows, ShowMinLeft inserts one shared Min column at the
                    ' start of the data area. Its value in each row is the smallest plain data
                    ' value in that row, whatever measure the cell belongs to.
                    Case PivotShowMode.ShowMinLeft
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinLeftValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnTotalHeader), CellStyle)
                        Dim MinColumn As C1.Win.C1FlexGrid.Column = Me.Cols.Insert(FirstDataCol)
                        Dim MinRowCol As New CalculatedRowCol(MinColumn.Index, PivotShowMode.ShowMinLeft)
                        For HeaderRow As Integer = Me.HeaderStartRow To FirstDataRow - 1
                            Me.SetData(HeaderRow, MinColumn.Index, "Min")
                            Me.AddCellStyle(HeaderRow, MinColumn.Index, LabelStyle)
                        Next
                        If FirstDataRow - Me.HeaderStartRow > 1 Then
                            ' Column ranges that FindByColumn reports for the new index are moved
                            ' one column right. A range over the header rows of the new column is
                            ' then added, but only when there are at least two header rows.
                            If Me.ColumnRanges.Count > 0 Then
                                Dim ShiftedRanges As PivotRanges = CType(Me.ColumnRanges.FindByColumn(MinColumn.Index), PivotRanges)
                                If ShiftedRanges.Count > 0 Then
                                    For Each ShiftedRange As PivotRange In ShiftedRanges
                                        ShiftedRange.LeftCol += 1
                                        ShiftedRange.RightCol += 1
                                    Next
                                End If
                            End If
                            Dim MinRange As New PivotRange(Me.HeaderStartRow, FirstDataRow - 1, MinColumn.Index, MinColumn.Index)
                            MinRange.HeaderText = "Min"
                            Me.ColumnRanges.Add(MinRange)
                            MinRowCol.PivotRange = MinRange
                        End If
                        Me.Cols(MinRowCol.Index).UserData = MinRowCol
                        Me.CalculatedRowCols.Add(MinRowCol)
                        ' Looks from the new column rightwards for columns tagged ShowMinLeft and
                        ' fills them. The exact type check guards the cast below.
                        For ColCounter As Integer = MinColumn.Index To Me.Cols.Count - 1
                            If Me.Cols(ColCounter).UserData Is Nothing Then Continue For
                            If Me.Cols(ColCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                            Dim CurrentRowCol As CalculatedRowCol = CType(Me.Cols(ColCounter).UserData, CalculatedRowCol)
                            If CurrentRowCol.PivotShowModeProperty <> PivotShowMode.ShowMinLeft Then Continue For
                            ' Only plain rows whose cell in the min column resolves to a measure
                            ' get a value. Every row of the column, plain or calculated, then
                            ' receives the data style.
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData Is Nothing Then
                                    Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                    If CellMeasure IsNot Nothing Then
                                        Dim SmallestValue As Double = Double.MaxValue
                                        ' Takes the row minimum over every plain column from the
                                        ' min column to the end. For example, a row with 10, 4 and
                                        ' 7 writes 4.00.
                                        For ValueCol As Integer = MinColumn.Index To Me.Cols.Count - 1
                                            If Me.Cols(ValueCol).UserData IsNot Nothing Then Continue For
                                            Dim CellValue As Object = Me.GetData(RowCounter, ValueCol)
                                            If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                SmallestValue = CDbl(CellValue)
                                            End If
                                        Next
                                        ' If nothing numeric is found, the cell gets 0.00.
                                        ' Otherwise the formatted minimum is written and every
                                        ' cell in the row equal to it gets MinStyle.
                                        If SmallestValue = Double.MaxValue Then
                                            Me.SetData(RowCounter, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetData(RowCounter, ColCounter, FormatNumber(SmallestValue, 2, TriState.True, TriState.False, TriState.True))
                                            For ValueCol As Integer = MinColumn.Index To Me.Cols.Count - 1
                                                Dim CellValue As Object = Me.GetData(RowCounter, ValueCol)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ValueCol, MinStyle)
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                                Me.AddCellStyle(RowCounter, ColCounter, Me.Styles("DataStyle"))
                            Next
                        Next

                    ' ShowMinRight appends one shared Min column at the right edge. Nothing
                    ' shifts, so no range needs adjusting.
                    Case PivotShowMode.ShowMinRight
                        Dim MinStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.MinRightValue), CellStyle)
                        Dim LabelStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnTotalHeader), CellStyle)
                        Dim MinColumn As C1.Win.C1FlexGrid.Column = Me.Cols.Add()
                        Dim MinRowCol As New CalculatedRowCol(MinColumn.Index, PivotShowMode.ShowMinRight)
                        For HeaderRow As Integer = Me.HeaderStartRow To FirstDataRow - 1
                            Me.SetData(HeaderRow, MinColumn.Index, "Min")
                            Me.AddCellStyle(HeaderRow, MinColumn.Index, LabelStyle)
                        Next
                        If FirstDataRow - Me.HeaderStartRow > 1 Then
                            Dim MinRange As New PivotRange(Me.HeaderStartRow, FirstDataRow - 1, MinColumn.Index, MinColumn.Index)
                            MinRange.HeaderText = "Min"
                            Me.ColumnRanges.Add(MinRange)
                            MinRowCol.PivotRange = MinRange
                        End If
                        Me.Cols(MinRowCol.Index).UserData = MinRowCol
                        Me.CalculatedRowCols.Add(MinRowCol)
                        ' Finds each column tagged ShowMinRight from the data start onwards,
                        ' including the one just added, and fills it row by row.
                        For ColCounter As Integer = FirstDataCol To Me.Cols.Count - 1
                            If Me.Cols(ColCounter).UserData Is Nothing Then Continue For
                            If Me.Cols(ColCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                            Dim CurrentRowCol As CalculatedRowCol = CType(Me.Cols(ColCounter).UserData, CalculatedRowCol)
                            If CurrentRowCol.PivotShowModeProperty <> PivotShowMode.ShowMinRight Then Continue For
                            For RowCounter As Integer = FirstDataRow To Me.Rows.Count - 1
                                If Me.Rows(RowCounter).UserData Is Nothing Then
                                    Dim CellMeasure As PivotMeasure = CType(Me.GetMeasureValues(RowCounter, ColCounter), PivotMeasure)
                                    If CellMeasure IsNot Nothing Then
                                        Dim SmallestValue As Double = Double.MaxValue
                                        ' The scan runs from FirstDataCol through MinColumn.Index,
                                        ' and the min column itself is passed over through its
                                        ' UserData. The minimum therefore covers the plain data
                                        ' columns to its left.
                                        For ValueCol As Integer = FirstDataCol To MinColumn.Index
                                            If Me.Cols(ValueCol).UserData IsNot Nothing Then Continue For
                                            Dim CellValue As Object = Me.GetData(RowCounter, ValueCol)
                                            If CellValue IsNot Nothing AndAlso SmallestValue > CDbl(CellValue) Then
                                                SmallestValue = CDbl(CellValue)
                                            End If
                                        Next
                                        ' If nothing numeric is found, the cell gets 0.00.
                                        ' Otherwise it gets the formatted minimum, with MinStyle
                                        ' on each source cell holding that value.
                                        If SmallestValue = Double.MaxValue Then
                                            Me.SetData(RowCounter, ColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetData(RowCounter, ColCounter, FormatNumber(SmallestValue, 2, TriState.True, TriState.False, TriState.True))
                                            For ValueCol As Integer = FirstDataCol To MinColumn.Index
                                                Dim CellValue As Object = Me.GetData(RowCounter, ValueCol)
                                                If CellValue IsNot Nothing AndAlso SmallestValue = CDbl(CellValue) Then
                                                    Me.AddCellStyle(RowCounter, ValueCol, MinStyle)
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                                ' Every row of the tagged column gets the data style, whether or
                                ' not a value was written.
                                Me.AddCellStyle(RowCounter, ColCounter, Me.Styles("DataStyle"))
                            Next
                        Next
                End Select
        End Select
    End Sub
End Class
