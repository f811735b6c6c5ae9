' Copies the numbers shown in the pivot grid into the data array of one measure, and runs a query
' by applying a parser builder and then formatting. PrepareMeasureData works only when the cell
' set has exactly two axes and the layout has at least one measure. It sizes the measure's array
' through InitializeData, then walks the grid from the first non-fixed row and column. With one
' measure it takes every Cell or StaticCell. With several, it takes only Cell objects whose user
' data is a PivotMeasure with the same UniqueName, and the measures axis decides how matching rows
' or columns are counted.
Imports Cydalio.Olap.Data
Imports Cydalio.Drawing
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Query
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Fills MySourceMeasure.Data from the grid's current cells, so the grid must already hold the
    ''' query result. Positions written are 1-based: the row index i and the column index mvarColIdx
    ''' are both incremented before the first SetValue. Values below -1.0E+308 become 0, values
    ''' above 1.0E+308 become 1.0E+308, and cells with no value keep the 0 written first.
    ''' </summary>
    Private Sub PrepareMeasureData(ByVal MySourceMeasure As PivotMeasure)

        Dim mvarColIdx As Integer, mvarColumnCount As Integer
        Dim mvarMethod As Array
        Dim mvarFirstColumnIdx As Integer, mvarFirstRowIdx As Integer
        Dim mvarMeasureCount As Integer, i As Integer, mvarRowCount As Integer
        Dim mvarColumnsRowIdx As Integer, mvarColumnsColIdx As Integer
        Dim mvarCell As Cell
        Dim mvarStaticCell As StaticCell
        Dim mvarRowsRowIdx As Integer, mvarRowsColIdx As Integer
        Dim mvarRowsCell As Cell
        Dim mvarRowsStaticCell As StaticCell
        Dim mvarMeasure As PivotMeasure
        Dim mvarHeaderColIdx As Integer, mvarSourceRowIdx As Integer, mvarSourceColIdx As Integer
        Dim mvarSourceCell As Cell
        Dim mvarRowOffset As Integer, mvarColOffset As Integer

        ' Any missing cell set or axes leaves the measure's data untouched, with no InitializeData
        ' call.
        If mvarCellSet Is Nothing Then
            Return

        ElseIf mvarCellSet.Axes Is Nothing Then
            Return

        ElseIf mvarCellSet.Axes.Count <= 1 Then
            Return

        ElseIf mvarCellSet.Axes.Count > 2 Then
            Return
        End If

        ' Rows.Fixed and Cols.Fixed are the header rows and columns, so they are where scanning
        ' starts. For example, with Rows.Fixed = 2 and Rows.Count = 5, rows 2, 3 and 4 are read.
        mvarMeasureCount = PivotLayout.Measures.Count
        mvarFirstRowIdx = Rows.Fixed
        mvarFirstColumnIdx = Cols.Fixed
        mvarColOffset = 0
        mvarRowOffset = 0
        mvarRowCount = 0
        mvarColumnCount = 0

        ' Zero measures means there is nothing to size or fill.
        If mvarMeasureCount <= 0 Then
            Return
        End If

        i = 0
        mvarColIdx = 0

        ' With a single measure every data cell belongs to it, so the array takes the layout's
        ' full data size and no user data is checked.
        If mvarMeasureCount = 1 Then
            mvarRowCount = PivotLayout.DataRowCount
            mvarColumnCount = PivotLayout.DataColumnCount
            MySourceMeasure.InitializeData(mvarRowCount, mvarColumnCount)
            mvarMethod = CType(MySourceMeasure.Data, Array)

            ' Both cases below run the same loop, so the measures axis makes no difference when
            ' there is only one measure.
            Select Case PivotLayout.MeasuresAxis

                Case AxisPosition.None, AxisPosition.Columns
                    For mvarColumnsRowIdx = mvarFirstRowIdx To Rows.Count - 1
                        ' i counts every scanned grid row, so in the example above rows 2, 3 and 4
                        ' fill data rows 1, 2 and 3.
                        i += 1
                        mvarColIdx = 0
                        For mvarColumnsColIdx = mvarFirstColumnIdx To Cols.Count - 1
                            If Me(mvarColumnsRowIdx, mvarColumnsColIdx) IsNot Nothing Then
                                ' The test is on the exact runtime type, so a subclass of Cell or
                                ' StaticCell is skipped and does not advance the column index.
                                If Me(mvarColumnsRowIdx, mvarColumnsColIdx).GetType() Is GetType(Cell) Then
                                    mvarCell = CType(Me(mvarColumnsRowIdx, mvarColumnsColIdx), Cell)
                                    If mvarCell IsNot Nothing Then
                                        mvarColIdx += 1
                                        ' Zero is written first, so a cell whose Value is Nothing
                                        ' still takes a slot holding 0.
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarCell.Value IsNot Nothing Then
                                            ' Clamping is one-sided: for example -1.5E+308 is
                                            ' stored as 0, while 1.5E+308 is stored as 1.0E+308.
                                            If CDbl(mvarCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarCell.Value), i, mvarColIdx)
                                            End If
                                        End If
                                    End If
                                ElseIf Me(mvarColumnsRowIdx, mvarColumnsColIdx).GetType() Is GetType(StaticCell) Then
                                    mvarStaticCell = CType(Me(mvarColumnsRowIdx, mvarColumnsColIdx), StaticCell)
                                    If mvarStaticCell IsNot Nothing Then
                                        mvarColIdx += 1
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarStaticCell.Value IsNot Nothing Then
                                            If CDbl(mvarStaticCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarStaticCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarStaticCell.Value), i, mvarColIdx)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next

                ' Identical to the loop above: every Cell or StaticCell fills the next column of
                ' row i.
                Case AxisPosition.Rows
                    For mvarRowsRowIdx = mvarFirstRowIdx To Rows.Count - 1
                        i += 1
                        mvarColIdx = 0
                        For mvarRowsColIdx = mvarFirstColumnIdx To Cols.Count - 1
                            If Me(mvarRowsRowIdx, mvarRowsColIdx) IsNot Nothing Then
                                If Me(mvarRowsRowIdx, mvarRowsColIdx).GetType() Is GetType(Cell) Then
                                    mvarRowsCell = CType(Me(mvarRowsRowIdx, mvarRowsColIdx), Cell)
                                    If mvarRowsCell IsNot Nothing Then
                                        mvarColIdx += 1
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarRowsCell.Value IsNot Nothing Then
                                            If CDbl(mvarRowsCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarRowsCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarRowsCell.Value), i, mvarColIdx)
                                            End If
                                        End If
                                    End If
                                ElseIf Me(mvarRowsRowIdx, mvarRowsColIdx).GetType() Is GetType(StaticCell) Then
                                    mvarRowsStaticCell = CType(Me(mvarRowsRowIdx, mvarRowsColIdx), StaticCell)
                                    If mvarRowsStaticCell IsNot Nothing Then
                                        mvarColIdx += 1
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarRowsStaticCell.Value IsNot Nothing Then
                                            If CDbl(mvarRowsStaticCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarRowsStaticCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarRowsStaticCell.Value), i, mvarColIdx)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
            End Select

        Else
            ' With several measures, each grid cell is assigned to a measure through the
            ' PivotMeasure stored as its user data, compared by UniqueName with String.Equals
            ' (ordinal, case-sensitive).
            Select Case PivotLayout.MeasuresAxis

                Case AxisPosition.None, AxisPosition.Columns
                    mvarRowCount = PivotLayout.DataRowCount
                    mvarColumnCount = 0
                    mvarMeasure = Nothing
                    ' The header row at Rows.Fixed decides the column count. For example, headers
                    ' A, B, A, B give 2 columns when the source measure is A.
                    For mvarHeaderColIdx = mvarFirstColumnIdx To Cols.Count - 1
                        mvarMeasure = CType(GetUserData(mvarFirstRowIdx, mvarHeaderColIdx), PivotMeasure)
                        If mvarMeasure IsNot Nothing AndAlso String.Equals(mvarMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                            mvarColumnCount += 1
                        End If
                    Next

                    MySourceMeasure.InitializeData(mvarRowCount, mvarColumnCount)
                    mvarMethod = CType(MySourceMeasure.Data, Array)

                    ' Every data row fills the same data row index, because row count here is
                    ' DataRowCount.
                    For mvarSourceRowIdx = mvarFirstRowIdx To Rows.Count - 1
                        ' i advances even for rows with no matching cell, keeping data rows
                        ' aligned with grid rows.
                        i += 1
                        mvarColIdx = 0
                        For mvarSourceColIdx = mvarFirstColumnIdx To Cols.Count - 1
                            ' Only plain Cell objects count here; a StaticCell is not copied in
                            ' the multi-measure path.
                            If Me(mvarSourceRowIdx, mvarSourceColIdx) IsNot Nothing AndAlso Me(mvarSourceRowIdx, mvarSourceColIdx).GetType() Is GetType(Cell) Then
                                mvarSourceCell = CType(Me(mvarSourceRowIdx, mvarSourceColIdx), Cell)
                                If mvarSourceCell IsNot Nothing Then
                                    ' Each cell's own user data is checked, not just the header's,
                                    ' so only cells tagged with this measure advance mvarColIdx.
                                    mvarMeasure = CType(GetUserData(mvarSourceRowIdx, mvarSourceColIdx), PivotMeasure)
                                    If mvarMeasure IsNot Nothing AndAlso String.Equals(mvarMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                        mvarColIdx += 1
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarSourceCell.Value IsNot Nothing Then
                                            If CDbl(mvarSourceCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarSourceCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarSourceCell.Value), i, mvarColIdx)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
                ' With measures on rows the roles swap: rows are filtered by measure and every
                ' data column is kept.
                Case AxisPosition.Rows
                    mvarRowCount = 0
                    mvarColumnCount = PivotLayout.DataColumnCount
                    mvarMeasure = Nothing
                    ' The column at Cols.Fixed shows which rows belong to the measure.
                    For mvarSourceRowIdx = mvarFirstRowIdx To Rows.Count - 1
                        mvarMeasure = CType(GetUserData(mvarSourceRowIdx, mvarFirstColumnIdx), PivotMeasure)
                        If mvarMeasure IsNot Nothing AndAlso String.Equals(mvarMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                            mvarRowCount += 1
                        End If
                    Next

                    ' The row count gathered above must match the rows filled below, because both
                    ' passes use the same first-column test.
                    MySourceMeasure.InitializeData(mvarRowCount, mvarColumnCount)
                    mvarMethod = CType(MySourceMeasure.Data, Array)

                    For mvarSourceRowIdx = mvarFirstRowIdx To Rows.Count - 1
                        mvarMeasure = CType(GetUserData(mvarSourceRowIdx, mvarFirstColumnIdx), PivotMeasure)
                        ' Rows belonging to other measures are skipped before i is incremented.
                        ' The measure's data rows are therefore packed together: matching grid
                        ' rows 3, 6 and 9 become data rows 1, 2 and 3.
                        If mvarMeasure Is Nothing OrElse Not String.Equals(mvarMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                            Continue For
                        End If
                        i += 1
                        mvarColIdx = 0
                        For mvarSourceColIdx = mvarFirstColumnIdx To Cols.Count - 1
                            If Me(mvarSourceRowIdx, mvarSourceColIdx) IsNot Nothing AndAlso Me(mvarSourceRowIdx, mvarSourceColIdx).GetType() Is GetType(Cell) Then
                                mvarSourceCell = CType(Me(mvarSourceRowIdx, mvarSourceColIdx), Cell)
                                If mvarSourceCell IsNot Nothing Then
                                    ' mvarMeasure is reused here for the cell's own user data,
                                    ' overwriting the row's value read above.
                                    mvarMeasure = CType(GetUserData(mvarSourceRowIdx, mvarSourceColIdx), PivotMeasure)
                                    If mvarMeasure IsNot Nothing AndAlso String.Equals(mvarMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                        mvarColIdx += 1
                                        mvarMethod.SetValue(0, i, mvarColIdx)
                                        If mvarSourceCell.Value IsNot Nothing Then
                                            If CDbl(mvarSourceCell.Value) < -1.0E+308 Then
                                                mvarMethod.SetValue(0, i, mvarColIdx)
                                            ElseIf CDbl(mvarSourceCell.Value) > 1.0E+308 Then
                                                mvarMethod.SetValue(1.0E+308, i, mvarColIdx)
                                            Else
                                                mvarMethod.SetValue(CDbl(mvarSourceCell.Value), i, mvarColIdx)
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


    ''' <summary>
    ''' Applies the parser builder's query first and then formatting, so formatting runs on every
    ''' query execution and always after the builder has been applied.
    ''' </summary>
    Public Overrides Sub ExecuteQuery(MyParserBuilder As ParserBuilder)
        ApplyParserBuilder(MyParserBuilder)
        ApplyFormatting()
    End Sub
End Class
