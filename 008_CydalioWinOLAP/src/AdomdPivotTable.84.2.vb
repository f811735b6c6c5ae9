' Computes maximum values for a pivot grid and marks the cells that hold them, in one of three
' layouts chosen by PivotShowMode. Each branch works through columns or measures of the bound grid
' and works out which measure a column belongs to. It scans the data cells that have no bound
' item, keeping a running maximum that starts at Double.MinValue. It then writes that maximum, or
' 0 when nothing was found, and restyles the cells equal to it. The AllRow and AllRowColumn
' branches also add a range captioned with the measure name plus " (Max)" to the current query's
' MeasureOnCols. The code expects measure objects to already sit in row _ColumnCount - 1 and in
' the measure row of the grid.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Adomd
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Dispatches on MyMode; a mode other than AllRow, AllColumn or AllRowColumn matches no case
    ''' and leaves the grid unchanged.
    ''' </summary>
    Private Sub OnShowMax(ByVal MyMode As PivotShowMode)
        Dim i As Integer

        Select Case MyMode
            Case PivotShowMode.AllRow
                '---------------- Add summary columns
                Dim fQstyle As CellStyle = CType(Me.Item(PivotTableStyles.MeasuresNameStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim dataQstyle As CellStyle = CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle)

                ' summaryMes is the index of the next measure to read from header row _ColumnCount
                ' - 1. It only advances while it is below _Measures.Count, so once every measure
                ' has been taken, m keeps the last one.
                Dim summaryMes As Integer = 0
                Dim rg As PivotRange
                Dim maxVal As Double
                Dim col As C1.Win.C1FlexGrid.Column
                Dim m As PivotMeasure
                For i = LeftFields.Count To _BindGrid.Cols.Count - 1
                    ' m starts as Nothing, so the first column takes measure 0. Later columns keep
                    ' m while dmByFQ matches it against the measure at the top row of the merged
                    ' range around the previous column, and move on to the next measure when it
                    ' does not. For example, if measures A and B each span two columns, the first
                    ' two columns use A and the third switches to B.
                    If m Is Nothing Then
                        If summaryMes <= _Measures.Count - 1 Then
                            m = CType(_BindGrid.Item(_ColumnCount - 1, summaryMes), PivotMeasure)
                            summaryMes += 1
                        End If
                    ElseIf Not dmByFQ(CType(_BindGrid.Item(_BindGrid.MergedRanges(0, i - 1, _BindGrid.Rows.Count - 1, i - 1).TopRow, i), PivotMeasure), m) Then
                        If summaryMes <= _Measures.Count - 1 Then
                            m = CType(_BindGrid.Item(_ColumnCount - 1, summaryMes), PivotMeasure)
                            summaryMes += 1
                        End If
                    End If

                    '---------------ADD Max to the Measure Name
                    rg = New PivotRange(LeftFields.Count, _ColumnCount - 1, i, i)
                    ' The range covers header rows LeftFields.Count to _ColumnCount - 1 of column
                    ' i only, and its caption names the measure with a " (Max)" suffix.
                    rg.Caption = m.Caption & " (Max)"

                    '-----------------------Create Summary Column
                    If i < _BindGrid.Cols.Count - 1 Then
                        ' Existing ranges found for this column's caption get their LowerBound
                        ' raised by one before the new range is added, so they no longer start at
                        ' the column the new range claims. The last column is excluded, so no
                        ' range is added for it.
                        If Me.CurrentQuery.MeasureOnCols.Count > 0 Then
                            Dim mesRgs As PivotRanges = Me.CurrentQuery.MeasureOnCols.GetRanges(_BindGrid.Cols(i).Caption)
                            If mesRgs.Count > 0 Then
                                For Each rg1 As PivotRange In mesRgs
                                    rg1.LowerBound += 1
                                Next
                            End If
                        End If
                        Me.CurrentQuery.MeasureOnCols.Add(rg)
                    End If
                    '--------------------ADD Column Max
                    col = _BindGrid.Cols(i)
                    ' The caption goes into the measure row, using the column's caption as the
                    ' column key.
                    _BindGrid.SetData(_MeasureOnRow, _BindGrid.Cols(i).Caption, m.Caption & " (Max)")
                    ' For each data row, the max is taken over columns _LeftFieldCount to
                    ' Cols.Count - 3, counting only cells with no bound item whose measure matches
                    ' m. For example, matching values 3, 7 and 5 give 7, which is written into
                    ' column i. A row with no matching value keeps Double.MinValue and gets 0.
                    For j = _ColumnCount To _BindGrid.Rows.Count - 1
                        If j < _BindGrid.Cols.Count - 1 Then
                            _BindGrid.SetStyle(j, i, CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle))
                        End If

                        ' Double.MinValue marks "nothing found"; a real value equal to it would be
                        ' treated as absent.
                        maxVal = Double.MinValue
                        For k = _LeftFieldCount To _BindGrid.Cols.Count - 3
                            If _BindGrid.Item(j, k) Is Nothing Then
                                Dim meas As PivotMeasure = CType(Me.Item(j, k), PivotMeasure)
                                If meas IsNot Nothing Then
                                    If dmByFQ(m, meas) Then
                                        Dim val As Object = Me.GetValue(j, k)
                                        If val IsNot Nothing AndAlso maxVal < val Then
                                            maxVal = CDbl(val)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        '-------------------Set Max Value
                        If maxVal <> Double.MinValue Then
                            _BindGrid.SetData(j, i, maxVal)
                        Else
                            _BindGrid.SetData(j, i, 0)
                        End If

                        _BindGrid.SetStyle(j, i, CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle))

                        ' The second pass gives the data style to every cell whose value equals
                        ' the row max, so ties are all highlighted; rows with no match skip it.
                        If maxVal <> Double.MinValue Then
                            For k = _LeftFieldCount To _BindGrid.Cols.Count - 3
                                If _BindGrid.Item(j, k) IsNot Nothing Then Continue For
                                Dim meas As PivotMeasure = CType(Me.Item(j, k), PivotMeasure)
                                If meas IsNot Nothing Then
                                    If dmByFQ(m, meas) Then
                                        Dim val As Object = Me.GetValue(j, k)
                                        If val IsNot Nothing AndAlso maxVal = CDbl(val) Then
                                            Me.SetStyle(j, k, dataQstyle)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                    '-----------------ADD ROW Max
                    maxVal = Double.MinValue
                    ' The max for column i is computed once over all data rows. A second pass then
                    ' highlights the cells that equal it and writes each value back as a Double,
                    ' with 0 where GetValue returns Nothing.
                    Dim val1 As Object
                    For j = _ColumnCount To _BindGrid.Rows.Count - 1
                        If _BindGrid.Item(j, i) Is Nothing Then
                            val1 = Me.GetValue(j, i)
                            If val1 IsNot Nothing AndAlso maxVal < val1 Then
                                maxVal = CDbl(val1)
                            End If
                        End If
                    Next

                    For j = _ColumnCount To _BindGrid.Rows.Count - 1
                        If _BindGrid.Item(j, i) Is Nothing Then
                            val1 = Me.GetValue(j, i)
                            If val1 IsNot Nothing AndAlso maxVal = CDbl(val1) Then
                                Me.SetStyle(j, i, dataQstyle)
                            End If

                            If val1 IsNot Nothing Then
                                _BindGrid.SetData(j, i, CDbl(Me.GetValue(j, i)))
                            Else
                                _BindGrid.SetData(j, i, 0)
                            End If
                        End If
                    Next
                Next
                ' Returning here ends the method after AllRow; the other cases simply fall out of
                ' the Select.
                Return
            ' AllColumn adds no ranges or captions. It works only on the existing columns and
            ' picks each column's measure the same way AllRow does.
            Case PivotShowMode.AllColumn
                '--------------------------------- ADD Column for max row
                Dim fQstyle As CellStyle = CType(Me.Item(PivotTableStyles.MeasuresNameStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim summaryMes As Integer
                Dim dataQstyle As CellStyle = CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim maxVal As Double
                Dim m As PivotMeasure
                Dim val2 As Object
                Dim totalStyle As CellStyle = CType(Me.Item(PivotTableStyles.TotalStyle), C1.Win.C1FlexGrid.CellStyle)

                For i = LeftFields.Count To _BindGrid.Cols.Count - 1
                    If m Is Nothing Then
                        If summaryMes <= _Measures.Count - 1 Then
                            m = CType(_BindGrid.Item(_ColumnCount - 1, summaryMes), PivotMeasure)
                            summaryMes += 1
                        End If
                    ElseIf Not dmByFQ(CType(_BindGrid.Item(_BindGrid.MergedRanges(0, i - 1, _BindGrid.Rows.Count - 1, i - 1).TopRow, i), PivotMeasure), m) Then
                        If summaryMes <= _Measures.Count - 1 Then
                            m = CType(_BindGrid.Item(_ColumnCount - 1, summaryMes), PivotMeasure)
                            summaryMes += 1
                        End If
                    End If

                    ' maxVal is reset for each column, so each column is compared only with
                    ' itself.
                    maxVal = Double.MinValue

                    For j = _ColumnCount To _BindGrid.Rows.Count - 1
                        If _BindGrid.Item(j, i) Is Nothing Then
                            val2 = Me.GetValue(j, i)
                            If val2 IsNot Nothing AndAlso maxVal < val2 Then
                                maxVal = CDbl(val2)
                            End If
                        End If
                    Next

                    ' Cells equal to the column max get totalStyle rather than the data style.
                    ' Values are written back rounded to two decimals, for example 12.3456 becomes
                    ' 12.35, and empty values become 0.
                    For j = _ColumnCount To _BindGrid.Rows.Count - 1
                        If _BindGrid.Item(j, i) Is Nothing Then
                            val2 = Me.GetValue(j, i)
                            If val2 IsNot Nothing AndAlso maxVal = CDbl(val2) Then
                                Me.SetStyle(j, i, totalStyle)
                            End If

                            If val2 IsNot Nothing Then
                                _BindGrid.SetData(j, i, Math.Round(CDbl(val2), 2))
                            Else
                                _BindGrid.SetData(j, i, 0)
                            End If
                        End If
                    Next
                Next
            ' AllRowColumn adds one summary column per calculated measure. Non-calculated measures
            ' are skipped and do not advance k, so the first calculated measure lands in column
            ' _MeasureOnCol + 1 and the second in _MeasureOnCol + 2.
            Case PivotShowMode.AllRowColumn
                '------------------ADD needed Column + Row for ROW/Column Max
                Dim fMesStyle As CellStyle = CType(Me.Item(PivotTableStyles.MeasuresNameStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim summaryMes As Integer
                Dim dataQstyle As CellStyle = CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim totalStyle As CellStyle = CType(Me.Item(PivotTableStyles.TotalStyle), C1.Win.C1FlexGrid.CellStyle)
                Dim col As C1.Win.C1FlexGrid.Column
                Dim maxVal As Double
                Dim Row1 As C1.Win.C1FlexGrid.Row
                Dim m As PivotMeasure
                Dim val, val1 As Object
                Dim row, col1 As Integer
                Dim calcM As CalculatedRowCol
                Dim k As Integer = 0
                Dim rg As PivotRange
                Dim rgs As PivotRanges
                Dim m1 As PivotMeasure
                For Each m In _Measures
                    If Not Me.Measures.IsCalculated(m) Then
                        Continue For
                    End If
                    k += 1
                    col = _BindGrid.Cols(_MeasureOnCol + k)

                    ' calcM starts as an AllColumn calculated column at this index. When the grid
                    ' has more than one data column, it is replaced by one built from the new
                    ' range. Whichever remains is stored in the measure-row cell further down.
                    calcM = New CalculatedRowCol(_MeasureOnCol + k, PivotShowMode.AllColumn)
                    ' The header cells get the max caption and copy the effective style of the
                    ' column to their left, so the new column matches its neighbour.
                    For i = LeftFields.Count To _ColumnCount - 1
                        _BindGrid.SetData(i, col.Index, m.Caption & " (Max)")
                        _BindGrid.SetStyle(i, col.Index, Me.EffectiveStyle(i, col.Index - 1))
                    Next

                    ' The range adjustment matches AllRow's but is keyed by column index rather
                    ' than caption, and it only runs when there is more than one data column.
                    If _BindGrid.Cols.Count - LeftFields.Count > 1 Then
                        '-------------------Check Merging
                        If Me.CurrentQuery.MeasureOnCols.Count > 0 Then
                            rgs = Me.CurrentQuery.MeasureOnCols.GetRanges(col.Index)
                            If rgs.Count > 0 Then
                                For Each rg1 As PivotRange In rgs
                                    rg1.LowerBound += 1
                                Next
                            End If
                        End If
                        rg = New PivotRange(LeftFields.Count, _ColumnCount - 1, col.Index, col.Index)
                        rg.Caption = m.Caption & " (Max)"
                        Me.CurrentQuery.MeasureOnCols.Add(rg)

                        m1 = Me.GetMeasureOfColumn(col1)
                        calcM = New CalculatedRowCol(rg)
                    End If

                    _BindGrid.SetData(_MeasureOnRow, col.Index, m.Caption & " (Max)")
                    Row1 = _BindGrid.Rows(_MeasureOnRow)

                    Me.Item(Row1.Index, col.Index) = calcM

                    '------------------------Add COL_Max
                    maxVal = Double.MinValue
                    For row = _ColumnCount To _BindGrid.Rows.Count - 1
                        ' A data row holds its member in the last row-header column, so a row
                        ' with nothing there only takes the data style.
                        If _BindGrid.Item(row, LeftFields.Count - 1) Is Nothing Then
                            _BindGrid.SetStyle(row, col.Index, CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle))
                        Else
                            ' For each row, the max is taken over all data columns whose
                            ' measure-row cell has no bound item and whose measure, found by
                            ' GetMeasureOfCell, matches m under dmByFQ. The max, or 0 when none
                            ' was found, goes into the new column.
                            maxVal = Double.MinValue
                            For col1 = LeftFields.Count To _BindGrid.Cols.Count - 1
                                If _BindGrid.Item(_MeasureOnRow, col1) Is Nothing Then
                                    m1 = CType(Me.GetMeasureOfCell(_MeasureOnRow, col1), PivotMeasure)
                                    If m1 IsNot Nothing Then
                                        If dmByFQ(m, m1) Then
                                            val1 = Me.GetValue(row, col1)
                                            If val1 IsNot Nothing AndAlso maxVal < val1 Then
                                                maxVal = val1
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            If maxVal <> Double.MinValue Then
                                _BindGrid.SetData(row, col.Index, maxVal)
                            Else
                                _BindGrid.SetData(row, col.Index, 0)
                            End If

                            _BindGrid.SetStyle(row, col.Index, CType(Me.Item(PivotTableStyles.DataStyle), C1.Win.C1FlexGrid.CellStyle))

                            ' Cells equal to the row max get totalStyle; a row with no matching
                            ' value skips this pass.
                            If maxVal <> Double.MinValue Then
                                For col1 = LeftFields.Count To _BindGrid.Cols.Count - 1
                                    If _BindGrid.Item(row, col1) Is Nothing Then
                                        m1 = CType(Me.GetMeasureOfCell(_MeasureOnRow, col1), PivotMeasure)
                                        If m1 IsNot Nothing Then
                                            If dmByFQ(m, m1) Then
                                                val = Me.GetValue(row, col1)
                                                If val IsNot Nothing AndAlso maxVal = CDbl(val) Then
                                                    Me.SetStyle(row, col1, totalStyle)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    '------------------------Add ROW_Max
                    maxVal = Double.MinValue
                    ' The row-max pass reads only Row1, the measure row, from column _ColumnCount
                    ' onward. It finds the max there, highlights equal cells with totalStyle, and
                    ' rewrites values rounded to two decimals, with 0 where empty.
                    For col1 = _ColumnCount To _BindGrid.Cols.Count - 1
                        If _BindGrid.Item(Row1.Index, col1) Is Nothing Then
                            val1 = Me.GetValue(Row1.Index, col1)
                            If val1 IsNot Nothing AndAlso maxVal < val1 Then
                                maxVal = val1
                            End If
                        End If
                    Next

                    For col1 = _ColumnCount To _BindGrid.Cols.Count - 1
                        If _BindGrid.Item(Row1.Index, col1) Is Nothing Then
                            val1 = Me.GetValue(Row1.Index, col1)
                            If val1 IsNot Nothing AndAlso maxVal = CDbl(val1) Then
                                Me.SetStyle(Row1.Index, col1, totalStyle)
                            End If
                            If val1 IsNot Nothing Then
                                _BindGrid.SetData(Row1.Index, col1, Math.Round(CDbl(val1), 2))
                            Else
                                _BindGrid.SetData(Row1.Index, col1, 0)
                            End If
                        End If
                    Next
                Next
        End Select
    End Sub

End Class
