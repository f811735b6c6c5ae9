' Computes the statistics behind data-bar formatting for one pivot measure, walking the grid's
' data area along whichever axis carries the measures. For each row or column that shows the
' matching measure, it finds or creates a DataBar entry, fills in its sum, maximum and cell count,
' and writes the measure's PivotDataBar into that line's header cell. It relies on NbMeasures,
' FirstDataRow/FirstDataColumn, RowsLayout/ColsLayout, displayRaw and GetCellValue already
' describing the current grid.
Imports Cydalio.Common.RegionalText
Imports Cydalio.Solutions.ProjectManager
Imports Cydalio.Solutions.Win

Imports Cydalio.Win.OLAP.Utils
Imports Cydalio.Win.Utils
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable



    ''' <summary>
    ''' One DataBar per series, meaning per data row when measures lie on Y and per data column
    ''' otherwise, is keyed by the grid index in its Index.
    ''' </summary>
    Private Sub PrepareDatabarsSeries(ByRef MySourceMeasure As PivotMeasure)
        Dim firstCol As Integer
        Dim firstRow As Integer
        Dim measureCount As Integer
        Dim iColCounter As Integer
        Dim colDatabar As DataBar
        Dim colPivotMeasure As PivotMeasure
        Dim colMax As Double
        Dim colPivotDatabar As PivotDataBar
        Dim colSum As Double
        Dim iRowCounter As Integer
        Dim colCellValue As Object
        Dim rowDatabar As DataBar
        Dim rowPivotMeasure As PivotMeasure
        Dim rowMax As Double
        Dim rowPivotDatabar As PivotDataBar
        Dim iSeriesRow As Integer
        Dim rowSum As Double
        Dim iSeriesCol As Integer
        Dim rowCellValue As Object

        measureCount = NbMeasures
        ' With no measures there is no series to measure, so the existing bar list is left
        ' untouched.
        If measureCount <= 0 Then Return

        firstRow = FirstDataRow
        firstCol = FirstDataColumn
        ' Clearing first makes each call rebuild the bars from the current grid instead of adding
        ' to totals from an earlier layout.
        MySourceMeasure.PivotDataBar.Databar.Clear()

        Select Case MeasuresLayout.Axis
            Case enumAxis.Y
                For iSeriesRow = firstRow To RowsLayout.Count - 1
                    ' Lines whose layout carries a Dimension are member or total lines, not
                    ' measure lines, so only dimension-free lines become series.
                    If RowsLayout(iSeriesRow).Dimension IsNot Nothing Then Continue For
                    rowPivotMeasure = CType(displayRaw(iSeriesRow, 0), PivotMeasure)
                    If rowPivotMeasure Is Nothing Then Continue For
                    ' Column 0 of each row holds the measure shown there, so only rows belonging
                    ' to the source measure get a bar.
                    If Not String.Equals(rowPivotMeasure.UniqueName, MySourceMeasure.UniqueName) Then Continue For
                    rowPivotDatabar = CType(MySourceMeasure.DataBar, PivotDataBar)
                    If rowPivotDatabar Is Nothing Then Continue For
                    ' The bar is looked up by row index; when none exists a new one is created
                    ' with that Index and appended.
                    rowDatabar = CType(rowPivotDatabar.Databar(iSeriesRow), DataBar)
                    rowPivotDatabar.AppliesTo = IconSetAppliesEnum.Range
                    If rowDatabar Is Nothing Then
                        rowDatabar = New DataBar
                        rowDatabar.Index = iSeriesRow
                        CType(rowPivotMeasure.DataBar.Databar, List(Of DataBar)).Add(rowDatabar)
                    End If
                    rowSum = 0
                    ' Max starts at Double.MinValue, so a row whose cells are all null or zero
                    ' keeps that value as its Max.
                    rowMax = Double.MinValue
                    For iSeriesCol = firstCol To ColsLayout.Count - 1
                        If ColsLayout(iSeriesCol).Dimension IsNot Nothing Then Continue For
                        rowCellValue = GetCellValue(iSeriesRow, iSeriesCol)
                        ' Null and zero cells are left out of Sum and Max but still counted in
                        ' CellCount; for cells 3, 0, null and 5 this gives Sum 8, Max 5 and
                        ' CellCount 4.
                        If rowCellValue IsNot Nothing AndAlso CDbl(rowCellValue) <> 0 Then
                            'append value
                            rowSum += CDbl(rowCellValue)
                            If rowMax < CDbl(rowCellValue) Then rowMax = CDbl(rowCellValue)
                        End If
                        rowDatabar.CellCount += 1
                    Next
                    rowDatabar.Sum = rowSum
                    rowDatabar.Max = rowMax
                    ' The bar settings are stored in the row's header cell (column 0), where later
                    ' drawing can find them.
                    SetItem(iSeriesRow, 0, rowPivotDatabar)
                Next
            ' Slicer and None are handled like X, so measures are treated as columns and the bar
            ' is read from row 0.
            Case enumAxis.Slicer, enumAxis.None, enumAxis.X
                For iColCounter = firstCol To ColsLayout.Count - 1
                    If ColsLayout(iColCounter).Dimension IsNot Nothing Then Continue For
                    colPivotMeasure = CType(displayRaw(0, iColCounter), PivotMeasure)
                    If colPivotMeasure Is Nothing Then Continue For
                    If Not String.Equals(colPivotMeasure.UniqueName, MySourceMeasure.UniqueName) Then Continue For
                    colPivotDatabar = CType(MySourceMeasure.DataBar, PivotDataBar)
                    If colPivotDatabar Is Nothing Then Continue For
                    colDatabar = CType(colPivotDatabar.Databar(iColCounter), DataBar)
                    colPivotDatabar.AppliesTo = IconSetAppliesEnum.Range
                    If colDatabar Is Nothing Then
                        colDatabar = New DataBar
                        colDatabar.Index = iColCounter
                        CType(colPivotMeasure.DataBar.Databar, List(Of DataBar)).Add(colDatabar)
                    End If
                    colSum = 0
                    colMax = Double.MinValue
                    For iRowCounter = firstRow To RowsLayout.Count - 1
                        If RowsLayout(iRowCounter).Dimension IsNot Nothing Then Continue For
                        colCellValue = GetCellValue(iRowCounter, iColCounter)
                        ' This mirrors the row case with rows and columns swapped; the same null
                        ' and zero rule applies.
                        If colCellValue IsNot Nothing AndAlso CDbl(colCellValue) <> 0 Then
                            'append value
                            colSum += CDbl(colCellValue)
                            If colMax < CDbl(colCellValue) Then colMax = CDbl(colCellValue)
                        End If
                        colDatabar.CellCount += 1
                    Next
                    colDatabar.Sum = colSum
                    colDatabar.Max = colMax
                    ' The column's header cell in row 0 receives the PivotDataBar, in the same way
                    ' column 0 does for rows.
                    SetItem(0, iColCounter, colPivotDatabar)
                Next
        End Select
    End Sub

End Class
