' Adds calculated total rows or columns to the pivot grid, choosing their layout from the measures
' axis and the requested show mode. Each added row or column gets a CalculatedRowCol that is
' stored both in its UserData and in Calculated. The summing loops skip any row or column whose
' UserData is set, so totals are never summed into other totals. When the header area spans
' several rows or columns, a named PivotRange caption is registered in ColumnTitles or RowTitles,
' and titles in the path of an inserted line are first shifted by one. Sums are built as Double
' and written back as formatted text.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMode picks where totals go. Auto takes the Right path when measures lie on columns, filter
    ''' or slicer, and the Bottom path when they lie on rows. A mode that matches no branch adds
    ''' nothing. With measures on columns, Left and Right add one column per measure and Top and
    ''' Bottom add a single row. With measures on rows, Top and Bottom add one row per measure and
    ''' Left and Right add a single column.
    ''' </summary>
    Private Sub OnShowSums(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        'sums
        Dim firstRow, firstCol As Integer
        Dim x, y, z, n As Integer
        Dim d As Double
        Dim value As Object
        Dim fr, fc As CellStyle
        Dim tr As C1.Win.C1FlexGrid.Row
        Dim tc As C1.Win.C1FlexGrid.Column
        ' trc describes the row or column being added. tcc is the marker read back from an
        ' existing row or column during the scans.
        Dim trc, tcc As CalculatedRowCol
        Dim measure, mea As Cydalio.Olap.Data.PivotMeasure
        Dim myt As Cydalio.Olap.Data.PivotRange
        ' nest holds the title ranges that must move after a row or column is inserted.
        Dim nest As Cydalio.Olap.Data.PivotRanges

        ' With no values in the pivot there is nothing to total, so the grid is left unchanged.
        If Me.ValueCount <= 0 Then Exit Sub

        ' Both bounds are read once and are not updated after inserts. Loops that start at
        ' firstRow or firstCol therefore also reach inserted totals, and they rely on the UserData
        ' check to skip them.
        firstRow = Me.FirstDataRow
        firstCol = Me.FirstDataCol

        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.Filter, PivotAxisIndex.Slicer, PivotAxisIndex.Columns
                ' Auto takes the same path as Right in this axis case.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.Right Then
                    'one total column per measure at the end
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumRight)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsColHead)
                    ' Measures without ShowTotal, or with a Factor of 0, get no total column.
                    For Each measure In Me.Measures
                        If Not measure.ShowTotal Then Continue For
                        If measure.Factor = 0 Then Continue For
                        ' Cols.Add appends after every existing column, so each later measure's
                        ' total lands to the right of the previous one, keeping measure order at
                        ' the right edge.
                        tc = Me.Cols.Add()
                        trc = New CalculatedRowCol(tc.Index, PivotShowMode.Right)
                        ' Every header row of the new column carries the same label; a measure
                        ' named Sales gives "Sales (Sum)" in each header row.
                        For x = Me.FirstHeaderRow To firstRow - 1
                            Me.SetData(x, tc.Index, measure.Name & " (Sum)")
                            Me.SetCellStyle(x, tc.Index, fr)
                        Next
                        ' A caption range is built only when the header area is taller than one
                        ' row. For example, FirstHeaderRow 0 and firstRow 2 give a range over rows
                        ' 0..1 in the new column. With a single header row, only the cell label is
                        ' set and trc.Range stays unset.
                        If firstRow - Me.FirstHeaderRow > 1 Then
                            'put the name in the caption
                            myt = New PivotRange(Me.FirstHeaderRow, firstRow - 1, tc.Index, tc.Index)
                            myt.Name = measure.Name & " (Sum)"
                            Me.ColumnTitles.Add(myt)
                            trc.Range = myt
                        End If
                        ' UserData must be set before the summing loop below, because that loop
                        ' skips every column with UserData. Without it, earlier total columns,
                        ' which hold formatted text, would be read as data.
                        Me.Cols(trc.Index).UserData = trc
                        Me.Calculated.Add(trc)

                        ' Rows that already carry UserData are calculated rows; they receive only
                        ' the total style and no sum.
                        For x = firstRow To Me.Rows.Count - 1
                            If Me.Rows(x).UserData IsNot Nothing Then
                                Me.SetCellStyle(x, tc.Index, fc)
                                Continue For
                            End If
                            ' d adds up, across all plain columns of row x, only the cells whose
                            ' measure UniqueName equals this measure's. For example, if columns 3
                            ' and 5 hold Sales values 10 and 2.5 and column 4 holds another
                            ' measure, d becomes 12.5.
                            d = 0
                            For y = firstCol To Me.Cols.Count - 1
                                If Me.Cols(y).UserData Is Nothing Then
                                    mea = Me.GetMeasure(x, y)
                                    If mea IsNot Nothing AndAlso String.Equals(measure.UniqueName, mea.UniqueName) Then
                                        value = Me.GetData(x, y)
                                        ' Empty cells are skipped, and skipping zeros leaves the
                                        ' sum unchanged. A value that CDbl cannot convert raises
                                        ' an exception that leaves the method.
                                        If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                            d += CDbl(value)
                                        End If
                                    End If
                                End If
                            Next
                            ' The total is stored as text. The measure's FormatString wins, then
                            ' DefaultFormat; otherwise FormatNumber gives two decimals with a
                            ' leading zero, digit grouping and a minus sign rather than
                            ' parentheses, so 1234.5 becomes "1,234.50" under a comma-grouping
                            ' culture.
                            If Not String.IsNullOrEmpty(measure.FormatString) Then
                                Me.SetData(x, tc.Index, Format(d, measure.FormatString))
                            ElseIf Not String.IsNullOrEmpty(measure.DefaultFormat) Then
                                Me.SetData(x, tc.Index, Format(d, measure.DefaultFormat))
                            Else
                                Me.SetData(x, tc.Index, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                            End If
                            Me.SetCellStyle(x, tc.Index, fc)
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.Left Then
                    'one total column per measure at the start
                    n = -1
                    ' n counts the total columns inserted so far. It starts at -1 so the first
                    ' column lands exactly at firstCol and each next one at firstCol+n, keeping
                    ' measure order from left to right.
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumLeft)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsColHead)
                    For Each measure In Me.Measures
                        If Not measure.ShowTotal Then Continue For
                        If measure.Factor = 0 Then Continue For
                        n += 1
                        ' The insert shifts every data column one place right. firstCol is not
                        ' moved, so it now points at the first total column.
                        tc = Me.Cols.Insert(firstCol + n)
                        ' The position recorded here, firstCol+n, equals tc.Index right after the
                        ' insert.
                        trc = New CalculatedRowCol(firstCol + n, PivotShowMode.Left)
                        For x = Me.FirstHeaderRow To firstRow - 1
                            Me.SetData(x, tc.Index, measure.Name & " (Sum)")
                            Me.SetCellStyle(x, tc.Index, fr)
                        Next
                        ' The new caption is added only after the existing ColumnTitles ranges
                        ' that ItemsInCol reports for the new column's index are moved one column
                        ' right, in step with the data columns the insert pushed aside. Because
                        ' the caption is added last, it is not shifted itself.
                        If firstRow - Me.FirstHeaderRow > 1 Then
                            If Me.ColumnTitles.Count > 0 Then
                                nest = Me.ColumnTitles.ItemsInCol(tc.Index)
                                If nest.Count > 0 Then
                                    For Each nestitem As PivotRange In nest
                                        nestitem.FirstCol += 1
                                        nestitem.LastCol += 1
                                    Next nestitem
                                End If
                            End If

                            'put the name in the caption
                            myt = New PivotRange(Me.FirstHeaderRow, firstRow - 1, tc.Index, tc.Index)
                            myt.Name = measure.Name & " (Sum)"
                            Me.ColumnTitles.Add(myt)
                            trc.Range = myt
                        End If
                        Me.Cols(trc.Index).UserData = trc
                        Me.Calculated.Add(trc)

                        ' This is the same per-measure row sum as in the Right branch. The loop
                        ' from firstCol passes over the inserted total columns, which the UserData
                        ' check excludes.
                        For x = firstRow To Me.Rows.Count - 1
                            If Me.Rows(x).UserData IsNot Nothing Then
                                Me.SetCellStyle(x, tc.Index, fc)
                            Else
                                d = 0
                                For y = firstCol To Me.Cols.Count - 1
                                    If Me.Cols(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(x, y)
                                        If mea IsNot Nothing AndAlso String.Equals(measure.UniqueName, mea.UniqueName) Then
                                            value = Me.GetData(x, y)
                                            If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                d += CDbl(value)
                                            End If
                                        End If
                                    End If
                                Next
                                If Not String.IsNullOrEmpty(measure.FormatString) Then
                                    Me.SetData(x, tc.Index, Format(d, measure.FormatString))
                                ElseIf Not String.IsNullOrEmpty(measure.DefaultFormat) Then
                                    Me.SetData(x, tc.Index, Format(d, measure.DefaultFormat))
                                Else
                                    Me.SetData(x, tc.Index, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                End If
                                Me.SetCellStyle(x, tc.Index, fc)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.Top Then
                    'a single sum row at the top
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumTop)
                    ' fr styles the header cells of the new row and fc, set just above, its value
                    ' cells.
                    fr = Me.GetCellStyle(PivotTableStyles.ptsRowHead)
                    ' Inserting at firstRow pushes all data rows down by one, and tr.Index equals
                    ' firstRow afterwards.
                    tr = Me.Rows.Insert(firstRow)
                    trc = New CalculatedRowCol(tr.Index, PivotShowMode.Top)
                    For x = Me.FirstHeaderCol To firstCol - 1
                        Me.SetData(tr.Index, x, "SUM")
                        Me.SetCellStyle(tr.Index, x, fr)
                    Next
                    ' With more than one header column, the RowTitles ranges that ItemsInRow
                    ' reports for the new row's index move down one row to follow the shifted
                    ' data. A "SUM" range spanning the header columns of the new row is then
                    ' added.
                    If firstCol - Me.FirstHeaderCol > 1 Then
                        If Me.RowTitles.Count > 0 Then
                            nest = Me.RowTitles.ItemsInRow(tr.Index)
                            If nest.Count > 0 Then
                                For Each nestitem As PivotRange In nest
                                    nestitem.FirstRow += 1
                                    nestitem.LastRow += 1
                                Next nestitem
                            End If
                        End If
                        myt = New PivotRange(tr.Index, tr.Index, Me.FirstHeaderCol, firstCol - 1)
                        myt.Name = "SUM"
                        Me.RowTitles.Add(myt)
                        trc.Range = myt
                    End If
                    ' Marking the row before summing keeps it out of the column sums below.
                    Me.Rows(trc.Index).UserData = trc
                    Me.Calculated.Add(trc)

                    ' The scan visits rows from the new row downward and acts only on those whose
                    ' UserData is exactly CalculatedRowCol with ShowMode Top; GetType Is excludes
                    ' derived types. Each match writes sums into row tr, while the style goes to
                    ' row x.
                    For x = tr.Index To Me.Rows.Count - 1
                        If Me.Rows(x).UserData IsNot Nothing AndAlso Me.Rows(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            tcc = CType(Me.Rows(x).UserData, CalculatedRowCol)
                            If tcc.ShowMode = PivotShowMode.Top Then
                                For y = firstCol To Me.Cols.Count - 1
                                    ' Only plain columns get a sum. Calculated columns, and
                                    ' columns where GetMeasure finds no measure, are only styled.
                                    If Me.Cols(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(x, y)
                                        If mea IsNot Nothing Then
                                            d = 0
                                            ' Each column sum covers every plain row from the SUM
                                            ' row to the last row; plain values 4, 6 and an empty
                                            ' cell give 10.
                                            For z = tr.Index To Me.Rows.Count - 1
                                                If Me.Rows(z).UserData Is Nothing Then
                                                    value = Me.GetData(z, y)
                                                    If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                        d += CDbl(value)
                                                    End If
                                                End If
                                            Next
                                            ' Formatting follows the measure found at this cell,
                                            ' with the same fallback order as the per-measure
                                            ' totals.
                                            If Not String.IsNullOrEmpty(mea.FormatString) Then
                                                Me.SetData(tr.Index, y, Format(d, mea.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(mea.DefaultFormat) Then
                                                Me.SetData(tr.Index, y, Format(d, mea.DefaultFormat))
                                            Else
                                                Me.SetData(tr.Index, y, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    Me.SetCellStyle(x, y, fc)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Bottom Then
                    'a single sum row at the bottom
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumBottom)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsRowHead)
                    ' The SUM row is appended, so unlike the Top branch no title ranges need
                    ' shifting.
                    tr = Me.Rows.Add()
                    trc = New CalculatedRowCol(tr.Index, PivotShowMode.Bottom)
                    For x = Me.FirstHeaderCol To firstCol - 1
                        Me.SetData(tr.Index, x, "SUM")
                        Me.SetCellStyle(tr.Index, x, fr)
                    Next
                    If firstCol - Me.FirstHeaderCol > 1 Then
                        myt = New PivotRange(tr.Index, tr.Index, Me.FirstHeaderCol, firstCol - 1)
                        myt.Name = "SUM"
                        Me.RowTitles.Add(myt)
                        trc.Range = myt
                    End If
                    Me.Rows(trc.Index).UserData = trc
                    Me.Calculated.Add(trc)

                    ' The scan starts at firstRow and acts on rows marked Bottom by an exact
                    ' CalculatedRowCol type. Each match computes column sums into tr, the appended
                    ' row.
                    For x = firstRow To Me.Rows.Count - 1
                        If Me.Rows(x).UserData IsNot Nothing AndAlso Me.Rows(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            tcc = CType(Me.Rows(x).UserData, CalculatedRowCol)
                            If tcc.ShowMode = PivotShowMode.Bottom Then
                                For y = firstCol To Me.Cols.Count - 1
                                    If Me.Cols(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(x, y)
                                        ' Columns whose measure has a Factor of 0 get no sum here
                                        ' but are still styled.
                                        If mea IsNot Nothing AndAlso mea.Factor <> 0 Then
                                            d = 0
                                            ' The range firstRow..tr.Index includes tr, but tr
                                            ' carries UserData and is skipped, as are other
                                            ' calculated rows, so only plain data rows add up.
                                            For z = firstRow To tr.Index
                                                If Me.Rows(z).UserData Is Nothing Then
                                                    value = Me.GetData(z, y)
                                                    If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                        d += CDbl(value)
                                                    End If
                                                End If
                                            Next
                                            If Not String.IsNullOrEmpty(mea.FormatString) Then
                                                Me.SetData(tr.Index, y, Format(d, mea.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(mea.DefaultFormat) Then
                                                Me.SetData(tr.Index, y, Format(d, mea.DefaultFormat))
                                            Else
                                                Me.SetData(tr.Index, y, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    Me.SetCellStyle(x, y, fc)
                                Next
                            End If
                        End If
                    Next
                End If

            ' Measures run down the rows here, so the roles swap: per-measure totals become rows
            ' and the single total becomes a column.
            Case PivotAxisIndex.Rows
                ' Auto maps to Bottom on this axis. Factor is not checked in this case, so every
                ' measure with ShowTotal gets a row.
                If MyMode = PivotShowMode.Auto OrElse MyMode = PivotShowMode.Bottom Then
                    'one total row per measure at the bottom
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumBottom)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsRowHead)
                    For Each measure In Me.Measures
                        If Not measure.ShowTotal Then Continue For
                        ' Each measure's total row is appended below all existing rows, including
                        ' earlier total rows.
                        tr = Me.Rows.Add()
                        trc = New CalculatedRowCol(tr.Index, PivotShowMode.Bottom)
                        For x = Me.FirstHeaderCol To firstCol - 1
                            Me.SetData(tr.Index, x, measure.Name & " (Sum)")
                            Me.SetCellStyle(tr.Index, x, fr)
                        Next
                        If firstCol - Me.FirstHeaderCol > 1 Then
                            'put the name in the caption
                            myt = New PivotRange(tr.Index, tr.Index, Me.FirstHeaderCol, firstCol - 1)
                            myt.Name = measure.Name & " (Sum)"
                            Me.RowTitles.Add(myt)
                            trc.Range = myt
                        End If
                        Me.Rows(trc.Index).UserData = trc
                        Me.Calculated.Add(trc)

                        ' For each plain column, d adds down all plain rows the cells whose
                        ' measure UniqueName matches this measure's; rows holding Cost 7 and 3
                        ' give 10 in that column. Calculated columns are only styled.
                        For x = firstCol To Me.Cols.Count - 1
                            If Me.Cols(x).UserData IsNot Nothing Then
                                Me.SetCellStyle(tr.Index, x, fc)
                                Continue For
                            End If
                            d = 0
                            For y = firstRow To Me.Rows.Count - 1
                                If Me.Rows(y).UserData Is Nothing Then
                                    mea = Me.GetMeasure(y, x)
                                    If mea IsNot Nothing AndAlso String.Equals(measure.UniqueName, mea.UniqueName) Then
                                        value = Me.GetData(y, x)
                                        If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                            d += CDbl(value)
                                        End If
                                    End If
                                End If
                            Next
                            If Not String.IsNullOrEmpty(measure.FormatString) Then
                                Me.SetData(tr.Index, x, Format(d, measure.FormatString))
                            ElseIf Not String.IsNullOrEmpty(measure.DefaultFormat) Then
                                Me.SetData(tr.Index, x, Format(d, measure.DefaultFormat))
                            Else
                                Me.SetData(tr.Index, x, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                            End If
                            Me.SetCellStyle(tr.Index, x, fc)
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.Top Then
                    'one total row per measure at the top
                    n = -1
                    ' n starts at -1 so the first total row is inserted at firstRow and later ones
                    ' directly below it, in measure order, above all data rows.
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumTop)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsRowHead)
                    For Each measure In Me.Measures
                        If Not measure.ShowTotal Then Continue For
                        n += 1
                        ' Each insert pushes the data rows one place down. firstRow stays put and
                        ' so now indexes the first total row.
                        tr = Me.Rows.Insert(firstRow + n)
                        trc = New CalculatedRowCol(tr.Index, PivotShowMode.Top)
                        For x = Me.FirstHeaderCol To firstCol - 1
                            Me.SetData(tr.Index, x, measure.Name & " (Sum)")
                            Me.SetCellStyle(tr.Index, x, fr)
                        Next
                        ' As in the Left branch for columns, the caption ranges that ItemsInRow
                        ' returns for the new row's index move down one row before the new caption
                        ' is added.
                        If firstCol - Me.FirstHeaderCol > 1 Then
                            If Me.RowTitles.Count > 0 Then
                                nest = Me.RowTitles.ItemsInRow(tr.Index)
                                If nest.Count > 0 Then
                                    For Each nestitem As PivotRange In nest
                                        nestitem.FirstRow += 1
                                        nestitem.LastRow += 1
                                    Next nestitem
                                End If
                            End If

                            'put the name in the caption
                            myt = New PivotRange(tr.Index, tr.Index, Me.FirstHeaderCol, firstCol - 1)
                            myt.Name = measure.Name & " (Sum)"
                            Me.RowTitles.Add(myt)
                            trc.Range = myt
                        End If
                        Me.Rows(trc.Index).UserData = trc
                        Me.Calculated.Add(trc)

                        ' The UserData check on rows keeps total rows inserted above the data out
                        ' of these sums.
                        For x = firstCol To Me.Cols.Count - 1
                            If Me.Cols(x).UserData IsNot Nothing Then
                                Me.SetCellStyle(tr.Index, x, fc)
                            Else
                                d = 0
                                For y = firstRow To Me.Rows.Count - 1
                                    If Me.Rows(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(y, x)
                                        If mea IsNot Nothing AndAlso String.Equals(measure.UniqueName, mea.UniqueName) Then
                                            value = Me.GetData(y, x)
                                            If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                d += CDbl(value)
                                            End If
                                        End If
                                    End If
                                Next
                                If Not String.IsNullOrEmpty(measure.FormatString) Then
                                    Me.SetData(tr.Index, x, Format(d, measure.FormatString))
                                ElseIf Not String.IsNullOrEmpty(measure.DefaultFormat) Then
                                    Me.SetData(tr.Index, x, Format(d, measure.DefaultFormat))
                                Else
                                    Me.SetData(tr.Index, x, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                End If
                                Me.SetCellStyle(tr.Index, x, fc)
                            End If
                        Next
                    Next

                ElseIf MyMode = PivotShowMode.Left Then
                    'a single sum column at the start
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumLeft)
                    ' A single "Sum" column is inserted before the first data column. It totals
                    ' each row across plain columns without matching measures.
                    fr = Me.GetCellStyle(PivotTableStyles.ptsColHead)
                    tc = Me.Cols.Insert(firstCol)
                    trc = New CalculatedRowCol(tc.Index, PivotShowMode.Left)
                    For x = Me.FirstHeaderRow To firstRow - 1
                        Me.SetData(x, tc.Index, "Sum")
                        Me.SetCellStyle(x, tc.Index, fr)
                    Next
                    ' With more than one header row, the ColumnTitles ranges found by ItemsInCol
                    ' at the new column move one column right before a "Sum" caption over the
                    ' header rows is added.
                    If firstRow - Me.FirstHeaderRow > 1 Then
                        If Me.ColumnTitles.Count > 0 Then
                            nest = Me.ColumnTitles.ItemsInCol(tc.Index)
                            If nest.Count > 0 Then
                                For Each nestitem As PivotRange In nest
                                    nestitem.FirstCol += 1
                                    nestitem.LastCol += 1
                                Next nestitem
                            End If
                        End If
                        myt = New PivotRange(Me.FirstHeaderRow, firstRow - 1, tc.Index, tc.Index)
                        myt.Name = "Sum"
                        Me.ColumnTitles.Add(myt)
                        trc.Range = myt
                    End If
                    Me.Cols(trc.Index).UserData = trc
                    Me.Calculated.Add(trc)

                    ' Every Left-marked calculated column from the new one rightward is computed
                    ' in place. Cell (y, x) gets the sum of row y over all plain columns from
                    ' tc.Index on; values 5 and 8 give 13.
                    For x = tc.Index To Me.Cols.Count - 1
                        If Me.Cols(x).UserData IsNot Nothing AndAlso Me.Cols(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            tcc = CType(Me.Cols(x).UserData, CalculatedRowCol)
                            If tcc.ShowMode = PivotShowMode.Left Then
                                For y = firstRow To Me.Rows.Count - 1
                                    If Me.Rows(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(y, x)
                                        ' Rows where GetMeasure finds no measure at the sum cell
                                        ' are only styled. Calculated rows are styled but not
                                        ' summed.
                                        If mea IsNot Nothing Then
                                            d = 0
                                            For z = tc.Index To Me.Cols.Count - 1
                                                If Me.Cols(z).UserData Is Nothing Then
                                                    value = Me.GetData(y, z)
                                                    If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                        d += CDbl(value)
                                                    End If
                                                End If
                                            Next
                                            If Not String.IsNullOrEmpty(mea.FormatString) Then
                                                Me.SetData(y, x, Format(d, mea.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(mea.DefaultFormat) Then
                                                Me.SetData(y, x, Format(d, mea.DefaultFormat))
                                            Else
                                                Me.SetData(y, x, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    Me.SetCellStyle(y, x, fc)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.Right Then
                    'a single sum column at the end
                    fc = Me.GetCellStyle(PivotTableStyles.ptsSumRight)
                    fr = Me.GetCellStyle(PivotTableStyles.ptsColHead)
                    ' The column is appended at the right edge, so no caption shifting is needed.
                    tc = Me.Cols.Add()
                    trc = New CalculatedRowCol(tc.Index, PivotShowMode.Right)
                    For x = Me.FirstHeaderRow To firstRow - 1
                        Me.SetData(x, tc.Index, "Sum")
                        Me.SetCellStyle(x, tc.Index, fr)
                    Next
                    If firstRow - Me.FirstHeaderRow > 1 Then
                        myt = New PivotRange(Me.FirstHeaderRow, firstRow - 1, tc.Index, tc.Index)
                        myt.Name = "Sum"
                        Me.ColumnTitles.Add(myt)
                        trc.Range = myt
                    End If
                    Me.Cols(trc.Index).UserData = trc
                    Me.Calculated.Add(trc)

                    ' Only columns marked Right by an exact CalculatedRowCol type are filled, each
                    ' with the row sum computed below.
                    For x = firstCol To Me.Cols.Count - 1
                        If Me.Cols(x).UserData IsNot Nothing AndAlso Me.Cols(x).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            tcc = CType(Me.Cols(x).UserData, CalculatedRowCol)
                            If tcc.ShowMode = PivotShowMode.Right Then
                                For y = firstRow To Me.Rows.Count - 1
                                    If Me.Rows(y).UserData Is Nothing Then
                                        mea = Me.GetMeasure(y, x)
                                        If mea IsNot Nothing Then
                                            d = 0
                                            ' The row sum runs over plain columns from firstCol to
                                            ' tc.Index. The new column and other calculated
                                            ' columns are excluded by their UserData.
                                            For z = firstCol To tc.Index
                                                If Me.Cols(z).UserData Is Nothing Then
                                                    value = Me.GetData(y, z)
                                                    If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                                                        d += CDbl(value)
                                                    End If
                                                End If
                                            Next
                                            If Not String.IsNullOrEmpty(mea.FormatString) Then
                                                Me.SetData(y, x, Format(d, mea.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(mea.DefaultFormat) Then
                                                Me.SetData(y, x, Format(d, mea.DefaultFormat))
                                            Else
                                                Me.SetData(y, x, FormatNumber(d, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                        End If
                                    End If
                                    ' The style is applied to every row of the total column,
                                    ' including calculated rows and rows left without a value.
                                    Me.SetCellStyle(y, x, fc)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
End Class
