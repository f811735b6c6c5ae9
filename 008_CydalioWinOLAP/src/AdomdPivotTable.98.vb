' Adds average rows or columns to the pivot grid after its data has been laid out, choosing the
' layout from the measure axis and the requested PivotShowMode. Each added row or column is
' described by a CalculatedRowCol, which is stored both in that grid row's or column's UserData
' and in CalculatedRowCols. It gets header captions and, when the header spans more than one cell,
' a PivotRange in RowRanges or ColumnRanges. Averages are computed over plain cells only: any row
' or column whose UserData is set is skipped, so earlier calculated rows and columns never feed
' into new ones. Results are written back through SetData as formatted strings and styled with the
' matching PivotTableStyles entry.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data


Partial Public Class AdomdPivotTable
    Inherits PivotTable
#Region " Functions "

    ''' <summary>
    ''' Builds the average rows or columns for one mode. The mode and axis pairs not handled below,
    ''' such as AverageLeft with an axis outside the listed cases, fall through and leave the grid
    ''' unchanged. Calling this twice adds a second set of average rows or columns, because it does
    ''' not look for ones already present.
    ''' </summary>
    Private Sub OnShowAverage(ByVal MyMode As PivotShowMode)

        Dim iDataCol, iDataRow, iMaxMeasure As Integer

        ' Nothing to average without measures
        iMaxMeasure = Me.MeasureCount
        If iMaxMeasure <= 0 Then Exit Sub

        ' Both boundaries are read once and never refreshed after rows or columns are inserted.
        ' Inserted rows and columns at or after these indexes are recognised later by their
        ' UserData rather than by position.
        iDataRow = Me.DataStartRow
        iDataCol = Me.DataStartColumn

        ' Unknown and None are laid out the same way as Columns. The Rows case mirrors that layout
        ' with rows and columns swapped.
        Select Case Me.MeasureAxis

            Case PivotAxisIndex.Unknown, PivotAxisIndex.None, PivotAxisIndex.Columns

                ' Plain Average is treated as AverageRight when measures run along the columns, so
                ' the new columns are appended at the far right.
                If MyMode = PivotShowMode.Average OrElse MyMode = PivotShowMode.AverageRight Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myTempCR As CalculatedRowCol
                    Dim myColumn As Column
                    Dim myM As PivotMeasure
                    Dim iRow As Integer
                    Dim oTempRange As PivotRange
                    Dim iCount, lRow As Integer
                    Dim dSum As Double
                    Dim iCurrentCol As Integer
                    Dim oMeasure As PivotMeasure
                    Dim oMeasureObj As Object

                    ' Body cells take the AverageRight style and header cells the ColumnHeader
                    ' style, so the new column's headers match the existing column headers.
                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageRight)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.ColumnHeader)

                    ' One average column per measure, appended after the data
                    For Each myM In Me.PivotMeasures
                        ' Hidden measures and measures with zero width get no average column.
                        If Not myM.Visible Then Continue For
                        If myM.Width = 0 Then Continue For

                        ' Cols.Add appends, so myColumn.Index is the last column index and the
                        ' data columns keep their positions.
                        myColumn = Me.Cols.Add()
                        ' The CalculatedRowCol remembers the column index and mode. It is what
                        ' later marks this column as calculated.
                        myTempCR = New CalculatedRowCol(myColumn.Index, PivotShowMode.AverageRight)

                        ' Header captions
                        For iRow = Me.HeaderStartRow To iDataRow - 1
                            ' Every header row gets the same caption. For example, with
                            ' HeaderStartRow 0 and DataStartRow 3, rows 0, 1 and 2 of the new
                            ' column all read the measure caption followed by " (Avg)".
                            Me.SetData(iRow, myColumn.Index, myM.Caption & " (Avg)")
                            Me.SetCellStyle(iRow, myColumn.Index, myFirstTempCellStyle)
                        Next iRow

                        ' A range is registered only when the header is taller than one row. With
                        ' a single header row the CalculatedRowCol keeps no PivotRange.
                        If iDataRow - Me.HeaderStartRow > 1 Then
                            oTempRange = New PivotRange(Me.HeaderStartRow, iDataRow - 1, myColumn.Index, myColumn.Index)
                            oTempRange.Caption = myM.Caption & " (Avg)"
                            Me.ColumnRanges.Add(oTempRange)
                            myTempCR.PivotRange = oTempRange
                        End If

                        ' UserData is set before the averages are computed. The scan below runs up
                        ' to Cols.Count - 1, which includes this new column, and only the UserData
                        ' check keeps it out of the sum.
                        Me.Cols(myTempCR.Index).UserData = myTempCR
                        Me.CalculatedRowCols.Add(myTempCR)

                        ' Calculate the averages of each row
                        For lRow = iDataRow To Me.Rows.Count - 1
                            ' Rows that are already calculated, such as total or average rows,
                            ' only get the style. Their cell in this column stays empty, so
                            ' averages are never taken across other calculated results.
                            If Me.Rows(lRow).UserData IsNot Nothing Then
                                Me.SetCellStyle(lRow, myColumn.Index, myTempCellStyle)
                            Else
                                dSum = 0
                                iCount = 0
                                ' The scan runs over every plain column from the data start.
                                ' Earlier average columns added in this loop are skipped by the
                                ' UserData check.
                                For iCurrentCol = iDataCol To Me.Cols.Count - 1
                                    If Me.Cols(iCurrentCol).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(lRow, iCurrentCol)
                                        ' Only cells that belong to the measure being averaged
                                        ' count. A measure is matched by Name, not by object
                                        ' identity.
                                        If oMeasure IsNot Nothing AndAlso myM.Name = oMeasure.Name Then
                                            oMeasureObj = Me.Item(lRow, iCurrentCol)
                                            ' Empty and zero cells are not added to the sum but
                                            ' are still counted. For example, cells holding 4,
                                            ' Nothing and 8 give dSum 12 and iCount 3, so the
                                            ' average is 4, not 6. A value that CDbl cannot
                                            ' convert raises an exception that this method does
                                            ' not catch.
                                            If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                dSum += CDbl(oMeasureObj)
                                            End If
                                            iCount += 1
                                        End If
                                    End If
                                Next iCurrentCol

                                ' A zero sum produces a formatted 0 without dividing. This covers
                                ' rows with no matching cells, rows of blanks or zeros, and values
                                ' that cancel out, such as 5 and -5.
                                If iCount <> 0 AndAlso dSum <> 0 Then
                                    ' The measure's own FormatString wins when it is set.
                                    ' Otherwise FormatNumber gives two decimals, a leading zero, a
                                    ' minus sign instead of parentheses, and digit grouping, so
                                    ' 1234.5 becomes 1,234.50 under a culture that uses a comma
                                    ' for grouping and a point for decimals.
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(dSum / iCount, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(dSum / iCount, myM.FormatString))
                                    Else
                                        Me.SetData(lRow, myColumn.Index, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(0, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(0, myM.FormatString))
                                    Else
                                        Me.SetData(lRow, myColumn.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If

                                ' The style is applied only to plain data rows here. Calculated
                                ' rows were styled in the branch above.
                                Me.SetCellStyle(lRow, myColumn.Index, myTempCellStyle)
                            End If
                        Next lRow
                    Next myM

                ElseIf MyMode = PivotShowMode.AverageLeft Then

                    Dim myFirstCellStyle, myXCellStyle As CellStyle
                    Dim iAddCol As Integer
                    Dim myTempCR As CalculatedRowCol
                    Dim myColumn As Column
                    Dim myM As PivotMeasure
                    Dim iRow As Integer
                    Dim oTempRange As PivotRange
                    Dim oRanges As PivotRanges
                    Dim oRange As PivotRange
                    Dim iCount, lRow As Integer
                    Dim dSum As Double
                    Dim iCurrentCol As Integer
                    Dim oMeasure As PivotMeasure
                    Dim oMeasureObj As Object

                    ' Starting the counter at -1 makes the first inserted column land exactly at
                    ' iDataCol. Each later one lands to its right, so the average columns keep the
                    ' order of PivotMeasures.
                    iAddCol = -1
                    myFirstCellStyle = Me.GetCellStyle(PivotTableStyles.AverageLeft)
                    myXCellStyle = Me.GetCellStyle(PivotTableStyles.ColumnHeader)

                    ' One average column per measure, inserted before the data
                    For Each myM In Me.PivotMeasures
                        If Not myM.Visible Then Continue For
                        If myM.Width = 0 Then Continue For

                        iAddCol += 1
                        ' For example, with iDataCol 2 and two visible measures, the average
                        ' columns are inserted at 2 and 3 and the original data columns move two
                        ' places right. iDataCol is not updated, so it now points at the first
                        ' average column.
                        myColumn = Me.Cols.Insert(iDataCol + iAddCol)
                        myTempCR = New CalculatedRowCol(iDataCol + iAddCol, PivotShowMode.AverageLeft)

                        ' Header captions
                        For iRow = Me.HeaderStartRow To iDataRow - 1
                            Me.SetData(iRow, myColumn.Index, myM.Caption & " (Avg)")
                            Me.SetCellStyle(iRow, myColumn.Index, myXCellStyle)
                        Next iRow

                        If iDataRow - Me.HeaderStartRow > 1 Then
                            ' Move the ranges behind the new column
                            If Me.ColumnRanges.Count > 0 Then
                                ' Cols.Insert shifts the grid cells, but PivotRange stores plain
                                ' column numbers. The ranges returned by FromColumn for the new
                                ' index are therefore moved one column right here to stay over
                                ' their header cells. This happens before the new range is added,
                                ' so the new range itself is not shifted.
                                oRanges = Me.ColumnRanges.FromColumn(myColumn.Index)
                                If oRanges.Count > 0 Then
                                    For Each oRange In oRanges
                                        oRange.LastColumn += 1
                                        oRange.FirstColumn += 1
                                    Next oRange
                                End If
                            End If
                            oTempRange = New PivotRange(Me.HeaderStartRow, iDataRow - 1, myColumn.Index, myColumn.Index)
                            oTempRange.Caption = myM.Caption & " (Avg)"
                            Me.ColumnRanges.Add(oTempRange)
                            myTempCR.PivotRange = oTempRange
                        End If

                        ' The column is marked through myTempCR.Index, which equals the insert
                        ' position. The scan below starts at iDataCol, which now includes the
                        ' average columns, and this mark is what excludes them.
                        Me.Cols(myTempCR.Index).UserData = myTempCR
                        Me.CalculatedRowCols.Add(myTempCR)

                        ' Calculate the averages of each row
                        For lRow = iDataRow To Me.Rows.Count - 1
                            If Me.Rows(lRow).UserData IsNot Nothing Then
                                Me.SetCellStyle(lRow, myColumn.Index, myFirstCellStyle)
                            Else
                                dSum = 0
                                iCount = 0
                                ' Data columns start after all inserted average columns, but the
                                ' scan still begins at iDataCol. It relies on UserData to pass
                                ' over the average columns.
                                For iCurrentCol = iDataCol To Me.Cols.Count - 1
                                    If Me.Cols(iCurrentCol).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(lRow, iCurrentCol)
                                        If oMeasure IsNot Nothing AndAlso myM.Name = oMeasure.Name Then
                                            oMeasureObj = Me.Item(lRow, iCurrentCol)
                                            If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                dSum += CDbl(oMeasureObj)
                                            End If
                                            iCount += 1
                                        End If
                                    End If
                                Next iCurrentCol

                                ' As in the right-hand case, blanks and zeros are counted but not
                                ' summed, and a zero sum is shown as a formatted 0.
                                If iCount <> 0 AndAlso dSum <> 0 Then
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(dSum / iCount, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(dSum / iCount, myM.FormatString))
                                    Else
                                        Me.SetData(lRow, myColumn.Index, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(0, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(lRow, myColumn.Index, Format(0, myM.FormatString))
                                    Else
                                        Me.SetData(lRow, myColumn.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If

                                ' The AverageLeft style is used for both plain and calculated
                                ' rows, so the whole new column looks the same.
                                Me.SetCellStyle(lRow, myColumn.Index, myFirstCellStyle)
                            End If
                        Next lRow
                    Next myM

                ElseIf MyMode = PivotShowMode.AverageTop Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myRow As Row
                    Dim myTempCR, oCR As CalculatedRowCol
                    Dim iCol, iRow, iCurrentCol, iSumRow, iCount As Integer
                    Dim oTempRange, oRange As PivotRange
                    Dim oRanges As PivotRanges
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    ' A single average row covers all measures, because each column already holds
                    ' one measure when measures run along the columns.
                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageTop)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.RowHeader)

                    ' One average row, inserted before the data
                    myRow = Me.Rows.Insert(iDataRow)
                    myTempCR = New CalculatedRowCol(myRow.Index, PivotShowMode.AverageTop)

                    For iCol = Me.HeaderStartColumn To iDataCol - 1
                        ' Every row header column of the new row reads "Avg"; with several header
                        ' columns the caption repeats in each.
                        Me.SetData(myRow.Index, iCol, "Avg")
                        Me.SetCellStyle(myRow.Index, iCol, myFirstTempCellStyle)
                    Next iCol

                    ' A row range is built only when there is more than one row header column.
                    If iDataCol - Me.HeaderStartColumn > 1 Then
                        ' Move the ranges below the new row
                        If Me.RowRanges.Count > 0 Then
                            ' Row ranges from the insert point down are moved one row lower so
                            ' they keep covering their original header cells after Rows.Insert.
                            ' This happens before the new range is added.
                            oRanges = Me.RowRanges.FromRow(myRow.Index)
                            If oRanges.Count > 0 Then
                                For Each oRange In oRanges
                                    oRange.LastRow += 1
                                    oRange.FirstRow += 1
                                Next oRange
                            End If
                        End If
                        oTempRange = New PivotRange(myRow.Index, myRow.Index, Me.HeaderStartColumn, iDataCol - 1)
                        oTempRange.Caption = "Avg"
                        Me.RowRanges.Add(oTempRange)
                        myTempCR.PivotRange = oTempRange
                    End If

                    ' The mark must be set before the loop below, because that loop finds the
                    ' average row by looking for a CalculatedRowCol in UserData.
                    Me.Rows(myTempCR.Index).UserData = myTempCR
                    Me.CalculatedRowCols.Add(myTempCR)

                    ' The loop visits every row from the new one down that carries an AverageTop
                    ' CalculatedRowCol. The averages are always written into the new row, while
                    ' the style goes to each marked row found.
                    For iRow = myRow.Index To Me.Rows.Count - 1
                        If Me.Rows(iRow).UserData IsNot Nothing AndAlso Me.Rows(iRow).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            oCR = CType(Me.Rows(iRow).UserData, CalculatedRowCol)
                            If oCR.PivotShowMode = PivotShowMode.AverageTop Then
                                For iCurrentCol = iDataCol To Me.Cols.Count - 1
                                    If Me.Cols(iCurrentCol).UserData Is Nothing Then
                                        ' A column gets a value only when MeasureAt returns a
                                        ' measure for this row and column. That measure's
                                        ' FormatString formats the result, and calculated columns
                                        ' are left without a value.
                                        oMeasure = Me.MeasureAt(iRow, iCurrentCol)
                                        If oMeasure IsNot Nothing Then
                                            dSum = 0
                                            iCount = 0
                                            ' The average runs down the column over plain rows
                                            ' only. The new row and any other calculated rows are
                                            ' skipped, and blank or zero cells still count toward
                                            ' iCount.
                                            For iSumRow = myRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(iSumRow).UserData IsNot Nothing Then Continue For
                                                oMeasureObj = Me.Item(iSumRow, iCurrentCol)
                                                If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                    dSum += CDbl(oMeasureObj)
                                                End If
                                                iCount += 1
                                            Next iSumRow

                                            ' A zero sum shows a formatted 0. FormatString takes
                                            ' priority over the two-decimal FormatNumber fallback.
                                            If iCount <> 0 AndAlso dSum <> 0 Then
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(myRow.Index, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(0, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(0, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(myRow.Index, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The style is applied outside the UserData check, so
                                    ' calculated columns in the average row get the AverageTop
                                    ' look even though they hold no value.
                                    Me.SetCellStyle(iRow, iCurrentCol, myTempCellStyle)
                                Next iCurrentCol
                            End If
                        End If
                    Next iRow

                ElseIf MyMode = PivotShowMode.AverageBottom Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myRow As Row
                    Dim myTempCR, oCR As CalculatedRowCol
                    Dim iCol, iRow, iCurrentCol, iSumRow, iCount As Integer
                    Dim oTempRange As PivotRange
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageBottom)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.RowHeader)

                    ' One average row, appended after the data
                    myRow = Me.Rows.Add()
                    myTempCR = New CalculatedRowCol(myRow.Index, PivotShowMode.AverageBottom)

                    For iCol = Me.HeaderStartColumn To iDataCol - 1
                        Me.SetData(myRow.Index, iCol, "Avg")
                        Me.SetCellStyle(myRow.Index, iCol, myFirstTempCellStyle)
                    Next iCol

                    If iDataCol - Me.HeaderStartColumn > 1 Then
                        oTempRange = New PivotRange(myRow.Index, myRow.Index, Me.HeaderStartColumn, iDataCol - 1)
                        oTempRange.Caption = "Avg"
                        Me.RowRanges.Add(oTempRange)
                        myTempCR.PivotRange = oTempRange
                    End If

                    Me.Rows(myTempCR.Index).UserData = myTempCR
                    Me.CalculatedRowCols.Add(myTempCR)

                    ' The scan starts at iDataRow and finds rows marked AverageBottom, which
                    ' includes the row just added.
                    For iRow = iDataRow To Me.Rows.Count - 1
                        If Me.Rows(iRow).UserData IsNot Nothing AndAlso Me.Rows(iRow).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            oCR = CType(Me.Rows(iRow).UserData, CalculatedRowCol)
                            If oCR.PivotShowMode = PivotShowMode.AverageBottom Then
                                For iCurrentCol = iDataCol To Me.Cols.Count - 1
                                    If Me.Cols(iCurrentCol).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(iRow, iCurrentCol)
                                        ' Unlike the AverageTop row, this branch also skips
                                        ' measures whose width is zero, and leaves their cells
                                        ' blank.
                                        If oMeasure IsNot Nothing AndAlso oMeasure.Width <> 0 Then
                                            dSum = 0
                                            iCount = 0
                                            ' The sum range ends at the new row. The new row is
                                            ' passed over by its UserData, as are any other
                                            ' calculated rows inside the range.
                                            For iSumRow = iDataRow To myRow.Index
                                                If Me.Rows(iSumRow).UserData IsNot Nothing Then Continue For
                                                oMeasureObj = Me.Item(iSumRow, iCurrentCol)
                                                If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                    dSum += CDbl(oMeasureObj)
                                                End If
                                                iCount += 1
                                            Next iSumRow

                                            If iCount <> 0 AndAlso dSum <> 0 Then
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(myRow.Index, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(0, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(myRow.Index, iCurrentCol, Format(0, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(myRow.Index, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    Me.SetCellStyle(iRow, iCurrentCol, myTempCellStyle)
                                Next iCurrentCol
                            End If
                        End If
                    Next iRow

                End If

            Case PivotAxisIndex.Rows

                ' With measures along the rows, plain Average is treated as AverageBottom: one row
                ' per measure is appended below the data.
                If MyMode = PivotShowMode.Average OrElse MyMode = PivotShowMode.AverageBottom Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myRow As Row
                    Dim myTempCR As CalculatedRowCol
                    Dim myM As PivotMeasure
                    Dim iCol, iCurrentCol, iSumRow, iCount As Integer
                    Dim oTempRange As PivotRange
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageBottom)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.RowHeader)

                    ' One average row per measure, appended after the data
                    For Each myM In Me.PivotMeasures
                        If Not myM.Visible Then Continue For

                        ' Each measure gets its own appended row, so the average rows follow the
                        ' order of PivotMeasures at the bottom of the grid.
                        myRow = Me.Rows.Add()
                        myTempCR = New CalculatedRowCol(myRow.Index, PivotShowMode.AverageBottom)

                        For iCol = Me.HeaderStartColumn To iDataCol - 1
                            Me.SetData(myRow.Index, iCol, myM.Caption & " (Avg)")
                            Me.SetCellStyle(myRow.Index, iCol, myFirstTempCellStyle)
                        Next iCol

                        ' The range spans the row header columns of the new row and is created
                        ' only when there is more than one such column.
                        If iDataCol - Me.HeaderStartColumn > 1 Then
                            oTempRange = New PivotRange(myRow.Index, myRow.Index, Me.HeaderStartColumn, iDataCol - 1)
                            oTempRange.Caption = myM.Caption & " (Avg)"
                            Me.RowRanges.Add(oTempRange)
                            myTempCR.PivotRange = oTempRange
                        End If

                        ' The row is marked before the column loop. The row scan below runs to
                        ' Rows.Count - 1 and would otherwise include this row.
                        Me.Rows(myTempCR.Index).UserData = myTempCR
                        Me.CalculatedRowCols.Add(myTempCR)

                        ' Calculate the averages of each column
                        For iCurrentCol = iDataCol To Me.Cols.Count - 1
                            ' Calculated columns only receive the style, so the cell where an
                            ' average column meets an average row stays empty.
                            If Me.Cols(iCurrentCol).UserData IsNot Nothing Then
                                Me.SetCellStyle(myRow.Index, iCurrentCol, myTempCellStyle)
                            Else
                                dSum = 0
                                iCount = 0
                                ' This sums down the column, counting only plain rows whose
                                ' MeasureAt matches this measure by Name. For example, if the
                                ' column holds 10 in one row and blank in another row of the same
                                ' measure, the result is 10 / 2 = 5.
                                For iSumRow = iDataRow To Me.Rows.Count - 1
                                    If Me.Rows(iSumRow).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(iSumRow, iCurrentCol)
                                        If oMeasure IsNot Nothing AndAlso myM.Name = oMeasure.Name Then
                                            oMeasureObj = Me.Item(iSumRow, iCurrentCol)
                                            If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                dSum += CDbl(oMeasureObj)
                                            End If
                                            iCount += 1
                                        End If
                                    End If
                                Next iSumRow

                                ' A zero sum is written as a formatted 0, including columns where
                                ' no row belongs to this measure.
                                If iCount <> 0 AndAlso dSum <> 0 Then
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, myM.FormatString))
                                    Else
                                        Me.SetData(myRow.Index, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(0, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(0, myM.FormatString))
                                    Else
                                        Me.SetData(myRow.Index, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If

                                Me.SetCellStyle(myRow.Index, iCurrentCol, myTempCellStyle)
                            End If
                        Next iCurrentCol
                    Next myM

                ElseIf MyMode = PivotShowMode.AverageTop Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim iAddRow As Integer
                    Dim myRow As Row
                    Dim myTempCR As CalculatedRowCol
                    Dim myM As PivotMeasure
                    Dim iCol, iCurrentCol, iSumRow, iCount As Integer
                    Dim oTempRange, oRange As PivotRange
                    Dim oRanges As PivotRanges
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    ' Starting at -1 puts the first measure's row exactly at iDataRow. Later
                    ' measures go directly beneath it, keeping the order of PivotMeasures above
                    ' the data.
                    iAddRow = -1
                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageTop)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.RowHeader)

                    ' One average row per measure, inserted before the data
                    For Each myM In Me.PivotMeasures
                        If Not myM.Visible Then Continue For

                        iAddRow += 1
                        ' Each insert pushes the data down one more row while iDataRow stays
                        ' fixed. The averaging scan below therefore meets the inserted rows first
                        ' and skips them by UserData.
                        myRow = Me.Rows.Insert(iDataRow + iAddRow)
                        myTempCR = New CalculatedRowCol(myRow.Index, PivotShowMode.AverageTop)

                        For iCol = Me.HeaderStartColumn To iDataCol - 1
                            Me.SetData(myRow.Index, iCol, myM.Caption & " (Avg)")
                            Me.SetCellStyle(myRow.Index, iCol, myFirstTempCellStyle)
                        Next iCol

                        If iDataCol - Me.HeaderStartColumn > 1 Then
                            ' Move the ranges below the new row
                            If Me.RowRanges.Count > 0 Then
                                ' Existing row ranges from the insert index onward are moved one
                                ' row down before the new range is added, matching the shift
                                ' Rows.Insert made in the grid.
                                oRanges = Me.RowRanges.FromRow(myRow.Index)
                                If oRanges.Count > 0 Then
                                    For Each oRange In oRanges
                                        oRange.LastRow += 1
                                        oRange.FirstRow += 1
                                    Next oRange
                                End If
                            End If
                            oTempRange = New PivotRange(myRow.Index, myRow.Index, Me.HeaderStartColumn, iDataCol - 1)
                            oTempRange.Caption = myM.Caption & " (Avg)"
                            Me.RowRanges.Add(oTempRange)
                            myTempCR.PivotRange = oTempRange
                        End If

                        Me.Rows(myTempCR.Index).UserData = myTempCR
                        Me.CalculatedRowCols.Add(myTempCR)

                        ' Calculate the averages of each column
                        For iCurrentCol = iDataCol To Me.Cols.Count - 1
                            If Me.Cols(iCurrentCol).UserData IsNot Nothing Then
                                Me.SetCellStyle(myRow.Index, iCurrentCol, myTempCellStyle)
                            Else
                                dSum = 0
                                iCount = 0
                                ' The scan starts at iDataRow, so it passes over all average rows
                                ' inserted so far, including this one, through the UserData check.
                                For iSumRow = iDataRow To Me.Rows.Count - 1
                                    If Me.Rows(iSumRow).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(iSumRow, iCurrentCol)
                                        If oMeasure IsNot Nothing AndAlso myM.Name = oMeasure.Name Then
                                            oMeasureObj = Me.Item(iSumRow, iCurrentCol)
                                            If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                dSum += CDbl(oMeasureObj)
                                            End If
                                            iCount += 1
                                        End If
                                    End If
                                Next iSumRow

                                ' Blanks and zeros count toward iCount but not toward dSum. A zero
                                ' sum is written as a formatted 0.
                                If iCount <> 0 AndAlso dSum <> 0 Then
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(dSum / iCount, myM.FormatString))
                                    Else
                                        Me.SetData(myRow.Index, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                Else
                                    If Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(0, myM.FormatString))
                                    ElseIf Not String.IsNullOrEmpty(myM.FormatString) Then
                                        Me.SetData(myRow.Index, iCurrentCol, Format(0, myM.FormatString))
                                    Else
                                        Me.SetData(myRow.Index, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If

                                Me.SetCellStyle(myRow.Index, iCurrentCol, myTempCellStyle)
                            End If
                        Next iCurrentCol
                    Next myM

                ElseIf MyMode = PivotShowMode.AverageLeft Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myColumn As Column
                    Dim myTempCR, oCR As CalculatedRowCol
                    Dim iRow, iCurrentCol, iSumCol, iCount As Integer
                    Dim oTempRange, oRange As PivotRange
                    Dim oRanges As PivotRanges
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    ' One average column, inserted before the data
                    myColumn = Me.Cols.Insert(iDataCol)
                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageLeft)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.ColumnHeader)
                    myTempCR = New CalculatedRowCol(myColumn.Index, PivotShowMode.AverageLeft)

                    For iRow = Me.HeaderStartRow To iDataRow - 1
                        Me.SetData(iRow, myColumn.Index, "Avg")
                        Me.SetCellStyle(iRow, myColumn.Index, myFirstTempCellStyle)
                    Next iRow

                    If iDataRow - Me.HeaderStartRow > 1 Then
                        ' Move the ranges behind the new column
                        If Me.ColumnRanges.Count > 0 Then
                            ' Ranges returned for the new column's index are moved one column
                            ' right before the new header range is added, so they keep covering
                            ' their shifted header cells.
                            oRanges = Me.ColumnRanges.FromColumn(myColumn.Index)
                            If oRanges.Count > 0 Then
                                For Each oRange In oRanges
                                    oRange.LastColumn += 1
                                    oRange.FirstColumn += 1
                                Next oRange
                            End If
                        End If
                        oTempRange = New PivotRange(Me.HeaderStartRow, iDataRow - 1, myColumn.Index, myColumn.Index)
                        oTempRange.Caption = "Avg"
                        Me.ColumnRanges.Add(oTempRange)
                        myTempCR.PivotRange = oTempRange
                    End If

                    Me.Cols(myTempCR.Index).UserData = myTempCR
                    Me.CalculatedRowCols.Add(myTempCR)

                    ' The scan starts at the new column and finds every column marked AverageLeft.
                    ' For each one, values are written into that marked column for each plain row.
                    For iCurrentCol = myColumn.Index To Me.Cols.Count - 1
                        If Me.Cols(iCurrentCol).UserData IsNot Nothing AndAlso Me.Cols(iCurrentCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            oCR = CType(Me.Cols(iCurrentCol).UserData, CalculatedRowCol)
                            If oCR.PivotShowMode = PivotShowMode.AverageLeft Then
                                For iRow = iDataRow To Me.Rows.Count - 1
                                    If Me.Rows(iRow).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(iRow, iCurrentCol)
                                        If oMeasure IsNot Nothing Then
                                            dSum = 0
                                            iCount = 0
                                            ' All plain columns in the row are averaged, with no
                                            ' filter by measure name. The measure found by
                                            ' MeasureAt only supplies the FormatString. For
                                            ' example, 3, blank and 9 give 12 / 3 = 4.
                                            For iSumCol = myColumn.Index To Me.Cols.Count - 1
                                                If Me.Cols(iSumCol).UserData IsNot Nothing Then Continue For
                                                oMeasureObj = Me.Item(iRow, iSumCol)
                                                If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                    dSum += CDbl(oMeasureObj)
                                                End If
                                                iCount += 1
                                            Next iSumCol

                                            ' When the sum is zero, a formatted 0 is written.
                                            ' FormatString is used when set; otherwise
                                            ' FormatNumber with two decimals is used.
                                            If iCount <> 0 AndAlso dSum <> 0 Then
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(iRow, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(0, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(0, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(iRow, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The style is applied to every row from iDataRow, including
                                    ' calculated rows that received no value.
                                    Me.SetCellStyle(iRow, iCurrentCol, myTempCellStyle)
                                Next iRow
                            End If
                        End If
                    Next iCurrentCol

                ElseIf MyMode = PivotShowMode.AverageRight Then

                    Dim myTempCellStyle, myFirstTempCellStyle As CellStyle
                    Dim myColumn As Column
                    Dim myTempCR, oCR As CalculatedRowCol
                    Dim iRow, iCurrentCol, iSumCol, iCount As Integer
                    Dim oTempRange As PivotRange
                    Dim oMeasure As PivotMeasure
                    Dim dSum As Double
                    Dim oMeasureObj As Object

                    ' One average column, appended after the data
                    myColumn = Me.Cols.Add()
                    myTempCellStyle = Me.GetCellStyle(PivotTableStyles.AverageRight)
                    myFirstTempCellStyle = Me.GetCellStyle(PivotTableStyles.ColumnHeader)
                    myTempCR = New CalculatedRowCol(myColumn.Index, PivotShowMode.AverageRight)

                    For iRow = Me.HeaderStartRow To iDataRow - 1
                        Me.SetData(iRow, myColumn.Index, "Avg")
                        Me.SetCellStyle(iRow, myColumn.Index, myFirstTempCellStyle)
                    Next iRow

                    If iDataRow - Me.HeaderStartRow > 1 Then
                        oTempRange = New PivotRange(Me.HeaderStartRow, iDataRow - 1, myColumn.Index, myColumn.Index)
                        oTempRange.Caption = "Avg"
                        Me.ColumnRanges.Add(oTempRange)
                        myTempCR.PivotRange = oTempRange
                    End If

                    Me.Cols(myTempCR.Index).UserData = myTempCR
                    Me.CalculatedRowCols.Add(myTempCR)

                    ' The scan starts at iDataCol and finds columns marked AverageRight, which
                    ' includes the one just appended.
                    For iCurrentCol = iDataCol To Me.Cols.Count - 1
                        If Me.Cols(iCurrentCol).UserData IsNot Nothing AndAlso Me.Cols(iCurrentCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            oCR = CType(Me.Cols(iCurrentCol).UserData, CalculatedRowCol)
                            If oCR.PivotShowMode = PivotShowMode.AverageRight Then
                                For iRow = iDataRow To Me.Rows.Count - 1
                                    If Me.Rows(iRow).UserData Is Nothing Then
                                        oMeasure = Me.MeasureAt(iRow, iCurrentCol)
                                        If oMeasure IsNot Nothing Then
                                            dSum = 0
                                            iCount = 0
                                            ' The sum range ends at the new column, which is
                                            ' skipped by its UserData along with any other
                                            ' calculated columns. Blank and zero cells still raise
                                            ' iCount.
                                            For iSumCol = iDataCol To myColumn.Index
                                                If Me.Cols(iSumCol).UserData IsNot Nothing Then Continue For
                                                oMeasureObj = Me.Item(iRow, iSumCol)
                                                If oMeasureObj IsNot Nothing AndAlso CDbl(oMeasureObj) <> 0 Then
                                                    dSum += CDbl(oMeasureObj)
                                                End If
                                                iCount += 1
                                            Next iSumCol

                                            If iCount <> 0 AndAlso dSum <> 0 Then
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(dSum / iCount, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(iRow, iCurrentCol, FormatNumber(dSum / iCount, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            Else
                                                If Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(0, oMeasure.FormatString))
                                                ElseIf Not String.IsNullOrEmpty(oMeasure.FormatString) Then
                                                    Me.SetData(iRow, iCurrentCol, Format(0, oMeasure.FormatString))
                                                Else
                                                    Me.SetData(iRow, iCurrentCol, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Every row of the marked column from iDataRow down takes the
                                    ' AverageRight style, whether or not a value was written into
                                    ' it.
                                    Me.SetCellStyle(iRow, iCurrentCol, myTempCellStyle)
                                Next iRow
                            End If
                        End If
                    Next iCurrentCol

                End If

        End Select

    End Sub

#End Region

End Class
