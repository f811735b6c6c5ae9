' Builds data bar figures for one measure in the pivot grid by scanning its data cells and
' recording, per column or per line, the sum, the maximum and the cell count. It first empties the
' measure's bar list and fills in descriptive statistics if they are missing. DatabarsDirection
' then picks the axis. Each non-total column (or line) whose header measure matches the source
' measure by unique name is scanned across the other axis, skipping totals. The measure's bar set
' is then stored on that header cell through SetDataBarAt.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub PrepareDatabarsSet(ByRef MySourceMeasure As PivotMeasure)
        Dim theStartColumn As Integer
        Dim theStartLine As Integer
        Dim count As Integer

        Dim Databar As DataBar
        Dim aMeasure As PivotMeasure
        Dim MaxValue As Double
        Dim ColumnDatabarSet As PivotDataBar
        Dim SumValue As Double
        Dim column As Integer
        Dim line As Integer
        Dim value As Object

        Dim CurrentDatabarHolder As DataBar
        Dim SelectionMeasure As PivotMeasure
        Dim SeriesMaxValue As Double
        Dim SeriesDatabar As PivotDataBar
        Dim SeriesSumValue As Double
        Dim lineIndex As Integer
        Dim columnIndex As Integer
        Dim cellValue As Object

        count = DataCellCount
        ' Returning here happens before the Clear below, so an empty grid leaves any earlier bars
        ' in place.
        If count <= 0 Then Return

        theStartLine = FirstDataLine
        theStartColumn = FirstDataColumn

        ' Clearing first stops repeated calls from piling up bars for the same index.
        MySourceMeasure.PivotDataBar.Databars.Clear()

        ' Statistics are built only when absent; existing ones are reused as they are.
        If MySourceMeasure.DescriptiveStatistics Is Nothing Then
            PrepareDescriptiveStatistics(MySourceMeasure)
            MySourceMeasure.ComputeStatistics()
        End If

        Select Case DatabarsDirection
            Case DatabarsDirectionEnum.Automatic, DatabarsDirectionEnum.Default, DatabarsDirectionEnum.Columns

                For column = theStartColumn To ColumnHeaders.Count - 1
                    ' Total columns are skipped so subtotals do not inflate the sums and maxima.
                    If ColumnHeaders(column).TotalMember IsNot Nothing Then Continue For

                    aMeasure = GetMeasureAt(0, column)
                    If aMeasure Is Nothing Then Continue For
                    ' String.Equals here is an ordinal, case-sensitive match, so only columns of
                    ' exactly this measure get a bar.
                    If Not String.Equals(aMeasure.UniqueName, MySourceMeasure.UniqueName) Then Continue For

                    ColumnDatabarSet = MySourceMeasure.DataBar
                    If ColumnDatabarSet Is Nothing Then Continue For

                    Databar = Nothing
                    ColumnDatabarSet.IconSetApplies = IconSetAppliesEnum.Selection

                    If Databar Is Nothing Then
                        Databar = New DataBar()
                        Databar.Index = column
                        aMeasure.DataBar.Databars.Add(Databar)
                    End If

                    SumValue = 0
                    ' Starting at Double.MinValue means a column whose cells are all zero or empty
                    ' keeps that as its Max, with a Sum of 0.
                    MaxValue = Double.MinValue

                    For line = theStartLine To LineHeaders.Count - 1
                        If LineHeaders(line).TotalMember IsNot Nothing Then Continue For

                        value = GetValueAt(line, column)

                        ' Zero and Nothing cells are left out of the sum and max, but CellCount
                        ' below still counts every non-total line. For values 3, 0, 5 and Nothing
                        ' this gives Sum 8, Max 5 and CellCount 4. A value CDbl cannot convert
                        ' throws.
                        If value IsNot Nothing AndAlso CDbl(value) <> 0 Then
                            SumValue += CDbl(value)
                            If MaxValue < CDbl(value) Then MaxValue = CDbl(value)
                        End If

                        Databar.CellCount += 1
                    Next

                    Databar.Sum = SumValue
                    Databar.Max = MaxValue

                    ' The bar set is attached to header row 0 of the column.
                    SetDataBarAt(0, column, ColumnDatabarSet)
                Next

            Case DatabarsDirectionEnum.Lines

                For lineIndex = theStartLine To LineHeaders.Count - 1
                    If LineHeaders(lineIndex).TotalMember IsNot Nothing Then Continue For

                    ' This mirrors the column case: the measure is read from column 0 of each
                    ' line, and cells are summed across the columns.
                    SelectionMeasure = GetMeasureAt(lineIndex, 0)
                    If SelectionMeasure Is Nothing Then Continue For
                    If Not String.Equals(SelectionMeasure.UniqueName, MySourceMeasure.UniqueName) Then Continue For

                    SeriesDatabar = MySourceMeasure.DataBar
                    If SeriesDatabar Is Nothing Then Continue For

                    CurrentDatabarHolder = Nothing
                    SeriesDatabar.IconSetApplies = IconSetAppliesEnum.Selection

                    If CurrentDatabarHolder Is Nothing Then
                        CurrentDatabarHolder = New DataBar()
                        CurrentDatabarHolder.Index = lineIndex
                        SelectionMeasure.DataBar.Databars.Add(CurrentDatabarHolder)
                    End If

                    SeriesSumValue = 0
                    SeriesMaxValue = Double.MinValue

                    For columnIndex = theStartColumn To ColumnHeaders.Count - 1
                        If ColumnHeaders(columnIndex).TotalMember IsNot Nothing Then Continue For

                        cellValue = GetValueAt(lineIndex, columnIndex)

                        ' The same rule applies: zero and empty cells are not summed, but every
                        ' non-total column is counted.
                        If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                            SeriesSumValue += CDbl(cellValue)
                            If SeriesMaxValue < CDbl(cellValue) Then SeriesMaxValue = CDbl(cellValue)
                        End If

                        CurrentDatabarHolder.CellCount += 1
                    Next

                    CurrentDatabarHolder.Sum = SeriesSumValue
                    CurrentDatabarHolder.Max = SeriesMaxValue

                    ' The bar set is attached to column 0 of the line.
                    SetDataBarAt(lineIndex, 0, SeriesDatabar)
                Next

        End Select

    End Sub



End Class
