' Adds calculated maximum rows or columns to the pivot grid and marks the largest source values
' with a highlight style. OnShowMax branches first on the axis the measures lie on and then on the
' requested mode. That mode picks between one summary line per visible measure and a single "Max"
' line, and whether it is appended after the data or inserted in front of it. Each new row or
' column is tagged with a CalculatedRowCol in its UserData and registered in CalculatedRowCols.
' The scans then rely on a non-null UserData to tell calculated lines from data lines. Header
' labels, header ranges, styles and values are all written here, and the values end as two-decimal
' formatted text.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Fills calculated max lines for the given mode. Measures on columns, on the filter axis or on
    ''' no axis share one branch, and measures on rows have a mirrored branch with rows and columns
    ''' swapped. In both, plain Max behaves like the matching "last" variant. The data start indexes
    ''' are read once at entry. Later inserts push data past them, but every scan still runs to the
    ''' grid's end and skips tagged lines, so the captured starts remain valid lower bounds.
    ''' </summary>
    Private Sub OnShowMax(ByVal MyMode As PivotShowMode)
        Dim nColumnStart, nRowStart, nMeasureCount As Integer
        ' Double.MinValue is a sentinel meaning no numeric cell has been seen yet. Each scan
        ' resets it before use, and a result still equal to it is treated as "no data": zero is
        ' written and nothing is highlighted.
        Dim MaxValue As Double

        ' With no measures there is nothing to summarize, so the grid is left exactly as it was.
        nMeasureCount = Me.MeasureCount
        If nMeasureCount <= 0 Then
            Return
        End If
        ' Captured before any row or column is added; the inserting modes place their new lines at
        ' these indexes, shifting the existing data after them.
        nRowStart = Me.DataRowStart
        nColumnStart = Me.DataColumnStart

        Select Case Me.MeasureAxis
            ' Measures across columns. The per-measure column modes add one max column per
            ' measure, each holding a per-row maximum for that measure. The row modes add a single
            ' "Max" row holding each data column's maximum.
            Case PivotAxisIndex.AxisIndexFilter, PivotAxisIndex.None, PivotAxisIndex.Columns
                ' Plain Max is handled exactly like MaxLastColumn, appending the new columns at
                ' the right edge.
                If MyMode = PivotShowMode.Max OrElse MyMode = PivotShowMode.MaxLastColumn Then
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxLastColumn)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    For Each oMeasure As PivotMeasure In Me.PivotMeasures
                        ' Hidden measures and measures with zero width get no max column in this
                        ' branch.
                        If oMeasure.Visible AndAlso oMeasure.Width <> 0 Then
                            ' Cols.Add appends at the end, so no existing column index moves and
                            ' existing header ranges need no shifting, unlike in the
                            ' MaxFirstColumn branch.
                            Dim oCol As Column = Me.Cols.Add()
                            Dim oColCrCol As New CalculatedRowCol(oCol.Index, PivotShowMode.MaxLastColumn)

                            ' set the measure name in the header rows
                            For r As Integer = Me.HeaderRowStart To nRowStart - 1
                                ' The same label is written on every header row of the new column,
                                ' so each header level shows it.
                                Me.SetData(r, oCol.Index, oMeasure.Name & " (Max)")
                                Me.SetCellStyle(r, oCol.Index, HeaderStyle)
                            Next

                            ' A header range is recorded only when there are at least two header
                            ' rows. For example, HeaderRowStart 0 and nRowStart 3 give a range
                            ' over rows 0 to 2 of the new column; with one header row the cell
                            ' label alone is used.
                            If nRowStart - Me.HeaderRowStart > 1 Then
                                Dim oHRng As New PivotRange(Me.HeaderRowStart, nRowStart - 1, oCol.Index, oCol.Index)
                                oHRng.Name = oMeasure.Name & " (Max)"
                                Me.ColumnHeaderRanges.Add(oHRng)
                                oColCrCol.CalculateRange = oHRng
                            End If

                            ' Tagging the column before the scans below is what makes them skip
                            ' it. The column loops only read cells whose UserData is Nothing, so
                            ' the new column never feeds its own maximum, and neither do max
                            ' columns from earlier measures.
                            Me.Cols(oColCrCol.Index).UserData = oColCrCol
                            Me.CalculatedRowCols.Add(oColCrCol)

                            ' Reset per measure; the row loop below also resets it for every data
                            ' row, so no maximum leaks between rows.
                            MaxValue = System.Double.MinValue
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                ' Rows carrying UserData are calculated rows. In this column they
                                ' only get the data style, receive no value and are excluded from
                                ' the column-wide maximum further down.
                                If Me.Rows(r).UserData IsNot Nothing Then
                                    Me.SetCellStyle(r, oCol.Index, Me.Styles("DataStyle"))
                                Else
                                    MaxValue = System.Double.MinValue
                                    ' Scans every untagged data column of this row whose cell
                                    ' belongs to the current measure, matched by name. When
                                    ' several measures are interleaved across columns, only this
                                    ' measure's cells compete. Example: values 3, Nothing, 7, 7
                                    ' for the measure give 7; empty cells are skipped.
                                    For c As Integer = nColumnStart To Me.Cols.Count - 1
                                        If Me.Cols(c).UserData Is Nothing Then
                                            Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                            If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                Dim val As Object = Me.GetData(r, c)
                                                If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                    MaxValue = CDbl(val)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' If no matching cell had a value, the sentinel is still in
                                    ' place and 0 is written instead of Double.MinValue.
                                    If MaxValue <> Double.MinValue Then
                                        Me.SetData(r, oCol.Index, MaxValue)
                                    Else
                                        Me.SetData(r, oCol.Index, 0)
                                    End If
                                    Me.SetCellStyle(r, oCol.Index, Me.Styles("DataStyle"))

                                    ' A second pass over the same cells styles every cell equal to
                                    ' the row maximum, so ties are all highlighted. In the 3, 7, 7
                                    ' example, both 7 cells get MaxStyle. The comparison is exact
                                    ' because both sides come from converting the same cell
                                    ' contents.
                                    If MaxValue <> System.Double.MinValue Then
                                        ' highlight the max value in the row
                                        For c As Integer = nColumnStart To Me.Cols.Count - 1
                                            If Me.Cols(c).UserData Is Nothing Then
                                                Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                                If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                    Dim val As Object = Me.GetData(r, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c, MaxStyle)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            ' Get the max value of the new column
                            MaxValue = System.Double.MinValue
                            ' Column-wide pass over the new column, skipping calculated rows, to
                            ' find the largest of the per-row maxima just written. Example: row
                            ' maxima 7, 12 and 5 give 12. The cells still hold doubles here, which
                            ' is why formatting waits for the next loop.
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                If Me.Rows(r).UserData Is Nothing Then
                                    Dim val As Object = Me(r, oCol.Index)
                                    If val IsNot Nothing Then
                                        If MaxValue < CDbl(val) Then
                                            MaxValue = CDbl(val)
                                        End If
                                    End If
                                End If
                            Next

                            ' Show the values of the new column
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                ' Highlights the row or rows whose maximum equals the column-wide
                                ' one, then replaces each number with text. The format has two
                                ' decimals, a leading zero, no parentheses for negatives and digit
                                ' grouping; 1234.5 shows as 1,234.50 under a culture that groups
                                ' with commas. After this the new column holds strings, not
                                ' doubles.
                                If Me.Rows(r).UserData Is Nothing Then
                                    Dim val As Object = Me(r, oCol.Index)
                                    If val IsNot Nothing Then
                                        If MaxValue = CDbl(val) Then
                                            Me.SetCellStyle(r, oCol.Index, MaxStyle)
                                        End If
                                    End If
                                    If val IsNot Nothing Then
                                        Me.SetData(r, oCol.Index, FormatNumber(val, 2, TriState.True, TriState.False, TriState.True))
                                    Else
                                        ' An empty cell in the new column is shown as 0.00, so
                                        ' every data row gets a visible value.
                                        Me.SetData(r, oCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxFirstColumn Then
                    ' Starts at -1 and is incremented before each insert, so the first visible
                    ' measure lands at nColumnStart, the second at nColumnStart + 1 and so on. The
                    ' max columns keep measure order at the front of the data area.
                    Dim nInserted As Integer = -1
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxFirstColumn)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    For Each oMeasure As PivotMeasure In Me.PivotMeasures
                        If oMeasure.Visible AndAlso oMeasure.Width <> 0 Then
                            nInserted += 1
                            ' Inserting pushes the column that was at this index, and every column
                            ' after it, one place to the right.
                            Dim oCol As Column = Me.Cols.Insert(nColumnStart + nInserted)
                            ' The index is recorded at insert time; columns inserted for later
                            ' measures go after this one, so this index stays put during the loop.
                            Dim oColCrCol As New CalculatedRowCol(nColumnStart + nInserted, PivotShowMode.MaxFirstColumn)

                            ' set the measure name in the header rows
                            For r As Integer = Me.HeaderRowStart To nRowStart - 1
                                Me.SetData(r, oCol.Index, oMeasure.Name & " (Max)")
                                ' These header cells take the column header style.
                                Me.SetCellStyle(r, oCol.Index, HeaderStyle)
                            Next

                            ' As in the appending branch, a header range is built only with two or
                            ' more header rows. Existing ranges that sat at the insertion column
                            ' have moved right with the grid, so their start and end are advanced
                            ' by one. The shift happens before the new range is added, so the new
                            ' range is not among those moved.
                            If nRowStart - Me.HeaderRowStart > 1 Then
                                If Me.ColumnHeaderRanges.Count > 0 Then
                                    Dim colrngs As PivotRanges = Me.ColumnHeaderRanges.GetRangesAtColumn(oCol.Index)
                                    If colrngs.Count > 0 Then
                                        For Each colrng As PivotRange In colrngs
                                            colrng.ColumnEnd += 1
                                            colrng.ColumnStart += 1
                                        Next
                                    End If
                                End If
                                Dim oHRng As New PivotRange(Me.HeaderRowStart, nRowStart - 1, oCol.Index, oCol.Index)
                                oHRng.Name = oMeasure.Name & " (Max)"
                                Me.ColumnHeaderRanges.Add(oHRng)
                                oColCrCol.CalculateRange = oHRng
                            End If

                            Me.Cols(oColCrCol.Index).UserData = oColCrCol
                            Me.CalculatedRowCols.Add(oColCrCol)

                            ' From here the computation matches the appending branch. The new
                            ' columns sit at the start of the data area and are tagged, so the
                            ' scans starting at nColumnStart pass over them and reach the data
                            ' shifted to their right.
                            MaxValue = System.Double.MinValue
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                If Me.Rows(r).UserData IsNot Nothing Then
                                    Me.SetCellStyle(r, oCol.Index, Me.Styles("DataStyle"))
                                Else
                                    MaxValue = System.Double.MinValue
                                    ' Same per-row, per-measure maximum as in the appending
                                    ' branch; the name match keeps other measures' columns out of
                                    ' it.
                                    For c As Integer = nColumnStart To Me.Cols.Count - 1
                                        If Me.Cols(c).UserData Is Nothing Then
                                            Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                            If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                Dim val As Object = Me.GetData(r, c)
                                                If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                    MaxValue = CDbl(val)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' No value found for the measure in this row writes 0, and the
                                    ' highlight pass below is skipped.
                                    If MaxValue <> Double.MinValue Then
                                        Me.SetData(r, oCol.Index, MaxValue)
                                    Else
                                        Me.SetData(r, oCol.Index, 0)
                                    End If
                                    Me.SetCellStyle(r, oCol.Index, Me.Styles("DataStyle"))

                                    If MaxValue <> System.Double.MinValue Then
                                        ' highlight the max value in the row
                                        For c As Integer = nColumnStart To Me.Cols.Count - 1
                                            If Me.Cols(c).UserData Is Nothing Then
                                                Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                                If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                    Dim val As Object = Me.GetData(r, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c, MaxStyle)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            ' Get the max value of the new column
                            MaxValue = System.Double.MinValue
                            ' Largest per-row maximum in the new column, over untagged rows only,
                            ' still read as doubles before formatting.
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                If Me.Rows(r).UserData Is Nothing Then
                                    Dim val As Object = Me(r, oCol.Index)
                                    If val IsNot Nothing Then
                                        If MaxValue < CDbl(val) Then
                                            MaxValue = CDbl(val)
                                        End If
                                    End If
                                End If
                            Next

                            ' Show the values of the new column
                            For r As Integer = nRowStart To Me.Rows.Count - 1
                                ' Highlight ties of the column-wide maximum, then rewrite the
                                ' cells as two-decimal text; an empty cell becomes 0.00.
                                If Me.Rows(r).UserData Is Nothing Then
                                    Dim val As Object = Me(r, oCol.Index)
                                    If val IsNot Nothing Then
                                        If MaxValue = CDbl(val) Then
                                            Me.SetCellStyle(r, oCol.Index, MaxStyle)
                                        End If
                                    End If
                                    If val IsNot Nothing Then
                                        Me.SetData(r, oCol.Index, FormatNumber(val, 2, TriState.True, TriState.False, TriState.True))
                                    Else
                                        Me.SetData(r, oCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxFirstRow Then
                    ' Measures across columns but a single summary row. It is inserted as the
                    ' first data row and holds, for each data column, the maximum of that column
                    ' over the data rows below it.
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxFirstRow)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                    ' Inserting at nRowStart pushes every data row down by one, so the new row's
                    ' index equals nRowStart.
                    Dim oRow As Row = Me.Rows.Insert(nRowStart)
                    Dim oRowCrCol As New CalculatedRowCol(oRow.Index, PivotShowMode.MaxFirstRow)

                    For c As Integer = Me.HeaderColumnStart To nColumnStart - 1
                        ' The label is the plain word "Max" across every header column, not a
                        ' measure name, since one row covers all measures.
                        Me.SetData(oRow.Index, c, "Max")
                        Me.SetCellStyle(oRow.Index, c, HeaderStyle)
                    Next

                    ' With two or more header columns, row header ranges that sat at the insertion
                    ' row have moved down with the grid and are advanced by one before the new
                    ' range is added, so the new range is not among those shifted.
                    If nColumnStart - Me.HeaderColumnStart > 1 Then
                        If Me.RowHeaderRanges.Count > 0 Then
                            Dim rowrngs As PivotRanges = Me.RowHeaderRanges.GetRangesAtRow(oRow.Index)
                            If rowrngs.Count > 0 Then
                                For Each rowrng As PivotRange In rowrngs
                                    rowrng.RowEnd += 1
                                    rowrng.RowStart += 1
                                Next
                            End If
                        End If
                        Dim oHRng As New PivotRange(oRow.Index, oRow.Index, Me.HeaderColumnStart, nColumnStart - 1)
                        oHRng.Name = "Max"
                        Me.RowHeaderRanges.Add(oHRng)
                        oRowCrCol.CalculateRange = oHRng
                    End If

                    ' Tagging the row excludes it from the column maxima below, whose row loops
                    ' read only untagged rows.
                    Me.Rows(oRowCrCol.Index).UserData = oRowCrCol
                    Me.CalculatedRowCols.Add(oRowCrCol)

                    MaxValue = System.Double.MinValue
                    ' Walks from the new row to the bottom and fills every row tagged as a
                    ' MaxFirstRow CalculatedRowCol, which includes the one just inserted. GetType
                    ' with Is compares exact types, so only objects created as CalculatedRowCol
                    ' itself are recognized.
                    For r As Integer = oRow.Index To Me.Rows.Count - 1
                        If Me.Rows(r).UserData IsNot Nothing AndAlso Me.Rows(r).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim oCrCol As CalculatedRowCol = CType(Me.Rows(r).UserData, CalculatedRowCol)
                            If oCrCol.Mode = PivotShowMode.MaxFirstRow Then
                                For c As Integer = nColumnStart To Me.Cols.Count - 1
                                    ' Data style is applied first so that the MaxStyle set on this
                                    ' cell below replaces it.
                                    Me.SetCellStyle(r, c, Me.Styles("DataStyle"))
                                    If Me.Cols(c).UserData Is Nothing Then
                                        Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                        ' Only columns where GetMeasure finds a measure get a
                                        ' value. There is no name filter, because within one
                                        ' column every data row counts toward its maximum.
                                        If oCellMeasure IsNot Nothing Then
                                            MaxValue = System.Double.MinValue
                                            ' Column maximum over the untagged rows from the new
                                            ' row down. Example: column values 4, 9, Nothing give
                                            ' 9.
                                            For r2 As Integer = oRow.Index To Me.Rows.Count - 1
                                                If Me.Rows(r2).UserData Is Nothing Then
                                                    Dim val As Object = Me.GetData(r2, c)
                                                    If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                        MaxValue = CDbl(val)
                                                    End If
                                                End If
                                            Next

                                            If MaxValue <> System.Double.MinValue Then
                                                ' Writes the formatted maximum and marks the summary
                                                ' cell with MaxStyle. Every cell in the column whose
                                                ' value equals the maximum is then highlighted too,
                                                ' so ties are all marked.
                                                Me.SetData(r, c, FormatNumber(MaxValue, 2, TriState.True, TriState.False, TriState.True))
                                                Me.SetCellStyle(r, c, MaxStyle)
                                                For r2 As Integer = oRow.Index To Me.Rows.Count - 1
                                                    Dim val As Object = Me.GetData(r2, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r2, c, MaxStyle)
                                                    End If
                                                Next
                                            Else
                                                ' A column with no values shows 0.00 in the summary
                                                ' row and no cell is highlighted.
                                                Me.SetData(r, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxLastRow Then
                    ' Single "Max" row appended at the bottom; since nothing moves, existing row
                    ' header ranges need no shifting.
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxLastRow)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                    Dim oRow As Row = Me.Rows.Add()
                    Dim oRowCrCol As New CalculatedRowCol(oRow.Index, PivotShowMode.MaxLastRow)

                    For c As Integer = Me.HeaderColumnStart To nColumnStart - 1
                        Me.SetData(oRow.Index, c, "Max")
                        Me.SetCellStyle(oRow.Index, c, HeaderStyle)
                    Next

                    If nColumnStart - Me.HeaderColumnStart > 1 Then
                        Dim oHRng As New PivotRange(oRow.Index, oRow.Index, Me.HeaderColumnStart, nColumnStart - 1)
                        oHRng.Name = "Max"
                        Me.RowHeaderRanges.Add(oHRng)
                        oRowCrCol.CalculateRange = oHRng
                    End If

                    ' Tagging the new row keeps it out of the maxima computed below.
                    Me.Rows(oRowCrCol.Index).UserData = oRowCrCol
                    Me.CalculatedRowCols.Add(oRowCrCol)

                    ' Scans from the first data row for rows tagged as MaxLastRow, which includes
                    ' the row just added at the end.
                    For r As Integer = nRowStart To Me.Rows.Count - 1
                        If Me.Rows(r).UserData IsNot Nothing AndAlso Me.Rows(r).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim oCrCol As CalculatedRowCol = CType(Me.Rows(r).UserData, CalculatedRowCol)
                            If oCrCol.Mode = PivotShowMode.MaxLastRow Then
                                For c As Integer = nColumnStart To Me.Cols.Count - 1
                                    Me.SetCellStyle(r, c, Me.Styles("DataStyle"))
                                    If Me.Cols(c).UserData Is Nothing Then
                                        Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                        ' Unlike the MaxFirstRow branch, columns whose measure has
                                        ' zero width are skipped here and keep only the data
                                        ' style.
                                        If oCellMeasure IsNot Nothing AndAlso oCellMeasure.Width <> 0 Then
                                            MaxValue = System.Double.MinValue
                                            ' Runs through the summary row's own index inclusive;
                                            ' the summary row and any other calculated rows drop
                                            ' out through the UserData check. Example: data values
                                            ' 2, 8, 8 give 8.
                                            For r2 As Integer = nRowStart To oRow.Index
                                                If Me.Rows(r2).UserData Is Nothing Then
                                                    Dim val As Object = Me.GetData(r2, c)
                                                    If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                        MaxValue = CDbl(val)
                                                    End If
                                                End If
                                            Next

                                            ' Writes the formatted maximum, styles the summary
                                            ' cell with MaxStyle and highlights every cell in the
                                            ' column range equal to it.
                                            If MaxValue <> System.Double.MinValue Then
                                                Me.SetData(r, c, FormatNumber(MaxValue, 2, TriState.True, TriState.False, TriState.True))
                                                Me.SetCellStyle(r, c, MaxStyle)
                                                For r2 As Integer = nRowStart To oRow.Index
                                                    Dim val As Object = Me.GetData(r2, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r2, c, MaxStyle)
                                                    End If
                                                Next
                                            Else
                                                ' No values in the column leaves 0.00 in the summary
                                                ' row.
                                                Me.SetData(r, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            ' Measures down the rows. Per-measure row modes add one max row per measure holding
            ' per-column maxima; column modes add a single "Max" column holding each data row's
            ' maximum.
            Case PivotAxisIndex.Rows
                ' Plain Max is handled exactly like MaxLastRow, appending the new rows at the
                ' bottom.
                If MyMode = PivotShowMode.Max OrElse MyMode = PivotShowMode.MaxLastRow Then
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxLastRow)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.RowHeader)

                    For Each oMeasure As PivotMeasure In Me.PivotMeasures
                        ' Only visibility is checked here; unlike the column branch, a zero-width
                        ' measure still gets its max row.
                        If oMeasure.Visible Then
                            Dim oRow As Row = Me.Rows.Add()
                            Dim oRowCrCol As New CalculatedRowCol(oRow.Index, PivotShowMode.MaxLastRow)

                            ' set the measure name in the header columns
                            For c As Integer = Me.HeaderColumnStart To nColumnStart - 1
                                ' The label "Name (Max)" goes into every header column of the new
                                ' row.
                                Me.SetData(oRow.Index, c, oMeasure.Name & " (Max)")
                                Me.SetCellStyle(oRow.Index, c, HeaderStyle)
                            Next

                            ' A row header range spanning the header columns is recorded only when
                            ' there are at least two of them. Nothing was inserted, so existing
                            ' ranges stay where they are.
                            If nColumnStart - Me.HeaderColumnStart > 1 Then
                                Dim oHRng As New PivotRange(oRow.Index, oRow.Index, Me.HeaderColumnStart, nColumnStart - 1)
                                oHRng.Name = oMeasure.Name & " (Max)"
                                Me.RowHeaderRanges.Add(oHRng)
                                oRowCrCol.CalculateRange = oHRng
                            End If

                            ' Tagging the row before the scans keeps it, and earlier max rows, out
                            ' of every column maximum below.
                            Me.Rows(oRowCrCol.Index).UserData = oRowCrCol
                            Me.CalculatedRowCols.Add(oRowCrCol)

                            MaxValue = System.Double.MinValue
                            ' For each data column, the maximum is taken down the column over
                            ' untagged rows whose cell belongs to this measure, matched by name.
                            ' Interleaved measures therefore do not mix.
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                ' Calculated columns take no part; the new row's cell there only
                                ' gets the data style.
                                If Me.Cols(c).UserData IsNot Nothing Then
                                    Me.SetCellStyle(oRow.Index, c, Me.Styles("DataStyle"))
                                Else
                                    MaxValue = System.Double.MinValue
                                    For r As Integer = nRowStart To Me.Rows.Count - 1
                                        If Me.Rows(r).UserData Is Nothing Then
                                            Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                            If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                Dim val As Object = Me.GetData(r, c)
                                                If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                    MaxValue = CDbl(val)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' If the measure has no values in this column, 0 is written
                                    ' instead of the sentinel.
                                    If MaxValue <> Double.MinValue Then
                                        Me.SetData(oRow.Index, c, MaxValue)
                                    Else
                                        Me.SetData(oRow.Index, c, 0)
                                    End If
                                    Me.SetCellStyle(oRow.Index, c, Me.Styles("DataStyle"))

                                    ' Every cell in the column equal to the maximum is
                                    ' highlighted, so ties are all marked.
                                    If MaxValue <> System.Double.MinValue Then
                                        ' highlight the max value in the column
                                        For r As Integer = nRowStart To Me.Rows.Count - 1
                                            If Me.Rows(r).UserData Is Nothing Then
                                                Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                                If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                    Dim val As Object = Me.GetData(r, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c, MaxStyle)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            ' Get the max value of the new row
                            MaxValue = System.Double.MinValue
                            ' Row-wide pass over the new row, skipping tagged columns, to find the
                            ' largest per-column maximum. Example: column maxima 5, 11 and 3 give
                            ' 11.
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                If Me.Cols(c).UserData Is Nothing Then
                                    Dim val As Object = Me(oRow.Index, c)
                                    If val IsNot Nothing Then
                                        If MaxValue < CDbl(val) Then
                                            MaxValue = CDbl(val)
                                        End If
                                    End If
                                End If
                            Next

                            ' Show the values of the new row
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                ' Highlights the cell or cells matching that value, then rewrites
                                ' every cell as two-decimal text; from here the row holds strings.
                                If Me.Cols(c).UserData Is Nothing Then
                                    Dim val As Object = Me(oRow.Index, c)
                                    If val IsNot Nothing Then
                                        If MaxValue = CDbl(val) Then
                                            Me.SetCellStyle(oRow.Index, c, MaxStyle)
                                        End If
                                    End If
                                    If val IsNot Nothing Then
                                        Me.SetData(oRow.Index, c, FormatNumber(val, 2, TriState.True, TriState.False, TriState.True))
                                    Else
                                        Me.SetData(oRow.Index, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxFirstRow Then
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxFirstRow)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                    ' Starts at -1 so the first visible measure's row lands at nRowStart and later
                    ' ones follow it, keeping measure order at the top of the data area.
                    Dim nInserted As Integer = -1

                    For Each oMeasure As PivotMeasure In Me.PivotMeasures
                        If oMeasure.Visible Then
                            nInserted += 1
                            ' Inserting pushes the data rows at and after this index down by one.
                            Dim oRow As Row = Me.Rows.Insert(nRowStart + nInserted)
                            Dim oRowCrCol As New CalculatedRowCol(oRow.Index, PivotShowMode.MaxFirstRow)

                            ' set the measure name in the header columns
                            For c As Integer = Me.HeaderColumnStart To nColumnStart - 1
                                Me.SetData(oRow.Index, c, oMeasure.Name & " (Max)")
                                Me.SetCellStyle(oRow.Index, c, HeaderStyle)
                            Next

                            ' With two or more header columns, row header ranges found at the
                            ' insertion row are advanced by one to follow the pushed rows. This
                            ' happens before the new range is added.
                            If nColumnStart - Me.HeaderColumnStart > 1 Then
                                If Me.RowHeaderRanges.Count > 0 Then
                                    Dim rowrngs As PivotRanges = Me.RowHeaderRanges.GetRangesAtRow(oRow.Index)
                                    If rowrngs.Count > 0 Then
                                        For Each rowrng As PivotRange In rowrngs
                                            rowrng.RowEnd += 1
                                            rowrng.RowStart += 1
                                        Next
                                    End If
                                End If
                                Dim oHRng As New PivotRange(oRow.Index, oRow.Index, Me.HeaderColumnStart, nColumnStart - 1)
                                oHRng.Name = oMeasure.Name & " (Max)"
                                Me.RowHeaderRanges.Add(oHRng)
                                oRowCrCol.CalculateRange = oHRng
                            End If

                            ' Tagging the row before scanning keeps it and the max rows inserted
                            ' before it out of the maxima; the scans from nRowStart pass over them
                            ' to the shifted data.
                            Me.Rows(oRowCrCol.Index).UserData = oRowCrCol
                            Me.CalculatedRowCols.Add(oRowCrCol)

                            MaxValue = System.Double.MinValue
                            ' Same per-column, per-measure maximum as the appending branch,
                            ' written into the new row and then highlighted in the column.
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                If Me.Cols(c).UserData IsNot Nothing Then
                                    Me.SetCellStyle(oRow.Index, c, Me.Styles("DataStyle"))
                                Else
                                    MaxValue = System.Double.MinValue
                                    For r As Integer = nRowStart To Me.Rows.Count - 1
                                        If Me.Rows(r).UserData Is Nothing Then
                                            Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                            If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                Dim val As Object = Me.GetData(r, c)
                                                If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                    MaxValue = CDbl(val)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' No values for the measure in this column gives 0 in the new
                                    ' row.
                                    If MaxValue <> Double.MinValue Then
                                        Me.SetData(oRow.Index, c, MaxValue)
                                    Else
                                        Me.SetData(oRow.Index, c, 0)
                                    End If
                                    Me.SetCellStyle(oRow.Index, c, Me.Styles("DataStyle"))

                                    If MaxValue <> System.Double.MinValue Then
                                        ' highlight the max value in the column
                                        For r As Integer = nRowStart To Me.Rows.Count - 1
                                            If Me.Rows(r).UserData Is Nothing Then
                                                Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                                If oCellMeasure IsNot Nothing AndAlso String.Equals(oMeasure.Name, oCellMeasure.Name) Then
                                                    Dim val As Object = Me.GetData(r, c)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c, MaxStyle)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            ' Get the max value of the new row
                            MaxValue = System.Double.MinValue
                            ' Largest per-column maximum along the new row, read as doubles before
                            ' formatting.
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                If Me.Cols(c).UserData Is Nothing Then
                                    Dim val As Object = Me(oRow.Index, c)
                                    If val IsNot Nothing Then
                                        If MaxValue < CDbl(val) Then
                                            MaxValue = CDbl(val)
                                        End If
                                    End If
                                End If
                            Next

                            ' Show the values of the new row
                            For c As Integer = nColumnStart To Me.Cols.Count - 1
                                ' Highlight the matching cells in the new row, then write
                                ' two-decimal text; an empty cell shows 0.00.
                                If Me.Cols(c).UserData Is Nothing Then
                                    Dim val As Object = Me(oRow.Index, c)
                                    If val IsNot Nothing Then
                                        If MaxValue = CDbl(val) Then
                                            Me.SetCellStyle(oRow.Index, c, MaxStyle)
                                        End If
                                    End If
                                    If val IsNot Nothing Then
                                        Me.SetData(oRow.Index, c, FormatNumber(val, 2, TriState.True, TriState.False, TriState.True))
                                    Else
                                        Me.SetData(oRow.Index, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxFirstColumn Then
                    ' Measures on rows with a single summary column. It is inserted as the first
                    ' data column and holds, for each data row, the maximum across the data
                    ' columns to its right.
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxFirstColumn)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                    ' Inserting at nColumnStart pushes every data column right, so the new
                    ' column's index equals nColumnStart.
                    Dim oCol As Column = Me.Cols.Insert(nColumnStart)
                    Dim oColCrCol As New CalculatedRowCol(oCol.Index, PivotShowMode.MaxFirstColumn)

                    For r As Integer = Me.HeaderRowStart To nRowStart - 1
                        Me.SetData(r, oCol.Index, "Max")
                        Me.SetCellStyle(r, oCol.Index, HeaderStyle)
                    Next

                    ' With two or more header rows, column header ranges that sat at the insertion
                    ' column are advanced by one before the new range is added.
                    If nRowStart - Me.HeaderRowStart > 1 Then
                        If Me.ColumnHeaderRanges.Count > 0 Then
                            Dim colrngs As PivotRanges = Me.ColumnHeaderRanges.GetRangesAtColumn(oCol.Index)
                            If colrngs.Count > 0 Then
                                For Each colrng As PivotRange In colrngs
                                    colrng.ColumnEnd += 1
                                    colrng.ColumnStart += 1
                                Next
                            End If
                        End If
                        Dim oHRng As New PivotRange(Me.HeaderRowStart, nRowStart - 1, oCol.Index, oCol.Index)
                        oHRng.Name = "Max"
                        Me.ColumnHeaderRanges.Add(oHRng)
                        oColCrCol.CalculateRange = oHRng
                    End If

                    ' Tagging the column excludes it from the row maxima, whose column loops read
                    ' only untagged columns.
                    Me.Cols(oColCrCol.Index).UserData = oColCrCol
                    Me.CalculatedRowCols.Add(oColCrCol)

                    ' Walks from the new column to the right edge and fills every column tagged as
                    ' a MaxFirstColumn CalculatedRowCol, including the new one; the exact-type
                    ' check applies as in the row branches.
                    For c As Integer = oCol.Index To Me.Cols.Count - 1
                        If Me.Cols(c).UserData IsNot Nothing AndAlso Me.Cols(c).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim oCrCol As CalculatedRowCol = CType(Me.Cols(c).UserData, CalculatedRowCol)
                            If oCrCol.Mode = PivotShowMode.MaxFirstColumn Then
                                For r As Integer = nRowStart To Me.Rows.Count - 1
                                    ' Calculated rows get no value here but still receive the data
                                    ' style below.
                                    If Me.Rows(r).UserData Is Nothing Then
                                        Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                        If oCellMeasure IsNot Nothing Then
                                            MaxValue = System.Double.MinValue
                                            ' Row maximum over untagged columns from the new
                                            ' column rightwards. Example: 6, Nothing and 10 give
                                            ' 10.
                                            For c2 As Integer = oCol.Index To Me.Cols.Count - 1
                                                If Me.Cols(c2).UserData Is Nothing Then
                                                    Dim val As Object = Me.GetData(r, c2)
                                                    If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                        MaxValue = CDbl(val)
                                                    End If
                                                End If
                                            Next

                                            If MaxValue <> System.Double.MinValue Then
                                                ' Writes the formatted maximum and highlights every
                                                ' cell in the row range equal to it, so ties are all
                                                ' marked.
                                                Me.SetData(r, c, FormatNumber(MaxValue, 2, TriState.True, TriState.False, TriState.True))
                                                For c2 As Integer = oCol.Index To Me.Cols.Count - 1
                                                    Dim val As Object = Me.GetData(r, c2)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c2, MaxStyle)
                                                    End If
                                                Next
                                            Else
                                                ' A row with no values shows 0.00 in the summary
                                                ' column.
                                                Me.SetData(r, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' Applied after the highlighting, so the summary cell itself
                                    ' ends in the data style rather than MaxStyle. The row
                                    ' variants, by contrast, leave their summary cells in
                                    ' MaxStyle.
                                    Me.SetCellStyle(r, c, Me.Styles("DataStyle"))
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MaxLastColumn Then
                    ' Single "Max" column appended at the right edge; nothing moves, so header
                    ' ranges need no shifting.
                    Dim MaxStyle As CellStyle = Me.GetStyle(PivotTableStyles.MaxLastColumn)
                    Dim HeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                    Dim oCol As Column = Me.Cols.Add()
                    Dim oColCrCol As New CalculatedRowCol(oCol.Index, PivotShowMode.MaxLastColumn)

                    For r As Integer = Me.HeaderRowStart To nRowStart - 1
                        Me.SetData(r, oCol.Index, "Max")
                        Me.SetCellStyle(r, oCol.Index, HeaderStyle)
                    Next

                    If nRowStart - Me.HeaderRowStart > 1 Then
                        Dim oHRng As New PivotRange(Me.HeaderRowStart, nRowStart - 1, oCol.Index, oCol.Index)
                        oHRng.Name = "Max"
                        Me.ColumnHeaderRanges.Add(oHRng)
                        oColCrCol.CalculateRange = oHRng
                    End If

                    ' Tagging the new column keeps it out of the row maxima computed below.
                    Me.Cols(oColCrCol.Index).UserData = oColCrCol
                    Me.CalculatedRowCols.Add(oColCrCol)

                    ' Scans from the first data column for columns tagged as MaxLastColumn, which
                    ' includes the one just appended.
                    For c As Integer = nColumnStart To Me.Cols.Count - 1
                        If Me.Cols(c).UserData IsNot Nothing AndAlso Me.Cols(c).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim oCrCol As CalculatedRowCol = CType(Me.Cols(c).UserData, CalculatedRowCol)
                            If oCrCol.Mode = PivotShowMode.MaxLastColumn Then
                                For r As Integer = nRowStart To Me.Rows.Count - 1
                                    If Me.Rows(r).UserData Is Nothing Then
                                        Dim oCellMeasure As PivotMeasure = Me.GetMeasure(r, c)
                                        If oCellMeasure IsNot Nothing Then
                                            MaxValue = System.Double.MinValue
                                            ' Runs through the summary column's own index
                                            ' inclusive; it and other calculated columns drop out
                                            ' through the UserData check. Example: 1, 4 and 4 give
                                            ' 4, and both 4 cells are highlighted.
                                            For c2 As Integer = nColumnStart To oCol.Index
                                                If Me.Cols(c2).UserData Is Nothing Then
                                                    Dim val As Object = Me.GetData(r, c2)
                                                    If val IsNot Nothing AndAlso MaxValue < CDbl(val) Then
                                                        MaxValue = CDbl(val)
                                                    End If
                                                End If
                                            Next

                                            ' Writes the formatted maximum and marks every equal
                                            ' cell in the row range with MaxStyle; a row without
                                            ' values gets 0.00 instead.
                                            If MaxValue <> System.Double.MinValue Then
                                                Me.SetData(r, c, FormatNumber(MaxValue, 2, TriState.True, TriState.False, TriState.True))
                                                For c2 As Integer = nColumnStart To oCol.Index
                                                    Dim val As Object = Me.GetData(r, c2)
                                                    If val IsNot Nothing AndAlso MaxValue = CDbl(val) Then
                                                        Me.SetCellStyle(r, c2, MaxStyle)
                                                    End If
                                                Next
                                            Else
                                                Me.SetData(r, c, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' As in the MaxFirstColumn branch, this runs last for each
                                    ' row, so the summary cell keeps the data style and calculated
                                    ' rows are styled too.
                                    Me.SetCellStyle(r, c, Me.Styles("DataStyle"))
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
End Class
