' Rewrites a pivot grid's data cells so that each shows its value with its share of its measure's
' Total, then adds calculated "% in Set" total rows or columns. OnShowPercentInSet first annotates
' every ordinary data cell. Then, depending on MeasuresLayout and the requested PivotShowMode, it
' adds either one total line per visible measure or a single line for the whole set. Rows and
' columns whose UserData is set count as calculated and are skipped by every pass. Each new line
' is flagged that way and added to CalculatedRowCols before its sums are computed, so later passes
' and later measures never count it. Header captions are merged through PivotRange entries in
' RowRanges or ColRanges, and inserting before the data moves existing ranges to stay aligned.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Show Percent in Set"
    ''' <summary>
    ''' MyMode picks where the totals go. Plain PercentInSet falls into the bottom-row branch when
    ''' measures are on columns and into the right-column branch otherwise. Layout and mode are
    ''' independent choices, so each layout has its own set of four placements.
    ''' </summary>
    Private Sub OnShowPercentInSet(ByVal MyMode As PivotShowMode)
        Dim nFirstDataCol, nFirstDataRow, nDataCount As Integer
        ' Largest positive value of the column being scanned. It starts at 0, so a column with
        ' only zero or negative values keeps 0.
        Dim nMaxValue As Double
        Dim sCellText As String
        ' Raw value from the cell range's UserData. The display text comes separately from
        ' GetDataDisplay, so each percentage is computed from this number, not parsed from
        ' formatted text.
        Dim nSourceCellValue As Object
        Dim oCellMeasure As PivotMeasure

        ' With no data there is nothing to annotate, and the grid is returned unchanged.
        nDataCount = Me.DataCount
        If nDataCount <= 0 Then
            Return
        End If
        ' Read once, before any insertion. After a row or column is inserted at one of these
        ' indexes, the cached value points at the inserted line, and only its UserData flag keeps
        ' the loops from treating it as data.
        nFirstDataRow = Me.FirstDataRow
        nFirstDataCol = Me.FirstDataCol

        ' Only the listed layouts are handled; a MeasuresLayout value outside these cases leaves
        ' the grid untouched.
        Select Case Me.MeasuresLayout
            Case PivotMeasuresLayout.Columns

                '--------------------------------------------------------------------------------------------------------
                '   Percent of every data cell, row by row
                '--------------------------------------------------------------------------------------------------------
                For nRow As Integer = nFirstDataRow To Rows.Count - 1
                    ' A row with UserData is a calculated row and keeps its own text; the same
                    ' test on columns below skips calculated columns.
                    If Rows(nRow).UserData Is Nothing Then
                        nMaxValue = 0
                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                            If Cols(nCol).UserData Is Nothing Then
                                oCellMeasure = GetMeasure(nRow, nCol)
                                ' Cells with no measure, a hidden measure or a measure whose Total
                                ' is 0 are left as they are. The Total test also keeps the
                                ' division below from dividing by zero.
                                If oCellMeasure IsNot Nothing AndAlso oCellMeasure.IsVisible AndAlso oCellMeasure.Total <> 0 Then
                                    nSourceCellValue = GetCellRange(nRow, nCol).UserData
                                    sCellText = GetDataDisplay(nRow, nCol)
                                    ' Empty and zero cells get no percentage line. A value of 250
                                    ' against a Total of 1000 becomes the display text, a line
                                    ' break and "(25.00%)": two decimals, a leading zero, digit
                                    ' grouping, and a minus sign rather than parentheses for
                                    ' negatives.
                                    If nSourceCellValue IsNot Nothing AndAlso CDbl(nSourceCellValue) <> 0 Then
                                        If nMaxValue < CDbl(nSourceCellValue) Then
                                            nMaxValue = CDbl(nSourceCellValue)
                                        End If
                                        ' The cell is replaced by two-line text, so the display
                                        ' grows by one line per annotated cell.
                                        SetData(nRow, nCol, sCellText & vbCrLf & "(" & FormatNumber(100 * CDbl(nSourceCellValue) / oCellMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next

                ' Second phase: the calculated total lines chosen by MyMode.
                Select Case MyMode
                    ' Each visible measure gets its own appended row, in the order of Measures.
                    ' With measures A and B the grid ends with an A row and then a B row. This
                    ' branch does not check Total before dividing, unlike the cell pass above.
                    Case PivotShowMode.PercentInSet, PivotShowMode.PercentInSetBottom
                        '   One total row per measure at the bottom
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsRow)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        For Each oMeasure As PivotMeasure In Measures
                            If oMeasure.IsVisible Then
                                ' Rows.Add appends after the last row, so no existing RowRanges
                                ' entry needs moving.
                                Dim oNewRow As C1.Win.C1FlexGrid.Row = Rows.Add()
                                ' The CalculatedRowCol records the row index, the show mode and,
                                ' if one is made, the merged caption range.
                                Dim oTotalCells As New CalculatedRowCol(oNewRow.Index, PivotShowMode.PercentInSetBottom)
                                For nCol As Integer = FirstHeaderCol To nFirstDataCol - 1
                                    SetData(oNewRow.Index, nCol, oMeasure.Caption & " (% in Set)")
                                    SetCellStyle(oNewRow.Index, nCol, oCaptionStyle)
                                Next
                                ' A merged caption range is created only when the row header spans
                                ' more than one column. With a single header column the caption
                                ' cell stands alone.
                                If nFirstDataCol - FirstHeaderCol > 1 Then
                                    Dim oMeasureRange As New PivotRange(oNewRow.Index, oNewRow.Index, FirstHeaderCol, nFirstDataCol - 1)
                                    oMeasureRange.Caption = oMeasure.Caption & " (% in Set)"
                                    RowRanges.Add(oMeasureRange)
                                    oTotalCells.Add(oMeasureRange)
                                End If
                                ' The row is flagged before summing because the summing loop runs
                                ' to the last row. This row and the rows of earlier measures must
                                ' fail the UserData test there.
                                Rows(oTotalCells.Index).UserData = oTotalCells
                                CalculatedRowCols.Add(oTotalCells)

                                For nCol As Integer = nFirstDataCol To Cols.Count - 1
                                    ' Calculated columns only get the totals style, not a value.
                                    If Cols(nCol).UserData Is Nothing Then
                                        Dim nCellValue As Double = 0
                                        Dim nCells As Integer = 0
                                        ' Adds only the non-zero values of this measure down the
                                        ' column, counting them in nCells. Values 10, 0 and 30
                                        ' give a sum of 40 with nCells 2. Rows of other measures
                                        ' are left out by the UniqueName comparison.
                                        For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                            If Rows(nRow).UserData Is Nothing Then
                                                Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                                If pMeasure IsNot Nothing AndAlso String.Equals(oMeasure.UniqueName, pMeasure.UniqueName) Then
                                                    Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                                    If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                                        nCellValue += CDbl(oValue)
                                                        nCells += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' The raw sum is written first so that a zero sum still
                                        ' shows 0. A non-zero sum is then replaced by the
                                        ' formatted value and its share of the measure Total: 40
                                        ' against a Total of 200 gives "(20.00%)".
                                        SetData(oNewRow.Index, nCol, nCellValue)
                                        If nCellValue <> 0 AndAlso nCells > 0 Then
                                            SetData(oNewRow.Index, nCol, FormatMeasureValue(oMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / oMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                        SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                                    Else
                                        SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' Rows are inserted at nFirstDataRow + nMeasure, where nMeasure counts visible
                    ' measures only. The first visible measure lands on the first data row and
                    ' each next one directly under it, keeping Measures order above the data.
                    Case PivotShowMode.PercentInSetTop
                        '   One total row per measure at the top
                        Dim nMeasure As Integer = -1
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsRowCross)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        For Each oMeasure As PivotMeasure In Measures
                            If oMeasure.IsVisible Then
                                nMeasure += 1
                                ' Insert pushes every row from that index down by one, so the
                                ' original data now starts below the inserted total rows.
                                Dim oNewRow As C1.Win.C1FlexGrid.Row = Rows.Insert(nFirstDataRow + nMeasure)
                                Dim oTotalCells As New CalculatedRowCol(oNewRow.Index, PivotShowMode.PercentInSetTop)
                                For nCol As Integer = FirstHeaderCol To nFirstDataCol - 1
                                    SetData(oNewRow.Index, nCol, oMeasure.Caption & " (% in Set)")
                                    SetCellStyle(oNewRow.Index, nCol, oCaptionStyle)
                                Next
                                ' Existing row ranges are moved only when the header spans several
                                ' columns and a range is built. The ranges GetRangesFromRow
                                ' returns for the new index move one row down with the rows the
                                ' insert pushed down.
                                If nFirstDataCol - FirstHeaderCol > 1 Then
                                    If RowRanges.Count > 0 Then
                                        '   Shift the ranges below the inserted row
                                        Dim oShowRanges As PivotRanges = RowRanges.GetRangesFromRow(oNewRow.Index)
                                        If oShowRanges.Count > 0 Then
                                            For Each pRange As PivotRange In oShowRanges
                                                pRange.FirstRow += 1
                                                pRange.LastRow += 1
                                            Next
                                        End If
                                    End If
                                    Dim oMeasureRange As New PivotRange(oNewRow.Index, oNewRow.Index, FirstHeaderCol, nFirstDataCol - 1)
                                    oMeasureRange.Caption = oMeasure.Caption & " (% in Set)"
                                    RowRanges.Add(oMeasureRange)
                                    oTotalCells.Add(oMeasureRange)
                                End If
                                Rows(oTotalCells.Index).UserData = oTotalCells
                                CalculatedRowCols.Add(oTotalCells)

                                For nCol As Integer = nFirstDataCol To Cols.Count - 1
                                    ' Calculated columns are only styled. Data columns get the
                                    ' same per-measure sum and percentage as in the bottom
                                    ' variant.
                                    If Cols(nCol).UserData IsNot Nothing Then
                                        SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                                    Else
                                        Dim nCellValue As Double = 0
                                        Dim nCells As Integer = 0
                                        ' The scan starts at nFirstDataRow, which now holds the
                                        ' inserted total rows. Their UserData flag makes Continue
                                        ' For pass over them.
                                        For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                            If Rows(nRow).UserData IsNot Nothing Then
                                                Continue For
                                            End If
                                            Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                            If pMeasure IsNot Nothing AndAlso String.Equals(oMeasure.UniqueName, pMeasure.UniqueName) Then
                                                Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                                If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                                    nCellValue += CDbl(oValue)
                                                    nCells += 1
                                                End If
                                            End If
                                        Next
                                        SetData(oNewRow.Index, nCol, nCellValue)
                                        If nCellValue <> 0 AndAlso nCells > 0 Then
                                            SetData(oNewRow.Index, nCol, FormatMeasureValue(oMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / oMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                        SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' One column is inserted before the data, with one caption for all measures.
                    ' It is filled only from existing calculated columns whose ShowMode is
                    ' SumLeft.
                    Case PivotShowMode.PercentInSetLeft
                        '   Total column at the left of the data
                        Dim oNewCol As C1.Win.C1FlexGrid.Column = Cols.Insert(nFirstDataCol)
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsColumn)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        Dim oTotalCells As New CalculatedRowCol(oNewCol.Index, PivotShowMode.PercentInSetLeft)
                        For nRow As Integer = FirstHeaderRow To nFirstDataRow - 1
                            SetData(nRow, oNewCol.Index, "% In Set")
                            SetCellStyle(nRow, oNewCol.Index, oCaptionStyle)
                        Next
                        ' The header caption is merged only when the column header spans more than
                        ' one row, and only then are existing ranges moved one column right.
                        If nFirstDataRow - FirstHeaderRow > 1 Then
                            If ColRanges.Count > 0 Then
                                '   Shift the ranges right of the inserted column
                                Dim oShowRanges As PivotRanges = ColRanges.GetRangesFromCol(oNewCol.Index)
                                If oShowRanges.Count > 0 Then
                                    For Each pRange As PivotRange In oShowRanges
                                        pRange.FirstCol += 1
                                        pRange.LastCol += 1
                                    Next
                                End If
                            End If
                            Dim oRange As New PivotRange(FirstHeaderRow, nFirstDataRow - 1, oNewCol.Index, oNewCol.Index)
                            oRange.Caption = "% In Set"
                            ColRanges.Add(oRange)
                            oTotalCells.Add(oRange)
                        End If
                        ' The column is flagged before the fill loop so that the source-column
                        ' scan below skips it.
                        Cols(oTotalCells.Index).UserData = oTotalCells
                        CalculatedRowCols.Add(oTotalCells)

                        Dim nCellValue As Double = 0
                        ' The GetType test matches CalculatedRowCol exactly. The new column's own
                        ' mode is PercentInSetLeft, so it never matches. With no SumLeft column
                        ' the new column keeps only its caption. With several, each one rewrites
                        ' the row values, using the measure found at that SumLeft column.
                        For nCol As Integer = oNewCol.Index To Cols.Count - 1
                            If Cols(nCol).UserData IsNot Nothing AndAlso Cols(nCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                Dim oSumCells As CalculatedRowCol = DirectCast(Cols(nCol).UserData, CalculatedRowCol)
                                If oSumCells.ShowMode = PivotShowMode.SumLeft Then
                                    ' Calculated rows are not summed, but every row, flagged or
                                    ' not, still gets the totals style.
                                    For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                        If Rows(nRow).UserData Is Nothing Then
                                            Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                            If pMeasure IsNot Nothing Then
                                                ' All data columns of the row are added, zeros
                                                ' included and without a per-measure filter. Values
                                                ' 5, 0 and 7 give 12.
                                                nCellValue = 0
                                                For nSourceCol As Integer = oNewCol.Index To Cols.Count - 1
                                                    If Cols(nSourceCol).UserData Is Nothing Then
                                                        Dim oValue As Object = GetCellRange(nRow, nSourceCol).UserData
                                                        If oValue IsNot Nothing Then
                                                            nCellValue += CDbl(oValue)
                                                        End If
                                                    End If
                                                Next
                                                SetData(nRow, oNewCol.Index, nCellValue)
                                                ' A percentage is added only for a non-zero sum and
                                                ' a measure Total other than 0; otherwise the plain
                                                ' sum written just above stays.
                                                If nCellValue <> 0 AndAlso pMeasure.Total <> 0 Then
                                                    SetData(nRow, oNewCol.Index, FormatMeasureValue(pMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / pMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                                End If
                                            End If
                                        End If
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    Next
                                End If
                            End If
                        Next

                    ' Mirrors the left variant. Cols.Add appends, so no range moves, and the fill
                    ' is driven by calculated columns with ShowMode SumRight.
                    Case PivotShowMode.PercentInSetRight
                        '   Total column at the right of the data
                        Dim oNewCol As C1.Win.C1FlexGrid.Column = Cols.Add()
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsCross)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        Dim oTotalCells As New CalculatedRowCol(oNewCol.Index, PivotShowMode.PercentInSetRight)
                        For nRow As Integer = FirstHeaderRow To nFirstDataRow - 1
                            SetData(nRow, oNewCol.Index, "% In Set")
                            SetCellStyle(nRow, oNewCol.Index, oCaptionStyle)
                        Next
                        If nFirstDataRow - FirstHeaderRow > 1 Then
                            Dim oRange As New PivotRange(FirstHeaderRow, nFirstDataRow - 1, oNewCol.Index, oNewCol.Index)
                            oRange.Caption = "% In Set"
                            ColRanges.Add(oRange)
                            oTotalCells.Add(oRange)
                        End If
                        Cols(oTotalCells.Index).UserData = oTotalCells
                        CalculatedRowCols.Add(oTotalCells)

                        Dim nCellValue As Double = 0
                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                            If Cols(nCol).UserData IsNot Nothing AndAlso Cols(nCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                Dim oSumCells As CalculatedRowCol = DirectCast(Cols(nCol).UserData, CalculatedRowCol)
                                If oSumCells.ShowMode = PivotShowMode.SumRight Then
                                    For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                        If Rows(nRow).UserData Is Nothing Then
                                            Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                            If pMeasure IsNot Nothing Then
                                                nCellValue = 0
                                                ' Source columns end just before the new column.
                                                ' Calculated columns inside that span fail the
                                                ' UserData test and are not added.
                                                For nSourceCol As Integer = nFirstDataCol To oNewCol.Index - 1
                                                    If Cols(nSourceCol).UserData Is Nothing Then
                                                        Dim oValue As Object = GetCellRange(nRow, nSourceCol).UserData
                                                        If oValue IsNot Nothing Then
                                                            nCellValue += CDbl(oValue)
                                                        End If
                                                    End If
                                                Next
                                                SetData(nRow, oNewCol.Index, nCellValue)
                                                If nCellValue <> 0 AndAlso pMeasure.Total <> 0 Then
                                                    SetData(nRow, oNewCol.Index, FormatMeasureValue(pMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / pMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                                End If
                                            End If
                                        End If
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    Next
                                End If
                            End If
                        Next
                End Select

            ' Measures laid out on rows, which also covers Default and Auto. Cells are annotated
            ' column by column, and totals default to a column at the right.
            Case PivotMeasuresLayout.Default, PivotMeasuresLayout.Auto, PivotMeasuresLayout.Rows

                '--------------------------------------------------------------------------------------------------------
                '   Percent of every data cell, column by column
                '--------------------------------------------------------------------------------------------------------
                For nCol As Integer = nFirstDataCol To Cols.Count - 1
                    ' Only data columns are annotated; nMaxValue is reset for each one.
                    If Cols(nCol).UserData Is Nothing Then
                        nMaxValue = 0
                        For nRow As Integer = nFirstDataRow To Rows.Count - 1
                            If Rows(nRow).UserData Is Nothing Then
                                oCellMeasure = GetMeasure(nRow, nCol)
                                If oCellMeasure IsNot Nothing AndAlso oCellMeasure.IsVisible AndAlso oCellMeasure.Total <> 0 Then
                                    nSourceCellValue = GetCellRange(nRow, nCol).UserData
                                    sCellText = GetDataDisplay(nRow, nCol)
                                    If nSourceCellValue IsNot Nothing AndAlso CDbl(nSourceCellValue) <> 0 Then
                                        If nMaxValue < CDbl(nSourceCellValue) Then
                                            nMaxValue = CDbl(nSourceCellValue)
                                        End If
                                        SetData(nRow, nCol, sCellText & vbCrLf & "(" & FormatNumber(100 * CDbl(nSourceCellValue) / oCellMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                            End If
                        Next
                        ' The column's largest positive value goes into the user data of row 0 of
                        ' that column; it stays 0 when no annotated value is positive.
                        SetUserData(0, nCol, nMaxValue)
                    End If
                Next

                Select Case MyMode
                    ' One appended column per visible measure whose Total is not 0. Measures with
                    ' a zero Total get no column here.
                    Case PivotShowMode.PercentInSet, PivotShowMode.PercentInSetRight
                        '   One total column per measure at the right
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsCross)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.MeasureCaption)
                        For Each oMeasure As PivotMeasure In Measures
                            If oMeasure.IsVisible AndAlso oMeasure.Total <> 0 Then
                                Dim oNewCol As C1.Win.C1FlexGrid.Column = Cols.Add()
                                ' The column is tagged PercentInSetRight even when MyMode is plain
                                ' PercentInSet.
                                Dim oTotalCells As New CalculatedRowCol(oNewCol.Index, PivotShowMode.PercentInSetRight)
                                For nRow As Integer = FirstHeaderRow To nFirstDataRow - 1
                                    SetData(nRow, oNewCol.Index, oMeasure.Caption & " (% in Set)")
                                    SetCellStyle(nRow, oNewCol.Index, oCaptionStyle)
                                Next
                                If nFirstDataRow - FirstHeaderRow > 1 Then
                                    Dim oMeasureRange As New PivotRange(FirstHeaderRow, nFirstDataRow - 1, oNewCol.Index, oNewCol.Index)
                                    oMeasureRange.Caption = oMeasure.Caption & " (% in Set)"
                                    ColRanges.Add(oMeasureRange)
                                    oTotalCells.Add(oMeasureRange)
                                End If
                                ' The column is flagged before summing. Cols.Count is read when
                                ' the inner column loop starts, so that loop reaches this new
                                ' column and must skip it.
                                Cols(oTotalCells.Index).UserData = oTotalCells
                                CalculatedRowCols.Add(oTotalCells)

                                For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                    If Rows(nRow).UserData Is Nothing Then
                                        Dim nCellValue As Double = 0
                                        Dim nCells As Integer = 0
                                        ' Adds only this measure's non-zero values across the row.
                                        ' With values 3 and 9 of the measure, the sum is 12 and
                                        ' nCells is 2.
                                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                                            If Cols(nCol).UserData Is Nothing Then
                                                Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                                If pMeasure IsNot Nothing AndAlso String.Equals(oMeasure.UniqueName, pMeasure.UniqueName) Then
                                                    Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                                    If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                                        nCellValue += CDbl(oValue)
                                                        nCells += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        SetData(nRow, oNewCol.Index, nCellValue)
                                        ' The raw sum stays for a zero result. Otherwise it is
                                        ' replaced by the formatted value and its percentage of
                                        ' the measure Total.
                                        If nCells > 0 AndAlso nCellValue <> 0 Then
                                            SetData(nRow, oNewCol.Index, FormatMeasureValue(oMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / oMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    Else
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' Columns are inserted at nFirstDataCol + nMeasure, counting visible measures
                    ' only, so the measure columns sit in Measures order just left of the data.
                    Case PivotShowMode.PercentInSetLeft
                        '   One total column per measure at the left
                        Dim nMeasure As Integer = -1
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsColumn)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.MeasureCaption)
                        For Each oMeasure As PivotMeasure In Measures
                            If oMeasure.IsVisible Then
                                nMeasure += 1
                                Dim oNewCol As C1.Win.C1FlexGrid.Column = Cols.Insert(nFirstDataCol + nMeasure)
                                ' The index given here equals the one given to Insert, which after
                                ' insertion is the new column's index.
                                Dim oTotalCells As New CalculatedRowCol(nFirstDataCol + nMeasure, PivotShowMode.PercentInSetLeft)
                                For nRow As Integer = FirstHeaderRow To nFirstDataRow - 1
                                    SetData(nRow, oNewCol.Index, oMeasure.Caption & " (% in Set)")
                                    SetCellStyle(nRow, oNewCol.Index, oCaptionStyle)
                                Next
                                If nFirstDataRow - FirstHeaderRow > 1 Then
                                    ' Existing column ranges move one column right only when a
                                    ' multi-row header range is built, following the columns the
                                    ' insert pushed right.
                                    If ColRanges.Count > 0 Then
                                        '   Shift the ranges right of the inserted column
                                        Dim oShowRanges As PivotRanges = ColRanges.GetRangesFromCol(oNewCol.Index)
                                        If oShowRanges.Count > 0 Then
                                            For Each pRange As PivotRange In oShowRanges
                                                pRange.FirstCol += 1
                                                pRange.LastCol += 1
                                            Next
                                        End If
                                    End If
                                    Dim oMeasureRange As New PivotRange(FirstHeaderRow, nFirstDataRow - 1, oNewCol.Index, oNewCol.Index)
                                    oMeasureRange.Caption = oMeasure.Caption & " (% in Set)"
                                    ColRanges.Add(oMeasureRange)
                                    oTotalCells.Add(oMeasureRange)
                                End If
                                Cols(oTotalCells.Index).UserData = oTotalCells
                                CalculatedRowCols.Add(oTotalCells)

                                For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                    ' Calculated rows are only styled. Other rows sum this
                                    ' measure's non-zero values across the data columns, skipping
                                    ' every flagged column, including this one.
                                    If Rows(nRow).UserData IsNot Nothing Then
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    Else
                                        Dim nCellValue As Double = 0
                                        Dim nCells As Integer = 0
                                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                                            If Cols(nCol).UserData IsNot Nothing Then
                                                Continue For
                                            End If
                                            Dim pMeasure As PivotMeasure = GetMeasure(nRow, nCol)
                                            If pMeasure IsNot Nothing AndAlso String.Equals(oMeasure.UniqueName, pMeasure.UniqueName) Then
                                                Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                                If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                                    nCellValue += CDbl(oValue)
                                                    nCells += 1
                                                End If
                                            End If
                                        Next
                                        SetData(nRow, oNewCol.Index, nCellValue)
                                        If nCells > 0 AndAlso nCellValue <> 0 Then
                                            SetData(nRow, oNewCol.Index, FormatMeasureValue(oMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / oMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                        End If
                                        SetCellStyle(nRow, oNewCol.Index, oTotalsStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' A single total row for all measures is inserted at the first data row.
                    Case PivotShowMode.PercentInSetTop
                        '   Total row at the top of the data
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsRowCross)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        Dim oNewRow As C1.Win.C1FlexGrid.Row = Rows.Insert(nFirstDataRow)
                        Dim oTotalCells As New CalculatedRowCol(oNewRow.Index, PivotShowMode.PercentInSetTop)
                        For nCol As Integer = FirstHeaderCol To nFirstDataCol - 1
                            SetData(oNewRow.Index, nCol, "% In Set")
                            SetCellStyle(oNewRow.Index, nCol, oCaptionStyle)
                        Next
                        ' As in the per-measure top rows, existing ranges are moved down and a
                        ' caption range is built only when the row header spans several columns.
                        If nFirstDataCol - FirstHeaderCol > 1 Then
                            If RowRanges.Count > 0 Then
                                '   Shift the ranges below the inserted row
                                Dim oShowRanges As PivotRanges = RowRanges.GetRangesFromRow(oNewRow.Index)
                                If oShowRanges.Count > 0 Then
                                    For Each pRange As PivotRange In oShowRanges
                                        pRange.FirstRow += 1
                                        pRange.LastRow += 1
                                    Next
                                End If
                            End If
                            Dim oRange As New PivotRange(oNewRow.Index, oNewRow.Index, FirstHeaderCol, nFirstDataCol - 1)
                            oRange.Caption = "% In Set"
                            RowRanges.Add(oRange)
                            oTotalCells.Add(oRange)
                        End If
                        Rows(oTotalCells.Index).UserData = oTotalCells
                        CalculatedRowCols.Add(oTotalCells)

                        Dim nCellValue As Double = 0
                        '   Data rows need room for two lines of text
                        Dim nRowHeight As Integer = Rows(nFirstDataRow).Height
                        If nRowHeight < 42 Then
                            nRowHeight = 42
                        End If
                        ' Each data column is summed over all non-flagged rows, counting only
                        ' non-zero values and not separating measures.
                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                            If Cols(nCol).UserData Is Nothing Then
                                nCellValue = 0
                                For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                    If Rows(nRow).UserData Is Nothing Then
                                        ' The height is reapplied to every data row once per data
                                        ' column; with no data column no row height changes.
                                        Rows(nRow).Height = nRowHeight
                                        Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                        If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                            nCellValue += CDbl(oValue)
                                        End If
                                    End If
                                Next
                                SetData(oNewRow.Index, nCol, nCellValue)
                                If nCellValue <> 0 Then
                                    ' The measure for the percentage is looked up at the total
                                    ' row's own cell, not from the summed cells. Nothing, or a
                                    ' measure with Total 0, leaves the plain sum in place.
                                    Dim pMeasure As PivotMeasure = GetMeasure(oNewRow.Index, nCol)
                                    If pMeasure IsNot Nothing AndAlso pMeasure.Total <> 0 Then
                                        SetData(oNewRow.Index, nCol, FormatMeasureValue(pMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / pMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                                SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                            End If
                        Next

                    ' Same sums as the top variant, but the row is appended: no range moves and
                    ' row heights are left as they are.
                    Case PivotShowMode.PercentInSetBottom
                        '   Total row at the bottom of the data
                        Dim oTotalsStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.TotalsRow)
                        Dim oCaptionStyle As C1.Win.C1FlexGrid.CellStyle = GetStyle(PivotTableStyles.Normal)
                        Dim oNewRow As C1.Win.C1FlexGrid.Row = Rows.Add()
                        Dim oTotalCells As New CalculatedRowCol(oNewRow.Index, PivotShowMode.PercentInSetBottom)
                        For nCol As Integer = FirstHeaderCol To nFirstDataCol - 1
                            SetData(oNewRow.Index, nCol, "% In Set")
                            SetCellStyle(oNewRow.Index, nCol, oCaptionStyle)
                        Next
                        If nFirstDataCol - FirstHeaderCol > 1 Then
                            Dim oRange As New PivotRange(oNewRow.Index, oNewRow.Index, FirstHeaderCol, nFirstDataCol - 1)
                            oRange.Caption = "% In Set"
                            RowRanges.Add(oRange)
                            oTotalCells.Add(oRange)
                        End If
                        Rows(oTotalCells.Index).UserData = oTotalCells
                        CalculatedRowCols.Add(oTotalCells)

                        Dim nCellValue As Double = 0
                        For nCol As Integer = nFirstDataCol To Cols.Count - 1
                            ' Only data columns get a sum and the totals style; calculated columns
                            ' in the new row stay unstyled.
                            If Cols(nCol).UserData Is Nothing Then
                                nCellValue = 0
                                For nRow As Integer = nFirstDataRow To Rows.Count - 1
                                    If Rows(nRow).UserData Is Nothing Then
                                        Dim oValue As Object = GetCellRange(nRow, nCol).UserData
                                        If oValue IsNot Nothing AndAlso CDbl(oValue) <> 0 Then
                                            nCellValue += CDbl(oValue)
                                        End If
                                    End If
                                Next
                                SetData(oNewRow.Index, nCol, nCellValue)
                                If nCellValue <> 0 Then
                                    ' The measure comes from the total row's own cell, as in the
                                    ' top variant. A missing measure or a zero Total keeps the
                                    ' plain sum.
                                    Dim pMeasure As PivotMeasure = GetMeasure(oNewRow.Index, nCol)
                                    If pMeasure IsNot Nothing AndAlso pMeasure.Total <> 0 Then
                                        SetData(oNewRow.Index, nCol, FormatMeasureValue(pMeasure, nCellValue) & vbCrLf & "(" & FormatNumber(100 * nCellValue / pMeasure.Total, 2, TriState.True, TriState.False, TriState.True) & "%)")
                                    End If
                                End If
                                SetCellStyle(oNewRow.Index, nCol, oTotalsStyle)
                            End If
                        Next
                End Select

        End Select

    End Sub
#End Region

End Class
