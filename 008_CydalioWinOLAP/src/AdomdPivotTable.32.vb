' Fills one total column of the pivot grid with a per-row total of the data cells, and first makes
' sure two named cell styles exist. The header row directly above the data gets the header style.
' With exactly one measure, each data row is summed if that measure shows totals. With several
' measures, each row's measure is read from the user data stored in the total column. Percentage
' measures are averaged over their non-empty cells, other measures are summed, and every result is
' written as a formatted string.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MySpanCol is the column that receives the totals; the data area runs from FirstDataColumn to
    ''' the last grid column and from the column-header depth to the last row.
    ''' </summary>
    Private Sub CreateColSumStyle(ByVal MySpanCol As Integer)
        Dim rowSumStyle As C1.Win.C1FlexGrid.CellStyle
        Dim rowSumHeadStyle As C1.Win.C1FlexGrid.CellStyle

        Dim MyStartCol As Integer
        Dim MyStartRow As Integer
        Dim MyMeasure As PivotMeasure

        Dim MySumCell As Cell
        Dim MyRow As Integer
        Dim MySumValue As Double
        Dim MyCol As Integer

        Dim MyRowMeasure As PivotMeasure
        Dim MyDataRow As Integer
        Dim MyAvgCell As Cell
        Dim MySumCount As Integer
        Dim MyAvgValue As Double
        Dim MyAvgCol As Integer
        Dim MyRowSumCell As Cell
        Dim MyRowSumValue As Double
        Dim MyRowSumCol As Integer

        'Style of the head cell of the sum column
        If Not Me.Styles("FixedRowHeaderStyle") Is Nothing Then
            ' An existing style is reused, so repeated calls share one style object instead of
            ' adding duplicates.
            rowSumHeadStyle = Me.Styles("FixedRowHeaderStyle")
        Else
            rowSumHeadStyle = Me.Styles.Add("FixedRowHeaderStyle")
            rowSumHeadStyle.Font = New Font(Me.Font, FontStyle.Regular)
            rowSumHeadStyle.BackColor = SystemColors.Control
            rowSumHeadStyle.ForeColor = SystemColors.ControlText
            rowSumHeadStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        End If

        'Style of the sum cells
        If Not Me.Styles("DataSumStyle") Is Nothing Then
            rowSumStyle = Me.Styles("DataSumStyle")
        Else
            rowSumStyle = Me.Styles.Add("DataSumStyle")
            rowSumStyle.Font = New Font(Me.Font, FontStyle.Regular)
            rowSumStyle.BackColor = SystemColors.Info
            rowSumStyle.ForeColor = SystemColors.InfoText
            rowSumStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        End If

        ' GetColumnDepth gives the number of header rows, so data starts at that row index and the
        ' total column's header cell is the row just above it.
        MyStartCol = FirstDataColumn
        MyStartRow = Me.PivotRange.GetColumnDepth(True)

        ' With a depth of zero there is no header row, and writing at row -1 would be out of
        ' range.
        If MyStartRow > 0 Then
            'Head cell write
            Me.SetCellStyle(MyStartRow - 1, MySpanCol, rowSumHeadStyle)
        End If

        If Me.PivotRange.PivotMeasures.Count = 1 Then
            MyMeasure = Nothing
            If Me.PivotRange.PivotMeasures.Count > 0 Then
                MyMeasure = Me.PivotRange.PivotMeasures(0)
            End If
            ' Without a measure, or when its totals are switched off, the method ends here, so
            ' only the header cell has been styled.
            If Not (Not MyMeasure Is Nothing AndAlso MyMeasure.ShowTotal) Then
                Return
            End If

            For MyRow = MyStartRow To Me.Rows.Count - 1
                MySumValue = 0
                MySumCell = Nothing
                Me.SetCellStyle(MyRow, MySpanCol, rowSumStyle)

                For MyCol = MyStartCol To Me.Cols.Count - 1
                    MySumCell = Nothing
                    ' Only content whose type is exactly Cell counts, so formatted strings,
                    ' including totals written earlier, are skipped. For example, cells 2.5, empty
                    ' and 4 give 6.5.
                    If Not Me.GetData(MyRow, MyCol) Is Nothing AndAlso Me.GetData(MyRow, MyCol).GetType Is GetType(Cell) Then
                        MySumCell = CType(Me.GetData(MyRow, MyCol), Cell)
                    End If
                    If Not MySumCell Is Nothing AndAlso Not MySumCell.Value Is Nothing Then
                        MySumValue += CDbl(MySumCell.Value)
                    End If
                Next

                'Write the value
                If Not MyMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(MyMeasure.FormatString) Then
                    Me.SetData(MyRow, MySpanCol, Format(MySumValue, MyMeasure.FormatString))
                ElseIf MyMeasure.IsPercent Then
                    Me.SetData(MyRow, MySpanCol, FormatPercent(MySumValue, 2, TriState.UseDefault, TriState.False, TriState.True))
                Else
                    Me.SetData(MyRow, MySpanCol, FormatNumber(MySumValue, 2, TriState.True, TriState.False, TriState.True))
                End If
            Next
        Else
            For MyDataRow = MyStartRow To Me.Rows.Count - 1
                MyRowMeasure = Nothing
                ' Each row's measure must already be stored as user data on the total column; rows
                ' without one, or whose measure hides totals, get neither style nor value.
                MyRowMeasure = CType(Me.GetUserData(MyDataRow, MySpanCol), PivotMeasure)

                If Not MyRowMeasure Is Nothing AndAlso MyRowMeasure.ShowTotal Then
                    ' Summing percentages would overstate them, so the mean of the non-empty cells
                    ' is used. For example, 0.2, 0.4 and an empty cell give 0.6 / 2 = 0.3, shown
                    ' as "30.00%".
                    If MyRowMeasure.IsPercent Then
                        'Percentages are averaged
                        MyAvgValue = 0
                        MyAvgCell = Nothing
                        ' MySumCount counts only cells that hold a value, so empty cells do not
                        ' pull the average down.
                        MySumCount = 0
                        Me.SetCellStyle(MyDataRow, MySpanCol, rowSumStyle)

                        For MyAvgCol = MyStartCol To Me.Cols.Count - 1
                            MyAvgCell = Nothing
                            If Not Me.GetData(MyDataRow, MyAvgCol) Is Nothing AndAlso Me.GetData(MyDataRow, MyAvgCol).GetType Is GetType(Cell) Then
                                MyAvgCell = CType(Me.GetData(MyDataRow, MyAvgCol), Cell)
                            End If
                            If Not MyAvgCell Is Nothing AndAlso Not MyAvgCell.Value Is Nothing Then
                                MyAvgValue += CDbl(MyAvgCell.Value)
                                MySumCount += 1
                            End If
                        Next

                        If Not MyRowMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(MyRowMeasure.FormatString) Then
                            ' Nothing is written when there are no values, which leaves the
                            ' cell's earlier content in place.
                            If MySumCount > 0 Then
                                Me.SetData(MyDataRow, MySpanCol, Format(MyAvgValue / MySumCount, MyRowMeasure.FormatString))
                            End If
                        Else
                            ' Without a format string a percent measure is always shown with two
                            ' decimals, again only when at least one value was found.
                            If MySumCount > 0 Then
                                Me.SetData(MyDataRow, MySpanCol, FormatPercent(MyAvgValue / MySumCount, 2, TriState.UseDefault, TriState.False, TriState.True))
                            End If
                        End If
                    Else
                        ' Non-percent measures are summed across the row in the same way as the
                        ' single-measure branch.
                        MyRowSumValue = 0
                        MyRowSumCell = Nothing
                        Me.SetCellStyle(MyDataRow, MySpanCol, rowSumStyle)

                        For MyRowSumCol = MyStartCol To Me.Cols.Count - 1
                            MyRowSumCell = Nothing
                            If Not Me.GetData(MyDataRow, MyRowSumCol) Is Nothing AndAlso Me.GetData(MyDataRow, MyRowSumCol).GetType Is GetType(Cell) Then
                                MyRowSumCell = CType(Me.GetData(MyDataRow, MyRowSumCol), Cell)
                            End If
                            If Not MyRowSumCell Is Nothing AndAlso Not MyRowSumCell.Value Is Nothing Then
                                MyRowSumValue += CDbl(MyRowSumCell.Value)
                            End If
                        Next

                        If Not MyRowMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(MyRowMeasure.FormatString) Then
                            ' Here the row's measure always exists, so only its format string
                            ' decides between custom and default formatting.
                            Me.SetData(MyDataRow, MySpanCol, Format(MyRowSumValue, MyRowMeasure.FormatString))
                        ElseIf MyRowMeasure.IsPercent Then
                            Me.SetData(MyDataRow, MySpanCol, FormatPercent(MyRowSumValue, 2, TriState.UseDefault, TriState.False, TriState.True))
                        Else
                            Me.SetData(MyDataRow, MySpanCol, FormatNumber(MyRowSumValue, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    End If
                End If
            Next
        End If
    End Sub



End Class
