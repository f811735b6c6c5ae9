Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Drawing


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " OLAP Create Column Sum Style"

    ''' <summary>
    ''' Fills the total column MySpanCol for each data row from column ValueFieldIndex onward, and
    ''' styles the header and total cells.
    ''' </summary>
    Private Sub CreateColSumStyle(ByVal MySpanCol As Integer)

        Dim sumstyle As CellStyle
        Dim fxdstyle As CellStyle
        Dim startCol As Integer
        Dim startRow As Integer
        Dim onlymsr As PivotMeasure
        Dim sumcell As Cell
        Dim i As Integer
        Dim sumcls As Double
        Dim j As Integer
        Dim dtcv As PivotMeasure
        Dim r As Integer
        Dim avgcell As Cell
        Dim avgcount As Integer
        Dim avgcls As Double
        Dim c As Integer
        Dim datacell As Cell
        Dim totalcls As Double
        Dim k As Integer

        '表头样式
        If Me.Styles("FixedRowHeaderStyle") Is Nothing Then
            fxdstyle = Me.Styles.Add("FixedRowHeaderStyle")
            fxdstyle.Font = New Font(Me.Font, FontStyle.Regular)
            fxdstyle.BackColor = SystemColors.Control
            fxdstyle.ForeColor = SystemColors.ControlText
            fxdstyle.TextAlign = TextAlignEnum.CenterCenter
        Else
            fxdstyle = Me.Styles("FixedRowHeaderStyle")
        End If

        '合计列样式
        If Me.Styles("DataSumStyle") Is Nothing Then
            sumstyle = Me.Styles.Add("DataSumStyle")
            sumstyle.Font = New Font(Me.Font, FontStyle.Regular)
            sumstyle.BackColor = Color.LightYellow
            sumstyle.ForeColor = Color.DarkBlue
            sumstyle.TextAlign = TextAlignEnum.RightCenter
        Else
            sumstyle = Me.Styles("DataSumStyle")
        End If

        startCol = Me.ValueFieldIndex
        startRow = Me.MyPivotView.GetFixedRowCount(True)

        ' The header is the last fixed row. Styling is skipped when the grid has no fixed rows.
        If startRow > 0 Then
            Me.SetCellStyle(startRow - 1, MySpanCol, fxdstyle)
        End If

        ' With exactly one measure, every row is summed, including percentage measures. Averaging
        ' applies only in the multi-measure branch.
        If Me.MyPivotView.MySelectedMeasures.Count = 1 Then
            '只有一个度量值
            onlymsr = Nothing
            If Me.MyPivotView.MySelectedMeasures.Count > 0 Then
                onlymsr = Me.MyPivotView.MySelectedMeasures(0)
            End If
            If onlymsr Is Nothing = False AndAlso onlymsr.CanSum Then
                For i = startRow To Me.Rows.Count - 1
                    sumcls = 0
                    sumcell = Nothing
                    Me.SetCellStyle(i, MySpanCol, sumstyle)
                    For j = startCol To Me.Cols.Count - 1
                        sumcell = Nothing
                        ' Only entries stored exactly as Cell objects are counted; strings, plain
                        ' numbers and subclasses of Cell are skipped. CDbl throws if a cell's
                        ' Value cannot convert to Double.
                        If Me.GetData(i, j) Is Nothing = False AndAlso Me.GetData(i, j).GetType() Is GetType(Cell) Then
                            sumcell = CType(Me.GetData(i, j), Cell)
                        End If
                        If sumcell Is Nothing = False AndAlso sumcell.Value Is Nothing = False Then
                            sumcls += CDbl(sumcell.Value)
                        End If
                    Next
                    ' A measure's FormatString takes precedence over the default formats.
                    ' FormatNumber shows two decimals with a leading digit, grouping and no
                    ' parentheses for negatives. Example: 1234.5 becomes "1,234.50", with
                    ' separators depending on the current culture.
                    If onlymsr Is Nothing = False AndAlso String.IsNullOrEmpty(onlymsr.FormatString) = False Then
                        Me.SetData(i, MySpanCol, Format(sumcls, onlymsr.FormatString))
                    ElseIf onlymsr.IsPercent Then
                        ' FormatPercent multiplies by 100, so 0.125 becomes "12.50%".
                        Me.SetData(i, MySpanCol, FormatPercent(sumcls, 2, TriState.UseDefault, TriState.False, TriState.True))
                    Else
                        Me.SetData(i, MySpanCol, FormatNumber(sumcls, 2, TriState.True, TriState.False, TriState.True))
                    End If
                Next
            End If
        Else
            For r = startRow To Me.Rows.Count - 1
                dtcv = Nothing
                ' The measure is read from each row's own total cell, so rows can hold different
                ' measures and each is totalled by its own rules.
                dtcv = Me.GetCellMeasure(r, MySpanCol)
                If dtcv Is Nothing = False AndAlso dtcv.CanSum Then
                    If dtcv.IsPercent Then
                        '百分比取平均值
                        avgcls = 0
                        avgcell = Nothing
                        avgcount = 0
                        Me.SetCellStyle(r, MySpanCol, sumstyle)
                        For c = startCol To Me.Cols.Count - 1
                            avgcell = Nothing
                            If Me.GetData(r, c) Is Nothing = False AndAlso Me.GetData(r, c).GetType() Is GetType(Cell) Then
                                avgcell = CType(Me.GetData(r, c), Cell)
                            End If
                            If avgcell Is Nothing = False AndAlso avgcell.Value Is Nothing = False Then
                                avgcls += CDbl(avgcell.Value)
                                avgcount += 1
                            End If
                        Next
                        If dtcv Is Nothing = False AndAlso String.IsNullOrEmpty(dtcv.FormatString) = False Then
                            ' The average is written only when at least one value exists and the
                            ' sum is nonzero. Otherwise the total cell keeps whatever it held.
                            ' Example: 0.2 and 0.4 give 0.3, shown as "30.00%".
                            If avgcount > 0 AndAlso avgcls <> 0 Then
                                Me.SetData(r, MySpanCol, Format(avgcls / avgcount, dtcv.FormatString))
                            End If
                        ElseIf avgcount > 0 AndAlso avgcls <> 0 Then
                            Me.SetData(r, MySpanCol, FormatPercent(avgcls / avgcount, 2, TriState.UseDefault, TriState.False, TriState.True))
                        End If
                    Else
                        '计算合计
                        totalcls = 0
                        datacell = Nothing
                        Me.SetCellStyle(r, MySpanCol, sumstyle)
                        For k = startCol To Me.Cols.Count - 1
                            datacell = Nothing
                            If Me.GetData(r, k) Is Nothing = False AndAlso Me.GetData(r, k).GetType() Is GetType(Cell) Then
                                datacell = CType(Me.GetData(r, k), Cell)
                            End If
                            If datacell Is Nothing = False AndAlso datacell.Value Is Nothing = False Then
                                totalcls += CDbl(datacell.Value)
                            End If
                        Next
                        If dtcv Is Nothing = False AndAlso String.IsNullOrEmpty(dtcv.FormatString) = False Then
                            Me.SetData(r, MySpanCol, Format(totalcls, dtcv.FormatString))
                        ElseIf dtcv.IsPercent Then
                            Me.SetData(r, MySpanCol, FormatPercent(totalcls, 2, TriState.UseDefault, TriState.False, TriState.True))
                        Else
                            Me.SetData(r, MySpanCol, FormatNumber(totalcls, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Applies the checked background colour for each selected measure and does nothing when none
    ''' are selected.
    ''' </summary>
    Private Sub CreateColSumStyle(ByVal MyRange As PivotRange, ByVal MySpanCol As Integer)

        If Me.MyPivotView.MySelectedMeasures.Count > 0 Then
            For Each msr As PivotMeasure In Me.MyPivotView.MySelectedMeasures
                Me.SetCellCheckedBackColor(MyRange, MySpanCol, msr)
            Next
        End If

    End Sub

#End Region

End Class
