' Fills a source measure's statistics buffer with the numeric cell values of the pivot grid, so
' descriptive statistics can be computed from them. PrepareDescriptiveStatistics does this only
' when DescriptiveStatisticsMode is 2 and StatisticsOptions is set. It then branches on the
' options' Layout and on the axis that carries the measures. Layout 1 copies every non-empty data
' cell. A layout other than 0 or 1 copies only cells whose user data is a PivotMeasure with the
' source measure's UniqueName. Each copying path first sizes the buffer with InitializeStatistics,
' then reads StatisticsValues back as a two-dimensional Array and writes it row by row.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The measure is only used through its members and is never reassigned. StatisticsValues is
    ''' read only after InitializeStatistics has been called with the counts computed just before.
    ''' </summary>
    Public Overrides Sub PrepareDescriptiveStatistics(ByRef MySourceMeasure As PivotMeasure)
        Dim colCount, firstCol, firstRow, layout, rowCount, statCol, statRow As Integer
        Dim values As Array
        Dim measure As PivotMeasure
        Dim rowStarted As Boolean
        Try
            ' Modes 0 and 1, and any mode other than 2, fall out without touching the measure.
            Select Case Me.DescriptiveStatisticsMode
                Case 0
                    Return
                Case 1
                    Return
                Case 2
                    If Me.StatisticsOptions Is Nothing Then
                        Return
                    End If
                    layout = Me.StatisticsOptions.Layout
                    firstRow = Me.FirstDataRow
                    firstCol = Me.FirstDataColumn
                    rowCount = 0
                    colCount = 0
                    ' Layout 0 matches no work and leaves the buffer alone. Layout 1 takes all
                    ' cells. Every other value filters cells by measure name.
                    Select Case layout
                        Case 0
                        Case 1
                            ' Both counters start at 0 and are incremented before each write, so
                            ' the first value lands at index (1, 1).
                            statRow = 0
                            statCol = 0
                            rowCount = Me.DataRowCount
                            colCount = Me.DataColumnCount
                            ' Sizes the buffer from the whole data area, DataRowCount by
                            ' DataColumnCount, with no filtering by measure.
                            MySourceMeasure.InitializeStatistics(rowCount, colCount)
                            values = CType(MySourceMeasure.StatisticsValues, Array)
                            Select Case Me.MeasureAxis
                                Case PivotAxisIndex.None, PivotAxisIndex.Columns
                                    ' Only rows whose Node is Nothing are copied. Each such row
                                    ' advances statRow even if all its cells are empty, so an
                                    ' empty row leaves a row of unwritten slots.
                                    For row As Integer = firstRow To Me.Rows.Count - 1
                                        If Me.Rows(row).Node Is Nothing Then
                                            statRow += 1
                                            statCol = 0
                                            For col As Integer = firstCol To Me.Cols.Count - 1
                                                Dim cellValue As Object = Me.GetData(row, col)
                                                ' Empty cells are skipped without advancing statCol,
                                                ' so a row's values are packed to the left. A row
                                                ' holding 4, empty, 7 is stored as 4 and 7 at
                                                ' columns 1 and 2.
                                                If cellValue IsNot Nothing Then
                                                    statCol += 1
                                                    ' This zero is always overwritten by whichever
                                                    ' branch of the clamp runs next.
                                                    values.SetValue(0, statRow, statCol)
                                                    ' Clamps the value. Double.PositiveInfinity is
                                                    ' stored as 1.0E+308 and NegativeInfinity as 0,
                                                    ' while NaN fails both comparisons and is stored
                                                    ' unchanged. CDbl throws on a value that cannot be
                                                    ' converted, and that exception leaves through the
                                                    ' Catch below.
                                                    If CDbl(cellValue) < -1.0E+308 Then
                                                        values.SetValue(0, statRow, statCol)
                                                    ElseIf CDbl(cellValue) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, statRow, statCol)
                                                    Else
                                                        values.SetValue(CDbl(cellValue), statRow, statCol)
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                ' Same copy as the column branch but without the preliminary zero
                                ' write. The stored values are identical because every clamp
                                ' branch writes the slot.
                                Case PivotAxisIndex.Rows
                                    For row As Integer = firstRow To Me.Rows.Count - 1
                                        If Me.Rows(row).Node Is Nothing Then
                                            statRow += 1
                                            statCol = 0
                                            For col As Integer = firstCol To Me.Cols.Count - 1
                                                Dim cellValue As Object = Me.GetData(row, col)
                                                If cellValue IsNot Nothing Then
                                                    statCol += 1
                                                    If CDbl(cellValue) < -1.0E+308 Then
                                                        values.SetValue(0, statRow, statCol)
                                                    ElseIf CDbl(cellValue) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, statRow, statCol)
                                                    Else
                                                        values.SetValue(CDbl(cellValue), statRow, statCol)
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                            End Select
                        ' Any layout other than 0 or 1 collects only cells tagged with the source
                        ' measure. One buffer dimension is counted by matching measure names, and
                        ' the other comes from the data area size.
                        Case Else
                            statRow = 0
                            statCol = 0
                            Select Case Me.MeasureAxis
                                Case PivotAxisIndex.None, PivotAxisIndex.Columns
                                    ' Rows come from DataRowCount, while columns are counted from
                                    ' the user data of firstRow only. If firstRow's cells carry
                                    ' measures A, B, A, B and the source is A, colCount is 2.
                                    rowCount = Me.DataRowCount
                                    colCount = 0
                                    measure = Nothing
                                    For col As Integer = firstCol To Me.Cols.Count - 1
                                        measure = CType(Me.GetUserData(firstRow, col), PivotMeasure)
                                        ' String.Equals on two strings compares ordinally and
                                        ' case-sensitively, and two Nothing names count as equal.
                                        If measure IsNot Nothing AndAlso String.Equals(measure.UniqueName, MySourceMeasure.UniqueName) Then
                                            colCount += 1
                                        End If
                                    Next
                                    MySourceMeasure.InitializeStatistics(rowCount, colCount)
                                    values = CType(MySourceMeasure.StatisticsValues, Array)
                                    ' statRow advances for every row whose Node is Nothing,
                                    ' matching the unfiltered DataRowCount dimension. statCol
                                    ' advances only on non-empty cells of the source measure.
                                    For row As Integer = firstRow To Me.Rows.Count - 1
                                        If Me.Rows(row).Node Is Nothing Then
                                            statRow += 1
                                            statCol = 0
                                            For col As Integer = firstCol To Me.Cols.Count - 1
                                                Dim cellValue As Object = Me.GetData(row, col)
                                                If cellValue IsNot Nothing Then
                                                    measure = CType(Me.GetUserData(row, col), PivotMeasure)
                                                    If measure IsNot Nothing AndAlso String.Equals(measure.UniqueName, MySourceMeasure.UniqueName) Then
                                                        statCol += 1
                                                        values.SetValue(0, statRow, statCol)
                                                        If CDbl(cellValue) < -1.0E+308 Then
                                                            values.SetValue(0, statRow, statCol)
                                                        ElseIf CDbl(cellValue) > 1.0E+308 Then
                                                            values.SetValue(1.0E+308, statRow, statCol)
                                                        Else
                                                            values.SetValue(CDbl(cellValue), statRow, statCol)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                ' Columns come from DataColumnCount, and rows are counted as the
                                ' rows whose firstCol cell carries the source measure. This
                                ' counting loop does not test Node, so header rows tagged with the
                                ' measure are counted too.
                                Case PivotAxisIndex.Rows
                                    colCount = Me.DataColumnCount
                                    rowCount = 0
                                    measure = Nothing
                                    For row As Integer = firstRow To Me.Rows.Count - 1
                                        measure = CType(Me.GetUserData(row, firstCol), PivotMeasure)
                                        If measure IsNot Nothing AndAlso String.Equals(measure.UniqueName, MySourceMeasure.UniqueName) Then
                                            rowCount += 1
                                        End If
                                    Next
                                    MySourceMeasure.InitializeStatistics(rowCount, colCount)
                                    values = CType(MySourceMeasure.StatisticsValues, Array)
                                    ' rowStarted delays advancing statRow until a row yields its
                                    ' first matching value, so rows with no matching cell take no
                                    ' buffer row. With rows tagged A, B, A and source A, the two A
                                    ' rows become buffer rows 1 and 2.
                                    rowStarted = False
                                    For row As Integer = firstRow To Me.Rows.Count - 1
                                        If Me.Rows(row).Node Is Nothing Then
                                            ' Reset for each row so that every copied row can
                                            ' claim a new buffer row on its first match.
                                            rowStarted = False
                                            statCol = 0
                                            For col As Integer = firstCol To Me.Cols.Count - 1
                                                Dim cellValue As Object = Me.GetData(row, col)
                                                If cellValue IsNot Nothing Then
                                                    measure = CType(Me.GetUserData(row, col), PivotMeasure)
                                                    If measure IsNot Nothing AndAlso String.Equals(measure.UniqueName, MySourceMeasure.UniqueName) Then
                                                        If Not rowStarted Then
                                                            rowStarted = True
                                                            statRow += 1
                                                        End If
                                                        statCol += 1
                                                        values.SetValue(0, statRow, statCol)
                                                        If CDbl(cellValue) < -1.0E+308 Then
                                                            values.SetValue(0, statRow, statCol)
                                                        ElseIf CDbl(cellValue) > 1.0E+308 Then
                                                            values.SetValue(1.0E+308, statRow, statCol)
                                                        Else
                                                            values.SetValue(CDbl(cellValue), statRow, statCol)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                            End Select
                    End Select
            End Select
        Catch ex As Exception
            ' Rethrows the original exception with its stack trace. Nothing is rolled back, so the
            ' buffer may already be partly filled when the exception leaves.
            Throw

        End Try
    End Sub
End Class
