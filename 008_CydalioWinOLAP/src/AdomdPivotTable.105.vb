' Adds minimum rows or columns to the pivot grid and highlights the cells that hold each minimum.
' OnShowMin picks a layout from the axis that holds the measures and from the requested show mode.
' It then inserts or appends a grid row or column, labels its heading cells, and registers a
' heading PivotRange in Filters or RowFilters. It tags the new row or column's UserData with a
' CalculatedRowCol and records that object in CalculatedRows. The minimum is computed over data
' cells, skipping every row and column whose UserData is set, and is written as two-decimal text.
' Inserting at the front shifts existing heading ranges by one so they stay over the cells they
' label.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.Common
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart.Extended
''' <summary>
''' Represent OLAP Pivot Table based on Microsoft ADOMD client
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Builds the min rows or columns for MyMode. With measures on columns, on no axis or on the
    ''' slicer, Min and MinLastColumn append one column per visible measure whose Percent is not
    ''' zero. MinFirstColumn inserts those columns at the front, while MinFirstRow and MinLastRow
    ''' add a single row computed column by column. With measures on rows the roles swap: Min,
    ''' MinLastRow and MinFirstRow add one row per visible measure, and MinFirstColumn and
    ''' MinLastColumn add a single column. A mode not handled for the current axis, or any other
    ''' axis, leaves the grid unchanged.
    ''' </summary>
    Private Sub OnShowMin(ByVal MyMode As PivotShowMode)
        Dim StartCol, StartRow, MeasureCount As Integer
        Dim Ri, Ci, K, Mi As Integer
        Dim LabelStyle, ValueStyle As C1.Win.C1FlexGrid.CellStyle
        Dim DataRow As C1.Win.C1FlexGrid.Row
        Dim Scol As C1.Win.C1FlexGrid.Column
        ' Crc is the row or column being created in the current pass. SavedCrc is one read back
        ' from grid UserData when the single-row and single-column branches look for rows or
        ' columns of their mode to fill.
        Dim Crc, SavedCrc As CalculatedRowCol
        Dim Range As PivotRange
        Dim Frng As PivotRanges
        Dim LblM As PivotMeasure
        ' Every scan starts MinVal at Double.MaxValue as a "nothing found yet" marker. Any real
        ' cell value is smaller, so the first matching cell replaces it, and a value still equal
        ' to MaxValue after a scan means no cell matched.
        Dim MinVal As Double
        ' Kept as Object so a Nothing result from GetData or Item can be told apart from a number
        ' before CDbl converts it. A value that CDbl cannot convert raises InvalidCastException.
        Dim CellValue As Object

        ' Without measures there is nothing to compare, so no row or column is added at all.
        MeasureCount = Me.MeasuresCount
        If MeasureCount <= 0 Then Return

        ' Read once, before any insert. Front inserts below do not update these values, so later
        ' loops still start at the original data origin. An inserted row or column inside that
        ' range is left out only because its UserData is set.
        StartRow = Me.PivotStartRow
        StartCol = Me.PivotStartCol

        ' The measures axis decides the direction of the comparison. With measures across columns,
        ' cells of one measure are found along a data row by matching UniqueName, so per-measure
        ' minimums run across rows. With measures on rows, the same matching runs down columns.
        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Slicer, PivotAxisIndex.Columns
                ' One min column per qualifying measure, appended at the right edge. For each data
                ' row it holds the lowest value among that row's cells that belong to the same
                ' measure.
                If MyMode = PivotShowMode.Min OrElse MyMode = PivotShowMode.MinLastColumn Then
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinLastColumn)
                    LabelStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    For Each Mo As PivotMeasure In Me.PivotMeasures
                        If Not Mo.Visible Then Continue For
                        ' Measures with Percent equal to zero get no min column here. The
                        ' MinLastRow branch below applies the same test through LblM.Percent, but
                        ' MinFirstRow in this axis does not.
                        If Mo.Percent = 0 Then Continue For

                        'Min column at the end
                        Scol = Me.Cols.Add()
                        ' The CalculatedRowCol records the new column's index and the mode that
                        ' created it. It is stored as the column's UserData so later passes can
                        ' recognise the column as calculated.
                        Crc = New CalculatedRowCol(Scol.Index, PivotShowMode.MinLastColumn)

                        'Labels
                        For Ri = Me.RowHeadingCount To StartRow - 1
                            ' Every heading row above the data gets the same label. For example, a
                            ' measure aliased Sales shows "Sales (Min)" in each heading row of the
                            ' new column.
                            Me.Item(Ri, Scol.Index) = Mo.Alias & " (Min)"
                            Me.SetCellStyle(Ri, Scol.Index, LabelStyle)
                        Next

                        'Ranges
                        If StartRow - Me.RowHeadingCount > 1 Then
                            ' A range spanning the heading rows is registered only when there are
                            ' two or more of them. It carries the label as its alias and is also
                            ' attached to the CalculatedRowCol so it stays linked to the column.
                            Range = New PivotRange(Me.RowHeadingCount, StartRow - 1, Scol.Index, Scol.Index)
                            Range.Alias = Mo.Alias & " (Min)"
                            Me.Filters.Add(Range)
                            Crc.AddFilter(Range)
                        End If

                        ' Tagging the column before the scan below is what keeps it out of its own
                        ' minimum. The scan ignores any column whose UserData is set, which also
                        ' excludes min columns added for earlier measures.
                        Me.Cols(Crc.Index).UserData = Crc
                        Me.CalculatedRows.Add(Crc)

                        MinVal = System.Double.MaxValue
                        ' Rows with UserData set are calculated rows. They only receive the data
                        ' style and never get a minimum value.
                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then
                                Me.SetCellStyle(Ri, Scol.Index, Me.Styles("DataStyle"))
                            Else
                                MinVal = System.Double.MaxValue
                                ' Scans the row across ordinary columns and keeps cells whose
                                ' GetUserData measure has this measure's UniqueName and whose
                                ' GetData value is not Nothing. For example, matching cells
                                ' holding 5, 3 and 7 leave MinVal at 3.
                                For Ci = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(Ci).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                        End If
                                    End If
                                Next
                                ' If MinVal is still MaxValue, no matching numeric cell was found,
                                ' so the min cell gets 0 instead of a minimum.
                                If MinVal <> System.Double.MaxValue Then
                                    Me.Item(Ri, Scol.Index) = MinVal
                                Else
                                    Me.Item(Ri, Scol.Index) = 0
                                End If
                                Me.SetCellStyle(Ri, Scol.Index, Me.Styles("DataStyle"))

                                'Mark the cells that hold the min
                                If MinVal <> System.Double.MaxValue Then
                                    ' Second pass over the same cells. Every source cell exactly
                                    ' equal to the minimum gets the highlight style, so ties are
                                    ' all marked: with 2, 4 and 2, both cells holding 2 are
                                    ' styled.
                                    For Ci = StartCol To Me.Cols.Count - 1
                                        If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        'Min of the min column
                        MinVal = System.Double.MaxValue
                        ' Finds the smallest value in the finished min column over ordinary rows.
                        ' Rows with no matching cell hold 0 and take part in this comparison. For
                        ' example, row minimums 3, 8 and 1 give 1, and the row holding 1 is
                        ' highlighted in the loop below.
                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(Ri, Scol.Index)
                            If Not CellValue Is Nothing Then
                                If MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                            End If
                        Next

                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(Ri, Scol.Index)
                            If Not CellValue Is Nothing Then
                                If MinVal = CDbl(CellValue) Then Me.SetCellStyle(Ri, Scol.Index, ValueStyle)
                            End If
                            ' Formatting comes only after both comparisons, because CDbl above
                            ' reads the raw doubles. Afterwards the cell holds text with two
                            ' decimals, a leading zero, no parentheses for negatives and digit
                            ' grouping. For example, 1234.5 becomes 1,234.50 under a culture that
                            ' groups with commas.
                            If Not CellValue Is Nothing Then
                                Me.Item(Ri, Scol.Index) = FormatNumber(CellValue, 2, TriState.True, TriState.False, TriState.True)
                            Else
                                Me.Item(Ri, Scol.Index) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.MinFirstColumn Then
                    ' Mi counts only measures that pass both filters. The k-th such measure,
                    ' counting from zero, gets its column at StartCol + k, so the min columns
                    ' appear in measure order at the left of the data.
                    Mi = -1
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinFirstColumn)
                    LabelStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    For Each Mo As PivotMeasure In Me.PivotMeasures
                        If Not Mo.Visible Then Continue For
                        If Mo.Percent = 0 Then Continue For
                        Mi += 1

                        'Min column
                        Scol = Me.Cols.Insert(StartCol + Mi)
                        Crc = New CalculatedRowCol(StartCol + Mi, PivotShowMode.MinFirstColumn)

                        'Labels
                        For Ri = Me.RowHeadingCount To StartRow - 1
                            Me.Item(Ri, Scol.Index) = Mo.Alias & " (Min)"
                            Me.SetCellStyle(Ri, Scol.Index, LabelStyle)
                        Next

                        'Ranges
                        If StartRow - Me.RowHeadingCount > 1 Then
                            ' The insert moved every column from the insert point one to the
                            ' right. The ranges that Filters.PivotRanges returns for that index
                            ' are therefore moved one column right before the new range is added.
                            ' This shift only runs when the heading has two or more rows.
                            If Me.Filters.Count > 0 Then
                                Frng = Me.Filters.PivotRanges(Scol.Index)
                                If Frng.Count > 0 Then
                                    For Each Range In Frng
                                        Range.ColStartIndex += 1
                                        Range.ColEndIndex += 1
                                    Next
                                End If
                            End If

                            Range = New PivotRange(Me.RowHeadingCount, StartRow - 1, Scol.Index, Scol.Index)
                            Range.Alias = Mo.Alias & " (Min)"
                            Me.Filters.Add(Range)
                            Crc.AddFilter(Range)
                        End If

                        Me.Cols(Crc.Index).UserData = Crc
                        Me.CalculatedRows.Add(Crc)

                        ' From here the calculation matches the appended-column branch. The
                        ' inserted column lies inside the StartCol scan range but is skipped,
                        ' because its UserData was set just above.
                        MinVal = System.Double.MaxValue
                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then
                                Me.SetCellStyle(Ri, Scol.Index, Me.Styles("DataStyle"))
                            Else
                                MinVal = System.Double.MaxValue
                                For Ci = StartCol To Me.Cols.Count - 1
                                    If Me.Cols(Ci).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                        End If
                                    End If
                                Next
                                If MinVal <> System.Double.MaxValue Then
                                    Me.Item(Ri, Scol.Index) = MinVal
                                Else
                                    Me.Item(Ri, Scol.Index) = 0
                                End If
                                Me.SetCellStyle(Ri, Scol.Index, Me.Styles("DataStyle"))

                                'Mark the cells that hold the min
                                If MinVal <> System.Double.MaxValue Then
                                    For Ci = StartCol To Me.Cols.Count - 1
                                        If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        'Min of the min column
                        MinVal = System.Double.MaxValue
                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(Ri, Scol.Index)
                            If Not CellValue Is Nothing Then
                                If MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                            End If
                        Next

                        For Ri = StartRow To Me.Rows.Count - 1
                            If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(Ri, Scol.Index)
                            If Not CellValue Is Nothing Then
                                If MinVal = CDbl(CellValue) Then Me.SetCellStyle(Ri, Scol.Index, ValueStyle)
                            End If
                            If Not CellValue Is Nothing Then
                                Me.Item(Ri, Scol.Index) = FormatNumber(CellValue, 2, TriState.True, TriState.False, TriState.True)
                            Else
                                Me.Item(Ri, Scol.Index) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.MinFirstRow Then
                    ' With measures on columns, a single min row is inserted directly above the
                    ' first data row. Its value is computed separately for each column over that
                    ' column's data rows.
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinFirstRow)
                    LabelStyle = Me.GetStyle(PivotTableStyles.RowHeader)

                    'Min row at the top
                    DataRow = Me.Rows.Insert(StartRow)
                    Crc = New CalculatedRowCol(DataRow.Index, PivotShowMode.MinFirstRow)

                    'Labels
                    For Ci = Me.ColHeadingCount To StartCol - 1
                        Me.Item(DataRow.Index, Ci) = "Min"
                        Me.SetCellStyle(DataRow.Index, Ci, LabelStyle)
                    Next

                    'Ranges
                    If StartCol - Me.ColHeadingCount > 1 Then
                        If Me.RowFilters.Count > 0 Then
                            ' Inserting at StartRow pushes later rows down one. The row ranges
                            ' that RowFilters.RowRanges returns for that index move down so they
                            ' still cover their rows.
                            Frng = Me.RowFilters.RowRanges(DataRow.Index)
                            If Frng.Count > 0 Then
                                For Each Range In Frng
                                    Range.RowStartIndex += 1
                                    Range.RowEndIndex += 1
                                Next
                            End If
                        End If

                        Range = New PivotRange(DataRow.Index, DataRow.Index, Me.ColHeadingCount, StartCol - 1)
                        Range.Alias = "Min"
                        Me.RowFilters.Add(Range)
                        Crc.AddFilter(Range)
                    End If

                    Me.Rows(Crc.Index).UserData = Crc
                    Me.CalculatedRows.Add(Crc)

                    ' Walks from the new row to the bottom and acts only on rows whose UserData is
                    ' a CalculatedRowCol with mode MinFirstRow. Rows holding other UserData types
                    ' or other modes are passed over. Min rows from earlier calls, now pushed
                    ' below the insert point, are recomputed as well.
                    For Ri = DataRow.Index To Me.Rows.Count - 1
                        If Not Me.Rows(Ri).UserData Is Nothing AndAlso Me.Rows(Ri).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            SavedCrc = Me.Rows(Ri).UserData
                            If SavedCrc.ShowMode = PivotShowMode.MinFirstRow Then
                                For Ci = StartCol To Me.Cols.Count - 1
                                    ' Each cell of the min row first gets the data style. A column
                                    ' with a measure then overrides it with the highlight style
                                    ' when a minimum is found.
                                    Me.SetCellStyle(Ri, Ci, Me.Styles("DataStyle"))
                                    If Me.Cols(Ci).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        ' A value is computed only where GetUserData returns a
                                        ' measure for the min row's cell. Other cells keep just
                                        ' the data style.
                                        If Not LblM Is Nothing Then
                                            MinVal = System.Double.MaxValue
                                            ' Takes the minimum down the column over ordinary rows
                                            ' from the insert point to the bottom. For example,
                                            ' 12, 9 and 15 give 9.
                                            For K = DataRow.Index To Me.Rows.Count - 1
                                                If Not Me.Rows(K).UserData Is Nothing Then Continue For
                                                CellValue = Me.GetData(K, Ci)
                                                If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                            Next

                                            ' The marking loop below checks every row in the
                                            ' range, calculated ones included, and highlights each
                                            ' whose GetData value equals the minimum exactly.
                                            If MinVal <> System.Double.MaxValue Then
                                                Me.Item(Ri, Ci) = FormatNumber(MinVal, 2, TriState.True, TriState.False, TriState.True)
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)

                                                'Mark the cells that hold the min
                                                For K = DataRow.Index To Me.Rows.Count - 1
                                                    CellValue = Me.GetData(K, Ci)
                                                    If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                        Me.SetCellStyle(K, Ci, ValueStyle)
                                                    End If
                                                Next
                                            Else
                                                ' When no numeric value exists in the column, the
                                                ' min cell shows 0 formatted to two decimals and
                                                ' keeps the data style.
                                                Me.Item(Ri, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MinLastRow Then
                    ' A single min row appended at the bottom. Being last, it pushes no existing
                    ' range, so unlike MinFirstRow it shifts nothing before adding its own.
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinLastRow)
                    LabelStyle = Me.GetStyle(PivotTableStyles.RowHeader)

                    'Min row at the end
                    DataRow = Me.Rows.Add()
                    Crc = New CalculatedRowCol(DataRow.Index, PivotShowMode.MinLastRow)

                    'Labels
                    For Ci = Me.ColHeadingCount To StartCol - 1
                        Me.Item(DataRow.Index, Ci) = "MIN"
                        Me.SetCellStyle(DataRow.Index, Ci, LabelStyle)
                    Next

                    'Ranges
                    If StartCol - Me.ColHeadingCount > 1 Then
                        Range = New PivotRange(DataRow.Index, DataRow.Index, Me.ColHeadingCount, StartCol - 1)
                        Range.Alias = "MIN"
                        Me.RowFilters.Add(Range)
                        Crc.AddFilter(Range)
                    End If

                    Me.Rows(Crc.Index).UserData = Crc
                    Me.CalculatedRows.Add(Crc)

                    For Ri = StartRow To Me.Rows.Count - 1
                        If Not Me.Rows(Ri).UserData Is Nothing AndAlso Me.Rows(Ri).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            SavedCrc = Me.Rows(Ri).UserData
                            If SavedCrc.ShowMode = PivotShowMode.MinLastRow Then
                                For Ci = StartCol To Me.Cols.Count - 1
                                    Me.SetCellStyle(Ri, Ci, Me.Styles("DataStyle"))
                                    If Me.Cols(Ci).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        ' Only cells whose measure has a non-zero Percent get a
                                        ' minimum. The others keep only the data style.
                                        If Not LblM Is Nothing AndAlso LblM.Percent <> 0 Then
                                            MinVal = System.Double.MaxValue
                                            ' K runs to DataRow.Index, the new last row, which is
                                            ' skipped as a calculated row, so the scan covers
                                            ' every ordinary data row. For example, 4, 6 and 4
                                            ' give 4, and both cells holding 4 are highlighted
                                            ' below.
                                            For K = StartRow To DataRow.Index
                                                If Not Me.Rows(K).UserData Is Nothing Then Continue For
                                                CellValue = Me.GetData(K, Ci)
                                                If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                            Next

                                            If MinVal <> System.Double.MaxValue Then
                                                Me.Item(Ri, Ci) = FormatNumber(MinVal, 2, TriState.True, TriState.False, TriState.True)
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)

                                                'Mark the cells that hold the min
                                                For K = StartRow To DataRow.Index
                                                    CellValue = Me.GetData(K, Ci)
                                                    If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                        Me.SetCellStyle(K, Ci, ValueStyle)
                                                    End If
                                                Next
                                            Else
                                                Me.Item(Ri, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            Case PivotAxisIndex.Rows
                ' With measures on rows the column layout is mirrored. One min row per visible
                ' measure is appended, holding for each column the lowest value among that
                ' column's cells belonging to the measure. Percent is not checked on this axis.
                If MyMode = PivotShowMode.Min OrElse MyMode = PivotShowMode.MinLastRow Then
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinLastRow)
                    LabelStyle = Me.GetStyle(PivotTableStyles.RowHeader)

                    For Each Mo As PivotMeasure In Me.PivotMeasures
                        If Not Mo.Visible Then Continue For

                        'Min row at the end
                        DataRow = Me.Rows.Add()
                        Crc = New CalculatedRowCol(DataRow.Index, PivotShowMode.MinLastRow)

                        'Labels
                        For Ci = Me.ColHeadingCount To StartCol - 1
                            Me.Item(DataRow.Index, Ci) = Mo.Alias & " (Min)"
                            Me.SetCellStyle(DataRow.Index, Ci, LabelStyle)
                        Next

                        'Ranges
                        If StartCol - Me.ColHeadingCount > 1 Then
                            Range = New PivotRange(DataRow.Index, DataRow.Index, Me.ColHeadingCount, StartCol - 1)
                            Range.Alias = Mo.Alias & " (Min)"
                            Me.RowFilters.Add(Range)
                            Crc.AddFilter(Range)
                        End If

                        ' Tagged before the scan so the new row, and min rows from earlier
                        ' measures, are left out of the column minimums.
                        Me.Rows(Crc.Index).UserData = Crc
                        Me.CalculatedRows.Add(Crc)

                        MinVal = System.Double.MaxValue
                        ' Columns with UserData set only get the data style. For the others, the
                        ' scan runs down the column over ordinary rows whose cell measure matches
                        ' by UniqueName. For example, matching cells 20, 11 and 14 give 11, and 0
                        ' is written when none match.
                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then
                                Me.SetCellStyle(DataRow.Index, Ci, Me.Styles("DataStyle"))
                            Else
                                MinVal = System.Double.MaxValue
                                For Ri = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(Ri).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                        End If
                                    End If
                                Next
                                If MinVal <> System.Double.MaxValue Then
                                    Me.Item(DataRow.Index, Ci) = MinVal
                                Else
                                    Me.Item(DataRow.Index, Ci) = 0
                                End If
                                Me.SetCellStyle(DataRow.Index, Ci, Me.Styles("DataStyle"))

                                'Mark the cells that hold the min
                                If MinVal <> System.Double.MaxValue Then
                                    ' Highlights every ordinary source cell of this measure in the
                                    ' column that equals the minimum, so ties are all marked.
                                    For Ri = StartRow To Me.Rows.Count - 1
                                        If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        'Min of the min row
                        MinVal = System.Double.MaxValue
                        ' Takes the smallest of the per-column minimums in the new row, where
                        ' columns with no match hold 0. The tied cells are highlighted in the next
                        ' loop, which then rewrites every value as two-decimal text.
                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(DataRow.Index, Ci)
                            If Not CellValue Is Nothing Then
                                If MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                            End If
                        Next

                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(DataRow.Index, Ci)
                            If Not CellValue Is Nothing Then
                                If MinVal = CDbl(CellValue) Then Me.SetCellStyle(DataRow.Index, Ci, ValueStyle)
                            End If
                            If Not CellValue Is Nothing Then
                                Me.Item(DataRow.Index, Ci) = FormatNumber(CellValue, 2, TriState.True, TriState.False, TriState.True)
                            Else
                                Me.Item(DataRow.Index, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.MinFirstRow Then
                    ' Mi places the k-th visible measure's min row at StartRow + k, counting from
                    ' zero. The min rows therefore stack above the data in measure order.
                    Mi = -1
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinFirstRow)
                    LabelStyle = Me.GetStyle(PivotTableStyles.RowHeader)

                    For Each Mo As PivotMeasure In Me.PivotMeasures
                        If Not Mo.Visible Then Continue For
                        Mi += 1

                        'Min row
                        DataRow = Me.Rows.Insert(StartRow + Mi)
                        Crc = New CalculatedRowCol(DataRow.Index, PivotShowMode.MinFirstRow)

                        'Labels
                        For Ci = Me.ColHeadingCount To StartCol - 1
                            Me.Item(DataRow.Index, Ci) = Mo.Alias & " (Min)"
                            Me.SetCellStyle(DataRow.Index, Ci, LabelStyle)
                        Next

                        'Ranges
                        If StartCol - Me.ColHeadingCount > 1 Then
                            ' The insert pushed later rows down one. The row ranges
                            ' RowFilters.RowRanges returns for the insert index move down before
                            ' the new heading range is added.
                            If Me.RowFilters.Count > 0 Then
                                Frng = Me.RowFilters.RowRanges(DataRow.Index)
                                If Frng.Count > 0 Then
                                    For Each Range In Frng
                                        Range.RowStartIndex += 1
                                        Range.RowEndIndex += 1
                                    Next
                                End If
                            End If

                            Range = New PivotRange(DataRow.Index, DataRow.Index, Me.ColHeadingCount, StartCol - 1)
                            Range.Alias = Mo.Alias & " (Min)"
                            Me.RowFilters.Add(Range)
                            Crc.AddFilter(Range)
                        End If

                        Me.Rows(Crc.Index).UserData = Crc
                        Me.CalculatedRows.Add(Crc)

                        ' Same column-by-column computation as the appended-row branch. The
                        ' inserted row falls inside the StartRow scan range but is skipped,
                        ' because its UserData is already set.
                        MinVal = System.Double.MaxValue
                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then
                                Me.SetCellStyle(DataRow.Index, Ci, Me.Styles("DataStyle"))
                            Else
                                MinVal = System.Double.MaxValue
                                For Ri = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(Ri).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                        End If
                                    End If
                                Next
                                If MinVal <> System.Double.MaxValue Then
                                    Me.Item(DataRow.Index, Ci) = MinVal
                                Else
                                    Me.Item(DataRow.Index, Ci) = 0
                                End If
                                Me.SetCellStyle(DataRow.Index, Ci, Me.Styles("DataStyle"))

                                'Mark the cells that hold the min
                                If MinVal <> System.Double.MaxValue Then
                                    For Ri = StartRow To Me.Rows.Count - 1
                                        If Not Me.Rows(Ri).UserData Is Nothing Then Continue For
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing AndAlso Mo.UniqueName.Equals(LblM.UniqueName) Then
                                            CellValue = Me.GetData(Ri, Ci)
                                            If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                Me.SetCellStyle(Ri, Ci, ValueStyle)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        'Min of the min row
                        MinVal = System.Double.MaxValue
                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(DataRow.Index, Ci)
                            If Not CellValue Is Nothing Then
                                If MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                            End If
                        Next

                        For Ci = StartCol To Me.Cols.Count - 1
                            If Not Me.Cols(Ci).UserData Is Nothing Then Continue For
                            CellValue = Me.Item(DataRow.Index, Ci)
                            If Not CellValue Is Nothing Then
                                If MinVal = CDbl(CellValue) Then Me.SetCellStyle(DataRow.Index, Ci, ValueStyle)
                            End If
                            If Not CellValue Is Nothing Then
                                Me.Item(DataRow.Index, Ci) = FormatNumber(CellValue, 2, TriState.True, TriState.False, TriState.True)
                            Else
                                Me.Item(DataRow.Index, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.MinFirstColumn Then
                    ' With measures on rows, a single min column is inserted at the front of the
                    ' data. Each data row gets the minimum across its ordinary columns.
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinFirstColumn)
                    LabelStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    'Min column at the start
                    Scol = Me.Cols.Insert(StartCol)
                    Crc = New CalculatedRowCol(Scol.Index, PivotShowMode.MinFirstColumn)

                    'Labels
                    For Ri = Me.RowHeadingCount To StartRow - 1
                        Me.Item(Ri, Scol.Index) = "Min"
                        Me.SetCellStyle(Ri, Scol.Index, LabelStyle)
                    Next

                    'Ranges
                    If StartRow - Me.RowHeadingCount > 1 Then
                        If Me.Filters.Count > 0 Then
                            ' The insert pushed columns right by one, so the ranges
                            ' Filters.PivotRanges returns for the insert index move one column
                            ' right to stay over their cells.
                            Frng = Me.Filters.PivotRanges(Scol.Index)
                            If Frng.Count > 0 Then
                                For Each Range In Frng
                                    Range.ColStartIndex += 1
                                    Range.ColEndIndex += 1
                                Next
                            End If
                        End If

                        Range = New PivotRange(Me.RowHeadingCount, StartRow - 1, Scol.Index, Scol.Index)
                        Range.Alias = "Min"
                        Me.Filters.Add(Range)
                        Crc.AddFilter(Range)
                    End If

                    Me.Cols(Crc.Index).UserData = Crc
                    Me.CalculatedRows.Add(Crc)

                    ' Walks from the new column to the right edge and fills each column tagged
                    ' with mode MinFirstColumn. Min columns from earlier calls, pushed right by
                    ' this insert, are recomputed too.
                    For Ci = Scol.Index To Me.Cols.Count - 1
                        If Not Me.Cols(Ci).UserData Is Nothing AndAlso Me.Cols(Ci).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            SavedCrc = Me.Cols(Ci).UserData
                            If SavedCrc.ShowMode = PivotShowMode.MinFirstColumn Then
                                For Ri = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(Ri).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        ' Only data rows where GetUserData returns a measure for
                                        ' the min cell get a value. The scan covers ordinary
                                        ' columns from the new column to the right edge; for
                                        ' example, 7, 2 and 9 give 2.
                                        If Not LblM Is Nothing Then
                                            MinVal = System.Double.MaxValue
                                            For K = Scol.Index To Me.Cols.Count - 1
                                                If Not Me.Cols(K).UserData Is Nothing Then Continue For
                                                CellValue = Me.GetData(Ri, K)
                                                If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                            Next

                                            ' Matching cells across the row get the highlight
                                            ' style. The min cell itself is not highlighted here,
                                            ' because the data style set after this block is the
                                            ' last style applied to it.
                                            If MinVal <> System.Double.MaxValue Then
                                                Me.Item(Ri, Ci) = FormatNumber(MinVal, 2, TriState.True, TriState.False, TriState.True)

                                                'Mark the cells that hold the min
                                                For K = Scol.Index To Me.Cols.Count - 1
                                                    CellValue = Me.GetData(Ri, K)
                                                    If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                        Me.SetCellStyle(Ri, K, ValueStyle)
                                                    End If
                                                Next
                                            Else
                                                Me.Item(Ri, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                                            End If
                                        End If
                                    End If
                                    ' Runs for every row from StartRow, calculated rows included,
                                    ' and after the value is written. The min column cell
                                    ' therefore always ends with the data style in this branch.
                                    Me.SetCellStyle(Ri, Ci, Me.Styles("DataStyle"))
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.MinLastColumn Then
                    ' A single min column appended at the right edge. Being last, it moves no
                    ' existing range, so no shift is needed before its own range is added.
                    ValueStyle = Me.GetStyle(PivotTableStyles.MinLastColumn)
                    LabelStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)

                    'Min column at the end
                    Scol = Me.Cols.Add()
                    Crc = New CalculatedRowCol(Scol.Index, PivotShowMode.MinLastColumn)

                    'Labels
                    For Ri = Me.RowHeadingCount To StartRow - 1
                        Me.Item(Ri, Scol.Index) = "Min"
                        Me.SetCellStyle(Ri, Scol.Index, LabelStyle)
                    Next

                    'Ranges
                    If StartRow - Me.RowHeadingCount > 1 Then
                        Range = New PivotRange(Me.RowHeadingCount, StartRow - 1, Scol.Index, Scol.Index)
                        Range.Alias = "Min"
                        Me.Filters.Add(Range)
                        Crc.AddFilter(Range)
                    End If

                    Me.Cols(Crc.Index).UserData = Crc
                    Me.CalculatedRows.Add(Crc)

                    For Ci = StartCol To Me.Cols.Count - 1
                        If Not Me.Cols(Ci).UserData Is Nothing AndAlso Me.Cols(Ci).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            SavedCrc = Me.Cols(Ci).UserData
                            If SavedCrc.ShowMode = PivotShowMode.MinLastColumn Then
                                For Ri = StartRow To Me.Rows.Count - 1
                                    If Me.Rows(Ri).UserData Is Nothing Then
                                        LblM = Me.GetUserData(Ri, Ci)
                                        If Not LblM Is Nothing Then
                                            MinVal = System.Double.MaxValue
                                            ' K ends at the new column's index. That column is
                                            ' calculated and skipped, so the scan covers every
                                            ' ordinary column of the row, and the marking loop
                                            ' below spans the same columns.
                                            For K = StartCol To Scol.Index
                                                If Not Me.Cols(K).UserData Is Nothing Then Continue For
                                                CellValue = Me.GetData(Ri, K)
                                                If Not CellValue Is Nothing AndAlso MinVal > CDbl(CellValue) Then MinVal = CDbl(CellValue)
                                            Next

                                            If MinVal <> System.Double.MaxValue Then
                                                Me.Item(Ri, Ci) = FormatNumber(MinVal, 2, TriState.True, TriState.False, TriState.True)

                                                'Mark the cells that hold the min
                                                For K = StartCol To Scol.Index
                                                    CellValue = Me.GetData(Ri, K)
                                                    If Not CellValue Is Nothing AndAlso MinVal = CDbl(CellValue) Then
                                                        Me.SetCellStyle(Ri, K, ValueStyle)
                                                    End If
                                                Next
                                            Else
                                                Me.Item(Ri, Ci) = FormatNumber(0, 2, TriState.True, TriState.False, TriState.True)
                                            End If
                                        End If
                                    End If
                                    ' As in the front-column branch, this is the last style set on
                                    ' the min cell of every row from StartRow, so highlighting
                                    ' falls only on the source cells.
                                    Me.SetCellStyle(Ri, Ci, Me.Styles("DataStyle"))
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
End Class
