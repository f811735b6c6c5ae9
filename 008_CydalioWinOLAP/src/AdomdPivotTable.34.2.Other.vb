' Fills a measure's value array from the pivot grid and runs queries according to the pivot mode.
' PrepareMeasureData works only on a two-axis cell set. It sizes the measure's array through
' SetValueArray, fetches it with GetValueArray, and walks the grid from FirstDataRow and
' FirstDataColumn, writing clamped Double values. ExecuteQuery with a builder connects and then
' cleans the horizontal grid. The parameterless ExecuteQuery dispatches to ExecuteAsPivot or
' ExecuteAsDetail by PivotMode.
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser
Imports Cydalio.Common.Collections
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub PrepareMeasureData(ByVal MySourceMeasure As PivotMeasure)

        Dim tempMeasureCount As Integer
        Dim tempStartRow As Integer
        Dim tempStartColumn As Integer

        Dim tempRowCount As Integer
        Dim tempColumnCount As Integer

        Dim rowIndex As Integer
        Dim columnIndex As Integer

        Dim tempRow As Integer
        Dim tempColumn As Integer

        Dim tempArray As Array

        Dim tempACell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim tempCellV As StaticCell

        Dim tempMeasure As PivotMeasure

        'if there are no cells
        If Me.mvarCellSet Is Nothing Then
            Exit Sub
        End If

        ' A missing Axes collection is handled like an empty result and leaves the measure
        ' unchanged.
        If Me.mvarCellSet.Axes Is Nothing Then
            Exit Sub
        End If

        ' Exactly two axes are required; a cell set with one axis, or with three or more, leaves
        ' the measure's array untouched.
        If Me.mvarCellSet.Axes.Count <= 1 Then
            Exit Sub
        End If

        If Me.mvarCellSet.Axes.Count > 2 Then
            Exit Sub
        End If

        ' The measure count, not MySourceMeasure itself, decides which layout is used.
        tempMeasureCount = Me.PivotData.PivotMeasures.Count
        tempStartRow = Me.FirstDataRow
        tempStartColumn = Me.FirstDataColumn

        tempRowCount = 0
        tempColumnCount = 0

        ' With no measures defined, nothing is sized or filled.
        If tempMeasureCount <= 0 Then
            Exit Sub
        End If

        rowIndex = 0
        columnIndex = 0

        ' A single measure covers every data cell, so its array takes the full RowCount by
        ' ColumnCount of the pivot data.
        If tempMeasureCount = 1 Then

            tempRowCount = Me.PivotData.RowCount
            tempColumnCount = Me.PivotData.ColumnCount

            ' The array is fetched only after SetValueArray sizes it; all writes go into the
            ' object GetValueArray returns.
            MySourceMeasure.SetValueArray(tempRowCount, tempColumnCount)
            tempArray = MySourceMeasure.GetValueArray()

            ' MeasurePosition -1, 0 and 1 run the same walk for one measure; any other value
            ' leaves the sized array unfilled.
            Select Case Me.PivotData.MeasurePosition

                Case -1, 0

                    For tempRow = tempStartRow To Me.Rows.Count - 1
                        ' rowIndex and columnIndex are raised before each write, so the first data
                        ' cell lands at index (1, 1) and index 0 of each dimension is never
                        ' written here.
                        rowIndex += 1
                        columnIndex = 0

                        For tempColumn = tempStartColumn To Me.Cols.Count - 1

                            ' GetMeasureValueForCellAtPosition is called again for each type test
                            ' and cast, so the same position is looked up several times per cell.
                            If Not Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn) Is Nothing Then

                                If Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

                                    tempACell = CType(Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn), Microsoft.AnalysisServices.AdomdClient.Cell)

                                    If Not tempACell Is Nothing Then
                                        ' columnIndex advances only for positions holding a Cell
                                        ' or StaticCell, so empty positions leave no gaps in a row
                                        ' of the array.
                                        columnIndex += 1
                                        ' The slot is zeroed first so that a cell with no value
                                        ' stays 0.
                                        tempArray.SetValue(0, rowIndex, columnIndex)

                                        If Not tempACell.Value Is Nothing Then
                                            ' Values below -1.0E+308 become 0 and values above
                                            ' 1.0E+308 become 1.0E+308; for example, 2.5 is stored
                                            ' as 2.5. CDbl throws for a value that cannot convert
                                            ' to Double.
                                            If CDbl(tempACell.Value) < -1.0E+308 Then
                                                tempArray.SetValue(0, rowIndex, columnIndex)
                                            ElseIf CDbl(tempACell.Value) > 1.0E+308 Then
                                                tempArray.SetValue(1.0E+308, rowIndex, columnIndex)
                                            Else
                                                tempArray.SetValue(CDbl(tempACell.Value), rowIndex, columnIndex)
                                            End If
                                        End If
                                    End If

                                ElseIf Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then

                                    ' StaticCell values come from VA and get the same zero default
                                    ' and clamping as query cells.
                                    tempCellV = CType(Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn), Cydalio.Olap.Data.StaticCell)

                                    If Not tempCellV Is Nothing Then
                                        columnIndex += 1
                                        tempArray.SetValue(0, rowIndex, columnIndex)

                                        If Not tempCellV.VA Is Nothing Then
                                            If CDbl(tempCellV.VA) < -1.0E+308 Then
                                                tempArray.SetValue(0, rowIndex, columnIndex)
                                            ElseIf CDbl(tempCellV.VA) > 1.0E+308 Then
                                                tempArray.SetValue(1.0E+308, rowIndex, columnIndex)
                                            Else
                                                tempArray.SetValue(CDbl(tempCellV.VA), rowIndex, columnIndex)
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                        Next
                    Next

                ' Position 1 repeats the walk above unchanged.
                Case 1

                    For tempRow = tempStartRow To Me.Rows.Count - 1
                        rowIndex += 1
                        columnIndex = 0

                        For tempColumn = tempStartColumn To Me.Cols.Count - 1

                            If Not Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn) Is Nothing Then

                                If Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

                                    tempACell = CType(Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn), Microsoft.AnalysisServices.AdomdClient.Cell)

                                    If Not tempACell Is Nothing Then
                                        columnIndex += 1
                                        tempArray.SetValue(0, rowIndex, columnIndex)

                                        If Not tempACell.Value Is Nothing Then
                                            If CDbl(tempACell.Value) < -1.0E+308 Then
                                                tempArray.SetValue(0, rowIndex, columnIndex)
                                            ElseIf CDbl(tempACell.Value) > 1.0E+308 Then
                                                tempArray.SetValue(1.0E+308, rowIndex, columnIndex)
                                            Else
                                                tempArray.SetValue(CDbl(tempACell.Value), rowIndex, columnIndex)
                                            End If
                                        End If
                                    End If

                                ElseIf Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then

                                    tempCellV = CType(Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn), Cydalio.Olap.Data.StaticCell)

                                    If Not tempCellV Is Nothing Then
                                        columnIndex += 1
                                        tempArray.SetValue(0, rowIndex, columnIndex)

                                        If Not tempCellV.VA Is Nothing Then
                                            If CDbl(tempCellV.VA) < -1.0E+308 Then
                                                tempArray.SetValue(0, rowIndex, columnIndex)
                                            ElseIf CDbl(tempCellV.VA) > 1.0E+308 Then
                                                tempArray.SetValue(1.0E+308, rowIndex, columnIndex)
                                            Else
                                                tempArray.SetValue(CDbl(tempCellV.VA), rowIndex, columnIndex)
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                        Next
                    Next

            End Select

        Else

            ' With several measures only MeasurePosition -1 or 0 is handled; for any other
            ' position the array is neither sized nor filled.
            Select Case Me.PivotData.MeasurePosition

                Case -1, 0

                    tempRowCount = Me.PivotData.RowCount
                    tempColumnCount = 0

                    tempMeasure = Nothing

                    'count the columns that belong to the measure
                    For tempColumn = tempStartColumn To Me.Cols.Count - 1
                        ' Columns are counted on the first data row: each one whose measure name
                        ' equals the source measure's name adds one column to the array size.
                        tempMeasure = Me.GetMeasureAtPosition(tempStartRow, tempColumn)

                        If Not tempMeasure Is Nothing Then
                            If String.Equals(tempMeasure.Name, MySourceMeasure.Name) Then
                                tempColumnCount += 1
                            End If
                        End If
                    Next

                    ' The row count still comes from the pivot data; only the column count is
                    ' narrowed to this measure.
                    MySourceMeasure.SetValueArray(tempRowCount, tempColumnCount)
                    tempArray = MySourceMeasure.GetValueArray()

                    For tempRow = tempStartRow To Me.Rows.Count - 1
                        rowIndex += 1
                        columnIndex = 0

                        For tempColumn = tempStartColumn To Me.Cols.Count - 1

                            If Not Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn) Is Nothing Then

                                ' Only query Cells are read in this branch; StaticCell positions
                                ' are skipped and do not advance columnIndex.
                                If Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

                                    tempACell = CType(Me.GetMeasureValueForCellAtPosition(tempRow, tempColumn), Microsoft.AnalysisServices.AdomdClient.Cell)

                                    If Not tempACell Is Nothing Then

                                        ' The measure is looked up per cell, so columns of other
                                        ' measures are passed over without advancing columnIndex.
                                        tempMeasure = Me.GetMeasureAtPosition(tempRow, tempColumn)

                                        If Not tempMeasure Is Nothing Then
                                            ' String.Equals compares ordinally and
                                            ' case-sensitively; a matching cell advances
                                            ' columnIndex, so this measure's columns pack from
                                            ' index 1.
                                            If String.Equals(tempMeasure.Name, MySourceMeasure.Name) Then
                                                columnIndex += 1
                                                tempArray.SetValue(0, rowIndex, columnIndex)

                                                If Not tempACell.Value Is Nothing Then
                                                    If CDbl(tempACell.Value) < -1.0E+308 Then
                                                        tempArray.SetValue(0, rowIndex, columnIndex)
                                                    ElseIf CDbl(tempACell.Value) > 1.0E+308 Then
                                                        tempArray.SetValue(1.0E+308, rowIndex, columnIndex)
                                                    Else
                                                        tempArray.SetValue(CDbl(tempACell.Value), rowIndex, columnIndex)
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If

                                End If

                            End If

                        Next
                    Next

            End Select

        End If

    End Sub

    Public Overrides Sub ExecuteQuery(ByVal MyParserBuilder As ParserBuilder)
        ' The connection is created from the builder before CleanHorizontalGrid runs.
        Me.CreateAdomdConnection(MyParserBuilder)
        Me.CleanHorizontalGrid()
    End Sub

    Public NotOverridable Overrides Sub ExecuteQuery()

        ' Detail runs ExecuteAsDetail, while DetailPivot, Excel, Pivot, HorizontalPivot and
        ' OfficePivot run ExecuteAsPivot; Smart and any unlisted mode run nothing. NotOverridable
        ' keeps this dispatch fixed for classes derived from AdomdPivotTable.
        Select Case Me.PivotMode

            Case QueryUsageMode.DetailPivot

                Me.ExecuteAsPivot()

            Case QueryUsageMode.Excel

                Me.ExecuteAsPivot()

            Case QueryUsageMode.Pivot

                Me.ExecuteAsPivot()

            Case QueryUsageMode.HorizontalPivot

                Me.ExecuteAsPivot()

            Case QueryUsageMode.Detail

                Me.ExecuteAsDetail()

            Case QueryUsageMode.Smart

            Case QueryUsageMode.OfficePivot

                Me.ExecuteAsPivot()
        End Select
    End Sub

End Class
