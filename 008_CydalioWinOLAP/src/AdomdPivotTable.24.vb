' Fills one grid row of the pivot table with column totals and styles it as a total row.
' CreateRowSumStyle reuses or registers two named cell styles, then finds the first body column
' and first data row from the pivot layout. For each body column it adds up the Cell values in the
' chosen rows and writes the result back as formatted text. With exactly one measure in the pivot,
' that measure governs every column; otherwise each column's measure must already be stored as
' user data in the total row's cell. MyBottom decides whether the summed rows start at the first
' data row or just below the total row.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyRow is the grid row that receives the totals. MyBottom True means that row sits below the
    ''' data. Columns left of firstCol are never written; only the one just before it gets the
    ''' header style.
    ''' </summary>
    Private Sub CreateRowSumStyle(ByVal MyRow As Integer, Optional ByVal MyBottom As Boolean = True)
        Dim dataStyle, headerStyle As C1.Win.C1FlexGrid.CellStyle
        Dim firstCol, firstRow As Integer

        'Style of the header cell of the total row
        If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then
            headerStyle = Me.Styles("FixedRowHeaderStyle")
        Else
            headerStyle = Me.Styles.Add("FixedRowHeaderStyle")
            headerStyle.Font = New Font(Me.Font, FontStyle.Regular)
            headerStyle.BackColor = SystemColors.Control
            headerStyle.ForeColor = SystemColors.ControlText
            headerStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        End If

        'Style of the data cells of the total row
        If Me.Styles("DataSumStyle") IsNot Nothing Then
            dataStyle = Me.Styles("DataSumStyle")
        Else
            dataStyle = Me.Styles.Add("DataSumStyle")
            dataStyle.Font = New Font(Me.Font, FontStyle.Regular)
            dataStyle.BackColor = SystemColors.Info
            dataStyle.ForeColor = SystemColors.InfoText
            dataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        End If

        ' Both results are used directly as grid indexes, so firstCol is the first body column and
        ' firstCol - 1 is the last fixed column, which holds the row captions.
        firstCol = Me.Pivot.GetFixedColumns(True) 'The first column in the body
        firstRow = Me.Pivot.GetFixedRows(True) 'The first data row

        If MyBottom Then
            'The total row is below the data: sum all data rows
            If firstCol > 0 Then
                Me.SetCellStyle(MyRow, firstCol - 1, headerStyle)
            End If

            ' With exactly one measure, it applies to every body column and user data is not
            ' consulted. Any other count, including zero, takes the per-column path below.
            If Me.Pivot.Measures.Count = 1 Then
                Dim measure As PivotMeasure = Nothing
                If Me.Pivot.Measures.Count > 0 Then
                    measure = Me.Pivot.Measures(0)
                End If

                If measure IsNot Nothing AndAlso measure.ShowTotal Then
                    ' Every column from firstCol to the last one is styled and overwritten, even
                    ' when all its data cells are empty. In that case the written value is a
                    ' formatted zero.
                    For col As Integer = firstCol To Me.Cols.Count - 1
                        Dim total As Double = 0
                        Dim dataCell As Cell = Nothing
                        Dim count As Integer = 0
                        Me.SetCellStyle(MyRow, col, dataStyle)
                        For row As Integer = firstRow To Me.Rows.Count - 1
                            dataCell = Nothing
                            ' Only content whose runtime type is exactly Cell counts. Subclasses,
                            ' plain strings such as an earlier total, and empty cells are skipped,
                            ' and a Cell whose Value is Nothing adds to neither total nor count.
                            ' CDbl raises an exception if a value cannot be converted.
                            If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                dataCell = CType(Me.Item(row, col), Cell)
                            End If
                            If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                total += CDbl(dataCell.Value)
                                count += 1
                            End If
                        Next

                        ' For an average measure the sum becomes the mean of the counted cells.
                        ' For example, values 10, 20 and 30 plus one empty cell give total 60,
                        ' count 3 and result 20. With count 0 the total stays 0 and no division
                        ' happens.
                        If measure.IsAverage AndAlso count > 0 Then
                            total = total / count
                        End If

                        ' A non-empty FormatString wins. Otherwise averages print with two
                        ' decimals and digit grouping, and sums print as currency with two
                        ' decimals, a leading zero, grouping and no parentheses around negatives.
                        If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                            Me.Item(MyRow, col) = Format(total, measure.FormatString)
                        ElseIf measure.IsAverage Then
                            Me.Item(MyRow, col) = FormatNumber(total, 2, TriState.UseDefault, TriState.False, TriState.True)
                        Else
                            Me.Item(MyRow, col) = FormatCurrency(total, 2, TriState.True, TriState.False, TriState.True)
                        End If
                    Next
                End If
            Else
                'Each column has its own measure
                For col As Integer = firstCol To Me.Cols.Count - 1
                    Dim measure As PivotMeasure = Nothing
                    ' The column's measure is read from the total row's own user data, so the
                    ' caller must store a PivotMeasure there first. Nothing leaves the column
                    ' unstyled and unchanged, and any other object type makes CType throw.
                    measure = CType(Me.GetUserData(MyRow, col), PivotMeasure)

                    If measure IsNot Nothing AndAlso measure.ShowTotal Then
                        ' Averages divide by the number of non-empty Cell values, but the cell is
                        ' written only when count > 0 and the sum is non-zero. For example, values
                        ' 0 and 0 leave whatever the cell already held, unlike the single-measure
                        ' path, which writes a formatted zero.
                        If measure.IsAverage Then
                            Dim total As Double = 0
                            Dim dataCell As Cell = Nothing
                            Dim count As Integer = 0
                            Me.SetCellStyle(MyRow, col, dataStyle)
                            For row As Integer = firstRow To Me.Rows.Count - 1
                                dataCell = Nothing
                                If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                    dataCell = CType(Me.Item(row, col), Cell)
                                End If
                                If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                    total += CDbl(dataCell.Value)
                                    count += 1
                                End If
                            Next

                            If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                                If count > 0 AndAlso total <> 0 Then
                                    Me.Item(MyRow, col) = Format(total / count, measure.FormatString)
                                End If
                            ElseIf count > 0 AndAlso total <> 0 Then
                                Me.Item(MyRow, col) = FormatNumber(total / count, 2, TriState.UseDefault, TriState.False, TriState.True)
                            End If
                        Else
                            ' Non-average measures write the plain sum and always overwrite the
                            ' cell, using FormatString when set and currency formatting otherwise.
                            Dim total As Double = 0
                            Dim dataCell As Cell = Nothing
                            Me.SetCellStyle(MyRow, col, dataStyle)
                            For row As Integer = firstRow To Me.Rows.Count - 1
                                dataCell = Nothing
                                If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                    dataCell = CType(Me.Item(row, col), Cell)
                                End If
                                If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                    total += CDbl(dataCell.Value)
                                End If
                            Next

                            If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                                Me.Item(MyRow, col) = Format(total, measure.FormatString)
                            ElseIf measure.IsAverage Then
                                Me.Item(MyRow, col) = FormatNumber(total, 2, TriState.UseDefault, TriState.False, TriState.True)
                            Else
                                Me.Item(MyRow, col) = FormatCurrency(total, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        End If
                    End If
                Next
            End If
        Else
            'The total row is above the data: sum the rows below it
            If firstCol > 0 Then
                ' Same caption styling as the bottom case; the header cell is the column just left
                ' of the body.
                Me.SetCellStyle(MyRow, firstCol - 1, headerStyle)
            End If

            If Me.Pivot.Measures.Count = 1 Then
                Dim measure As PivotMeasure = Nothing
                If Me.Pivot.Measures.Count > 0 Then
                    measure = Me.Pivot.Measures(0)
                End If

                ' Same aggregation and formatting as the bottom case; only the range of summed
                ' rows differs.
                If measure IsNot Nothing AndAlso measure.ShowTotal Then
                    For col As Integer = firstCol To Me.Cols.Count - 1
                        Dim total As Double = 0
                        Dim dataCell As Cell = Nothing
                        Dim count As Integer = 0
                        Me.SetCellStyle(MyRow, col, dataStyle)
                        ' Summing starts at MyRow + 1, so rows between the first data row and the
                        ' total row are ignored. With MyRow 2 and ten grid rows, rows 3 to 9 are
                        ' read.
                        For row As Integer = MyRow + 1 To Me.Rows.Count - 1
                            dataCell = Nothing
                            If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                dataCell = CType(Me.Item(row, col), Cell)
                            End If
                            If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                total += CDbl(dataCell.Value)
                                count += 1
                            End If
                        Next

                        If measure.IsAverage AndAlso count > 0 Then
                            total = total / count
                        End If

                        If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                            Me.Item(MyRow, col) = Format(total, measure.FormatString)
                        ElseIf measure.IsAverage Then
                            Me.Item(MyRow, col) = FormatNumber(total, 2, TriState.UseDefault, TriState.False, TriState.True)
                        Else
                            Me.Item(MyRow, col) = FormatCurrency(total, 2, TriState.True, TriState.False, TriState.True)
                        End If
                    Next
                End If
            Else
                'Each column has its own measure
                For col As Integer = firstCol To Me.Cols.Count - 1
                    Dim measure As PivotMeasure = Nothing
                    ' The per-column measure again comes from the total row's user data, with the
                    ' same requirements as in the bottom case.
                    measure = CType(Me.GetUserData(MyRow, col), PivotMeasure)

                    If measure IsNot Nothing AndAlso measure.ShowTotal Then
                        If measure.IsAverage Then
                            Dim total As Double = 0
                            Dim dataCell As Cell = Nothing
                            Dim count As Integer = 0
                            Me.SetCellStyle(MyRow, col, dataStyle)
                            ' Only rows below the total row are averaged. The write is again
                            ' skipped when no values were found or they sum to zero.
                            For row As Integer = MyRow + 1 To Me.Rows.Count - 1
                                dataCell = Nothing
                                If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                    dataCell = CType(Me.Item(row, col), Cell)
                                End If
                                If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                    total += CDbl(dataCell.Value)
                                    count += 1
                                End If
                            Next

                            If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                                If count > 0 AndAlso total <> 0 Then
                                    Me.Item(MyRow, col) = Format(total / count, measure.FormatString)
                                End If
                            ElseIf count > 0 AndAlso total <> 0 Then
                                Me.Item(MyRow, col) = FormatNumber(total / count, 2, TriState.UseDefault, TriState.False, TriState.True)
                            End If
                        Else
                            Dim total As Double = 0
                            Dim dataCell As Cell = Nothing
                            Me.SetCellStyle(MyRow, col, dataStyle)
                            ' Rows below the total row are summed and written unconditionally, so
                            ' a column with no values shows a formatted zero.
                            For row As Integer = MyRow + 1 To Me.Rows.Count - 1
                                dataCell = Nothing
                                If Me.Item(row, col) IsNot Nothing AndAlso Me.Item(row, col).GetType() Is GetType(Cell) Then
                                    dataCell = CType(Me.Item(row, col), Cell)
                                End If
                                If dataCell IsNot Nothing AndAlso dataCell.Value IsNot Nothing Then
                                    total += CDbl(dataCell.Value)
                                End If
                            Next

                            If measure IsNot Nothing AndAlso Not String.IsNullOrEmpty(measure.FormatString) Then
                                Me.Item(MyRow, col) = Format(total, measure.FormatString)
                            ElseIf measure.IsAverage Then
                                Me.Item(MyRow, col) = FormatNumber(total, 2, TriState.UseDefault, TriState.False, TriState.True)
                            Else
                                Me.Item(MyRow, col) = FormatCurrency(total, 2, TriState.True, TriState.False, TriState.True)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class
