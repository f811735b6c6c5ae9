' Adds occurrence rows or columns to the pivot grid: each counts how many cells in a data row or
' data column hold a value, and writes that count as text with no decimals. Which layout is built
' depends on two inputs, the axis the measures lie on and the requested show mode. Each branch
' inserts or appends a row or column, writes header captions and styles, and builds a merged
' PivotRange when the header spans more than one row or column. Each new row or column is tagged
' through its UserData with a CalculatedRowCol and added to CalculatedRowCols. The counting loops
' skip every row and column whose UserData is set, so these calculated cells are not counted as
' data.
Imports Cydalio.Olap.Data

Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Automatic resolves to Right when measures lie on the columns, the slicer or no axis, and to
    ''' Bottom when they lie on the rows. FirstRow and FirstCol are read once at entry, and the
    ''' loops keep using those values after columns or rows are inserted in front of them.
    ''' </summary>
    Private Sub OnShowOccurences(ByVal MyMode As PivotShowMode)
        Dim nMeasures, FirstCol, FirstRow As Integer
        ' cpt is the running count of filled cells. j counts the measures placed so far in the
        ' Left and Top branches, which insert one column or row per measure.
        Dim ColIndex, RowIndex, x, cpt, j As Integer
        Dim M, M2 As PivotMeasure
        Dim C As Column
        Dim xr As Row
        ' CalcCol describes the row or column being added. CalcCol2 is used only to inspect
        ' calculated columns that already exist, in the row-axis Left and Right branches.
        Dim CalcCol, CalcCol2 As CalculatedRowCol
        Dim dRange As PivotRange
        Dim oRanges As PivotRanges
        Dim ctotStyle, rtotStyle As CellStyle
        Dim oVal As Object

        nMeasures = Me.MeasureCount
        ' With no measures there is nothing to count, so the grid is left as it is.
        If nMeasures <= 0 Then
            Return
        End If

        FirstRow = Me.FirstDataRow
        FirstCol = Me.FirstDataCol

        ' None and Slicer share the Columns branch, so measures that are on no axis are handled as
        ' if they were laid out across the columns.
        Select Case Me.MeasureAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Slicer, PivotAxisIndex.Columns
                ' Each valid measure with a nonzero Value gets its own column at the right end.
                ' That column counts, in every data row, how many of that measure's cells hold a
                ' value.
                If MyMode = PivotShowMode.Automatic OrElse MyMode = PivotShowMode.Right Then
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedRight)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.MeasureHeader)

                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            ' A measure whose Value is 0 gets no occurrence column. The Top and
                            ' Bottom branches below do not make this check.
                            If M.Value = 0 Then

                            Else
                                ' Cols.Add appends at the end, so no existing column index or
                                ' range moves and no range shifting is needed.
                                C = Me.Cols.Add()
                                CalcCol = New CalculatedRowCol(C.Index, PivotShowMode.Right)

                                ' Every column-header row gets the same caption. For example, a
                                ' measure captioned Sales shows "Sales (Occurences)" in each
                                ' header row of its column.
                                For RowIndex = Me.FirstColHeaderRow To FirstRow - 1
                                    Me.SetCell(RowIndex, C.Index, M.Caption & " (Occurences)")
                                    Me.SetCellStyle(RowIndex, C.Index, rtotStyle)
                                Next

                                ' A merged range is built only for two or more header rows. With
                                ' FirstColHeaderRow 0 and FirstRow 2, the range covers rows 0 to 1
                                ' of the new column; with FirstRow 1 there is one header row and
                                ' no range.
                                If FirstRow - Me.FirstColHeaderRow > 1 Then
                                    dRange = New PivotRange(Me.FirstColHeaderRow, FirstRow - 1, C.Index, C.Index)
                                    dRange.Caption = M.Caption & " (Occurences)"
                                    Me.RowRanges.Add(dRange)

                                    CalcCol.AddRange(dRange)
                                End If

                                ' The UserData tag must be set before the count loop. It makes
                                ' this loop, and the loops for later measures, skip the column
                                ' instead of scanning its counts as data.
                                Me.Cols(CalcCol.Index).UserData = CalcCol
                                Me.CalculatedRowCols.Add(CalcCol)

                                cpt = 0
                                ' Rows that carry UserData are calculated rows. They get only the
                                ' calculated style and are given no count.
                                For RowIndex = FirstRow To Me.Rows.Count - 1
                                    If Not (Me.Rows(RowIndex).UserData Is Nothing) Then
                                        Me.SetCellStyle(RowIndex, C.Index, ctotStyle)
                                    Else
                                        cpt = 0
                                        ' Scans every untagged column from the data start. A cell
                                        ' counts only when its measure name equals M.Name and its
                                        ' value is not Nothing. For example, a row where Sales
                                        ' sits in columns 3, 4 and 5 and column 5 holds Nothing
                                        ' gives cpt 2.
                                        For ColIndex = FirstCol To Me.Cols.Count - 1
                                            If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                            Else
                                                ' The grid's default indexer yields the measure
                                                ' behind the cell; when that is Nothing the cell is
                                                ' ignored.
                                                M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                                If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                    oVal = Me.GetCell(RowIndex, ColIndex)
                                                    If Not (oVal Is Nothing) Then
                                                        cpt += 1
                                                    End If
                                                End If
                                            End If
                                        Next

                                        ' The raw count is overwritten at once by its text form.
                                        ' FormatNumber uses 0 decimals, a leading digit, no
                                        ' parentheses and grouped digits, so 1234 shows as "1,234"
                                        ' under a culture that groups with commas.
                                        Me.SetCell(RowIndex, C.Index, cpt)
                                        If cpt <> 0 Then
                                            Me.SetCell(RowIndex, C.Index, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetCell(RowIndex, C.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        End If

                                        ' The style is applied only after the value is set, so
                                        ' tagged and untagged rows both end up styled.
                                        Me.SetCellStyle(RowIndex, C.Index, ctotStyle)
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Left Then
                    ' j starts at -1 so that the first measure's column is inserted exactly at
                    ' FirstCol.
                    j = -1
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedLeft)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.MeasureHeader)

                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            If M.Value = 0 Then

                            Else
                                j += 1
                                ' Each measure's column goes at FirstCol + j. With FirstCol 2 and
                                ' two measures, the columns land at 2 and 3 in measure order, and
                                ' the data columns shift right by one per measure.
                                C = Me.Cols.Insert(FirstCol + j)
                                ' The index is given explicitly as FirstCol + j, which is the
                                ' position just inserted and equals C.Index.
                                CalcCol = New CalculatedRowCol(FirstCol + j, PivotShowMode.Left)

                                For RowIndex = Me.FirstColHeaderRow To FirstRow - 1
                                    Me.SetCell(RowIndex, C.Index, M.Caption & " (Occurences)")
                                    Me.SetCellStyle(RowIndex, C.Index, rtotStyle)
                                Next

                                If FirstRow - Me.FirstColHeaderRow > 1 Then
                                    ' An insert moves every later column one place right. The
                                    ' ranges that RowRanges returns for the new column's index
                                    ' therefore get Left and Right raised by one to stay over
                                    ' their cells. The Count check skips the lookup when no ranges
                                    ' exist.
                                    If Me.RowRanges.Count > 0 Then
                                        oRanges = Me.RowRanges(C.Index)
                                        If oRanges.Count > 0 Then
                                            For Each dr As PivotRange In oRanges
                                                dr.Left += 1
                                                dr.Right += 1
                                            Next
                                        End If
                                    End If

                                    ' The new range is added only after the shift, so it is not
                                    ' moved along with the older ones.
                                    dRange = New PivotRange(Me.FirstColHeaderRow, FirstRow - 1, C.Index, C.Index)
                                    dRange.Caption = M.Caption & " (Occurences)"
                                    Me.RowRanges.Add(dRange)

                                    CalcCol.AddRange(dRange)
                                End If

                                Me.Cols(CalcCol.Index).UserData = CalcCol
                                Me.CalculatedRowCols.Add(CalcCol)

                                cpt = 0
                                For RowIndex = FirstRow To Me.Rows.Count - 1
                                    If Not (Me.Rows(RowIndex).UserData Is Nothing) Then
                                        Me.SetCellStyle(RowIndex, C.Index, ctotStyle)
                                    Else
                                        cpt = 0
                                        ' Starting at FirstCol also reaches the occurrence columns
                                        ' inserted for earlier measures, but their tags make the
                                        ' loop skip them.
                                        For ColIndex = FirstCol To Me.Cols.Count - 1
                                            If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                            Else
                                                M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                                If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                    oVal = Me.GetCell(RowIndex, ColIndex)
                                                    If Not (oVal Is Nothing) Then
                                                        cpt += 1
                                                    End If
                                                End If
                                            End If
                                        Next

                                        Me.SetCell(RowIndex, C.Index, cpt)
                                        If cpt <> 0 Then
                                            Me.SetCell(RowIndex, C.Index, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetCell(RowIndex, C.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        End If

                                        Me.SetCellStyle(RowIndex, C.Index, ctotStyle)
                                    End If
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Top Then
                    ' In Top mode a single row, shared by all measures, is inserted at FirstRow
                    ' just under the column headers. Each data column gets the count of filled
                    ' cells for its own measure.
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedTop)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    xr = Me.Rows.Insert(FirstRow)
                    CalcCol = New CalculatedRowCol(xr.Index, PivotShowMode.Top)

                    ' The caption "Occurences" goes into every row-header column of the new row.
                    For ColIndex = Me.FirstRowHeaderCol To FirstCol - 1
                        Me.SetCell(xr.Index, ColIndex, "Occurences")
                        Me.SetCellStyle(xr.Index, ColIndex, rtotStyle)
                    Next

                    If FirstCol - Me.FirstRowHeaderCol > 1 Then
                        ' Inserting the row moves all later rows down. The ranges that ColRanges
                        ' returns for the new row's index therefore get Top and Bottom raised by
                        ' one before the row's own range is added.
                        If Me.ColRanges.Count > 0 Then
                            oRanges = Me.ColRanges(xr.Index)
                            If oRanges.Count > 0 Then
                                For Each dr As PivotRange In oRanges
                                    dr.Top += 1
                                    dr.Bottom += 1
                                Next
                            End If
                        End If

                        ' The range spans the row-header columns of the new row. For example, with
                        ' FirstRowHeaderCol 0 and FirstCol 3 it covers columns 0 to 2.
                        dRange = New PivotRange(xr.Index, xr.Index, Me.FirstRowHeaderCol, FirstCol - 1)
                        dRange.Caption = "Occurences"
                        Me.ColRanges.Add(dRange)

                        CalcCol.AddRange(dRange)
                    End If

                    Me.Rows(CalcCol.Index).UserData = CalcCol
                    Me.CalculatedRowCols.Add(CalcCol)

                    ' The whole data part of the row is styled first, tagged columns included,
                    ' because the count loop below writes only values.
                    For ColIndex = FirstCol To Me.Cols.Count - 1
                        Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                    Next

                    cpt = 0
                    ' Every valid measure scans every untagged column, with no Value check here.
                    ' Each column is therefore visited once per measure, and only a measure whose
                    ' name matches that column's cells produces a nonzero count.
                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            For ColIndex = FirstCol To Me.Cols.Count - 1
                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                Else
                                    cpt = 0
                                    ' Walks the data rows and skips tagged rows, including the
                                    ' occurrence row just inserted.
                                    For RowIndex = FirstRow To Me.Rows.Count - 1
                                        If Not (Me.Rows(RowIndex).UserData Is Nothing) Then

                                        Else
                                            M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                            If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                oVal = Me.GetCell(RowIndex, ColIndex)
                                                If Not (oVal Is Nothing) Then
                                                    cpt += 1
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A column already counted for an earlier measure keeps its
                                    ' count; only a column no measure has filled gets 0.
                                    If cpt <> 0 Then
                                        ' Example with measures Sales then Cost: a Cost column
                                        ' with 3 filled cells is first given "0" on the Sales
                                        ' pass, then "3" on the Cost pass. The Sales column keeps
                                        ' its count through the Cost pass.
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                    ElseIf Me.GetCell(xr.Index, ColIndex) Is Nothing Then
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Bottom Then
                    ' Bottom mode appends the shared row at the end, so no existing range moves
                    ' and no shift is made.
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedBottom)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    xr = Me.Rows.Add()
                    CalcCol = New CalculatedRowCol(xr.Index, PivotShowMode.Bottom)

                    ' The caption is written into each row-header column of the appended row.
                    For ColIndex = Me.FirstRowHeaderCol To FirstCol - 1
                        Me.SetCell(xr.Index, ColIndex, "Occurences")
                        Me.SetCellStyle(xr.Index, ColIndex, rtotStyle)
                    Next

                    If FirstCol - Me.FirstRowHeaderCol > 1 Then
                        ' The range spans the header columns of the new row only, and it is also
                        ' recorded on CalcCol.
                        dRange = New PivotRange(xr.Index, xr.Index, Me.FirstRowHeaderCol, FirstCol - 1)
                        dRange.Caption = "Occurences"
                        Me.ColRanges.Add(dRange)

                        CalcCol.AddRange(dRange)
                    End If

                    ' The row is tagged so that the count loop below skips it and does not read
                    ' its own cells as data.
                    Me.Rows(CalcCol.Index).UserData = CalcCol
                    Me.CalculatedRowCols.Add(CalcCol)

                    ' The data cells of the row are styled once, up front, since the loops that
                    ' follow only fill values.
                    For ColIndex = FirstCol To Me.Cols.Count - 1
                        Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                    Next

                    cpt = 0
                    ' The same per-measure scan as in Top mode applies. A later measure replaces a
                    ' zero only with a nonzero count, and never clears a count already written.
                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            For ColIndex = FirstCol To Me.Cols.Count - 1
                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                Else
                                    cpt = 0
                                    For RowIndex = FirstRow To Me.Rows.Count - 1
                                        If Not (Me.Rows(RowIndex).UserData Is Nothing) Then

                                        Else
                                            M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                            If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                oVal = Me.GetCell(RowIndex, ColIndex)
                                                If Not (oVal Is Nothing) Then
                                                    cpt += 1
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A column already counted for an earlier measure keeps its
                                    ' count; only a column no measure has filled gets 0.
                                    If cpt <> 0 Then
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                    ElseIf Me.GetCell(xr.Index, ColIndex) Is Nothing Then
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

            ' With measures on the rows, Top and Bottom add one row per measure, and each such row
            ' counts down every data column. Left and Right add a single column that counts across
            ' every data row.
            Case PivotAxisIndex.Rows
                ' Each valid measure, with no Value check here, gets its own row appended at the
                ' bottom.
                If MyMode = PivotShowMode.Automatic OrElse MyMode = PivotShowMode.Bottom Then
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedBottom)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            xr = Me.Rows.Add()
                            CalcCol = New CalculatedRowCol(xr.Index, PivotShowMode.Bottom)

                            For ColIndex = Me.FirstRowHeaderCol To FirstCol - 1
                                ' Each row-header column of the row gets the measure caption. For
                                ' example, Cost shows as "Cost (Occurences)".
                                Me.SetCell(xr.Index, ColIndex, M.Caption & " (Occurences)")
                                Me.SetCellStyle(xr.Index, ColIndex, rtotStyle)
                            Next

                            If FirstCol - Me.FirstRowHeaderCol > 1 Then
                                ' A merged range is built only when there are at least two
                                ' row-header columns, i.e. when FirstCol - FirstRowHeaderCol is 2
                                ' or more.
                                dRange = New PivotRange(xr.Index, xr.Index, Me.FirstRowHeaderCol, FirstCol - 1)
                                dRange.Caption = M.Caption & " (Occurences)"
                                Me.ColRanges.Add(dRange)

                                CalcCol.AddRange(dRange)
                            End If

                            ' Tagging the row keeps it, and the rows of later measures, out of
                            ' every count.
                            Me.Rows(CalcCol.Index).UserData = CalcCol
                            Me.CalculatedRowCols.Add(CalcCol)

                            cpt = 0
                            For ColIndex = FirstCol To Me.Cols.Count - 1
                                ' Tagged columns are calculated columns; they receive only the
                                ' style. Every other column gets a count of its filled cells for
                                ' measure M.
                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then
                                    Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                                Else
                                    cpt = 0
                                    ' Rows added for earlier measures and the new row lie inside
                                    ' this range, but their tags make the loop skip them.
                                    For RowIndex = FirstRow To Me.Rows.Count - 1
                                        If Not (Me.Rows(RowIndex).UserData Is Nothing) Then

                                        Else
                                            M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                            If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                oVal = Me.GetCell(RowIndex, ColIndex)
                                                If Not (oVal Is Nothing) Then
                                                    cpt += 1
                                                End If
                                            End If
                                        End If
                                    Next

                                    If cpt <> 0 Then
                                        ' Both branches write a text value, so each untagged
                                        ' column in the row gets "0" or its formatted count.
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                    Else
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                    End If

                                    Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Top Then
                    ' j starts at -1, so the rows land at FirstRow, FirstRow + 1 and so on, in
                    ' measure order, directly under the headers.
                    j = -1
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedTop)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    For Each M In Me.DataMeasures
                        If Not M.IsValid Then

                        Else
                            j += 1
                            ' Each insert pushes the data rows and any later occurrence rows down
                            ' by one.
                            xr = Me.Rows.Insert(FirstRow + j)
                            CalcCol = New CalculatedRowCol(xr.Index, PivotShowMode.Top)

                            For ColIndex = Me.FirstRowHeaderCol To FirstCol - 1
                                Me.SetCell(xr.Index, ColIndex, M.Caption & " (Occurences)")
                                Me.SetCellStyle(xr.Index, ColIndex, rtotStyle)
                            Next

                            If FirstCol - Me.FirstRowHeaderCol > 1 Then
                                ' The ranges at the new row's index move down one row to follow
                                ' their cells. The new row's own range is added after this, so it
                                ' is not shifted.
                                If Me.ColRanges.Count > 0 Then
                                    oRanges = Me.ColRanges(xr.Index)
                                    If oRanges.Count > 0 Then
                                        For Each dr As PivotRange In oRanges
                                            dr.Top += 1
                                            dr.Bottom += 1
                                        Next
                                    End If
                                End If

                                dRange = New PivotRange(xr.Index, xr.Index, Me.FirstRowHeaderCol, FirstCol - 1)
                                dRange.Caption = M.Caption & " (Occurences)"
                                Me.ColRanges.Add(dRange)

                                CalcCol.AddRange(dRange)
                            End If

                            ' The tag has to be in place before the count loop, or the new row's
                            ' empty cells would be scanned with the data.
                            Me.Rows(CalcCol.Index).UserData = CalcCol
                            Me.CalculatedRowCols.Add(CalcCol)

                            cpt = 0
                            ' The count loop is the same as in Bottom mode, run for the row just
                            ' inserted.
                            For ColIndex = FirstCol To Me.Cols.Count - 1
                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then
                                    Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                                Else
                                    cpt = 0
                                    For RowIndex = FirstRow To Me.Rows.Count - 1
                                        If Not (Me.Rows(RowIndex).UserData Is Nothing) Then

                                        Else
                                            M2 = CType(Me(RowIndex, ColIndex), PivotMeasure)
                                            If Not (M2 Is Nothing) AndAlso String.Equals(M.Name, M2.Name) Then
                                                oVal = Me.GetCell(RowIndex, ColIndex)
                                                If Not (oVal Is Nothing) Then
                                                    cpt += 1
                                                End If
                                            End If
                                        End If
                                    Next

                                    If cpt <> 0 Then
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                    Else
                                        Me.SetCell(xr.Index, ColIndex, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                    End If

                                    Me.SetCellStyle(xr.Index, ColIndex, ctotStyle)
                                End If
                            Next
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Left Then
                    ' Left mode inserts one column at FirstCol, shared by all measures, which
                    ' pushes the data columns one place right.
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedLeft)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    C = Me.Cols.Insert(FirstCol)
                    CalcCol = New CalculatedRowCol(C.Index, PivotShowMode.Left)

                    For RowIndex = Me.FirstColHeaderRow To FirstRow - 1
                        ' The plain caption "Occurences" goes into each column-header row, since
                        ' the column is not tied to one measure.
                        Me.SetCell(RowIndex, C.Index, "Occurences")
                        Me.SetCellStyle(RowIndex, C.Index, rtotStyle)
                    Next

                    If FirstRow - Me.FirstColHeaderRow > 1 Then
                        ' The ranges at the new column's index get Left and Right raised by one to
                        ' follow the columns pushed right.
                        If Me.RowRanges.Count > 0 Then
                            oRanges = Me.RowRanges(C.Index)
                            If oRanges.Count > 0 Then
                                For Each dr As PivotRange In oRanges
                                    dr.Left += 1
                                    dr.Right += 1
                                Next
                            End If
                        End If

                        dRange = New PivotRange(Me.FirstColHeaderRow, FirstRow - 1, C.Index, C.Index)
                        dRange.Caption = "Occurences"
                        Me.RowRanges.Add(dRange)

                        CalcCol.AddRange(dRange)
                    End If

                    Me.Cols(CalcCol.Index).UserData = CalcCol
                    Me.CalculatedRowCols.Add(CalcCol)

                    cpt = 0
                    For x = C.Index To Me.Cols.Count - 1
                        ' GetType Is compares exact types, so only UserData whose type is exactly
                        ' CalculatedRowCol passes, not a subclass. The scan starts at the new
                        ' column, which itself qualifies as a Left column.
                        If Not (Me.Cols(x).UserData Is Nothing) AndAlso Me.Cols(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            CalcCol2 = CType(Me.Cols(x).UserData, CalculatedRowCol)
                            If CalcCol2.PivotShowMode = PivotShowMode.Left Then
                                ' Only untagged data rows are counted. Tagged rows still reach the
                                ' styling step below.
                                For RowIndex = FirstRow To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        M2 = CType(Me(RowIndex, x), PivotMeasure)
                                        ' A count is written only when the measure at this row in
                                        ' column x is not Nothing and has a nonzero Value.
                                        If Not (M2 Is Nothing) AndAlso M2.Value <> 0 Then
                                            cpt = 0
                                            ' No measure name is compared here. Every non-Nothing
                                            ' cell in the untagged columns from C.Index to the
                                            ' right end counts; for example, values in 4 of 6 data
                                            ' columns give "4".
                                            For ColIndex = C.Index To Me.Cols.Count - 1
                                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                                Else
                                                    oVal = Me.GetCell(RowIndex, ColIndex)
                                                    If Not (oVal Is Nothing) Then
                                                        cpt += 1
                                                    End If
                                                End If
                                            Next

                                            If cpt <> 0 Then
                                                ' The count always goes into the new column C.Index,
                                                ' not into column x. Each qualifying Left column
                                                ' therefore rewrites the same cell with the same
                                                ' count, because the scanned cells do not change
                                                ' during the loop.
                                                Me.SetCell(RowIndex, C.Index, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                            Else
                                                Me.SetCell(RowIndex, C.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If

                                    ' Styling applies to column x for every row from FirstRow,
                                    ' tagged rows included, so every existing Left calculated
                                    ' column is restyled, not just the new one.
                                    Me.SetCellStyle(RowIndex, x, ctotStyle)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Right Then
                    ' Right mode appends one column, shared by all measures, at the end, so no
                    ' existing range needs shifting.
                    ctotStyle = Me.GetPivotTableStyle(PivotTableStyles.CalculatedRight)
                    rtotStyle = Me.GetPivotTableStyle(PivotTableStyles.Header)

                    C = Me.Cols.Add()
                    CalcCol = New CalculatedRowCol(C.Index, PivotShowMode.Right)

                    For RowIndex = Me.FirstColHeaderRow To FirstRow - 1
                        ' The plain caption "Occurences" goes into each column-header row of the
                        ' appended column.
                        Me.SetCell(RowIndex, C.Index, "Occurences")
                        Me.SetCellStyle(RowIndex, C.Index, rtotStyle)
                    Next

                    If FirstRow - Me.FirstColHeaderRow > 1 Then
                        ' A merged header range is built only when there are at least two header
                        ' rows, as in the other branches.
                        dRange = New PivotRange(Me.FirstColHeaderRow, FirstRow - 1, C.Index, C.Index)
                        dRange.Caption = "Occurences"
                        Me.RowRanges.Add(dRange)

                        CalcCol.AddRange(dRange)
                    End If

                    ' The tag keeps the new column out of the counts, which stop just before it in
                    ' any case.
                    Me.Cols(CalcCol.Index).UserData = CalcCol
                    Me.CalculatedRowCols.Add(CalcCol)

                    cpt = 0
                    ' The scan starts at FirstCol for columns whose UserData is exactly a
                    ' CalculatedRowCol in Right mode. The appended column is among them.
                    For x = FirstCol To Me.Cols.Count - 1
                        If Not (Me.Cols(x).UserData Is Nothing) AndAlso Me.Cols(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            CalcCol2 = CType(Me.Cols(x).UserData, CalculatedRowCol)
                            If CalcCol2.PivotShowMode = PivotShowMode.Right Then
                                For RowIndex = FirstRow To Me.Rows.Count - 1
                                    If Me.Rows(RowIndex).UserData Is Nothing Then
                                        M2 = CType(Me(RowIndex, x), PivotMeasure)
                                        ' Here the measure at column x only has to be non-Nothing;
                                        ' its Value is not checked, unlike in Left mode.
                                        If Not (M2 Is Nothing) Then
                                            cpt = 0
                                            ' Counts the filled cells in the untagged columns from
                                            ' FirstCol up to just before the new column, with no
                                            ' measure-name filter.
                                            For ColIndex = FirstCol To C.Index - 1
                                                If Not (Me.Cols(ColIndex).UserData Is Nothing) Then

                                                Else
                                                    oVal = Me.GetCell(RowIndex, ColIndex)
                                                    If Not (oVal Is Nothing) Then
                                                        cpt += 1
                                                    End If
                                                End If
                                            Next

                                            If cpt <> 0 Then
                                                ' The count is written into the new column for this
                                                ' row, and each qualifying Right column rewrites the
                                                ' same value.
                                                Me.SetCell(RowIndex, C.Index, FormatNumber(cpt, 0, TriState.True, TriState.False, TriState.True))
                                            Else
                                                Me.SetCell(RowIndex, C.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If

                                    ' Each Right-mode calculated column gets the calculated style
                                    ' in every row from FirstRow, whether or not a count was
                                    ' written.
                                    Me.SetCellStyle(RowIndex, x, ctotStyle)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub

End Class
