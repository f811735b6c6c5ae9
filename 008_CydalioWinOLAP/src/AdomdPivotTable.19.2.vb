' Marks pivot-grid data cells that hold no value with the text "Error" after a cell set has been
' loaded into the grid. It first selects the first pivot measure, then walks a block of data cells
' whose top-left corner is the previous row and column, writing "Error" and a style only into
' cells that are still empty. How far the walk goes depends on how many axes mvarCellSet has, and
' any exception ends the whole pass.
Imports Cydalio.Win.OLAP.Pivot
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions.Common

Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Pivot
Imports Cydalio.OlapServer.Pivot.Adomd

Imports Cydalio.Common.Utility

Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.OlapServer.Common

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub DisplayCellValuesAsError2()
        Dim col As Integer
        Dim row As Integer
        Try
            Dim prevCol As Integer
            Dim prevRow As Integer
            Dim keyExpression As String
            Dim cellStyleData As CellStyle
            Dim PivotMeasure As PivotMeasure
            Dim cellDisError As CellStyle
            Dim i As Integer
            ' The previous row and column are the first data cell of the block, and each nested
            ' loop counts forward from there.
            prevRow = Me.PreviousRow
            prevCol = Me.PreviousColumn
            keyExpression = mvarCellSet
            cellStyleData = CType(_Grid.Styles("DataStyle"), CellStyle)
            cellDisError = Nothing
            ' Any "DataStyleError" entry is removed from the grid's style collection, so the error
            ' cells get the grid's "DataStyle" object instead.
            If Not _Grid.Styles("DataStyleError") Is Nothing Then
                _Grid.Styles.Remove("DataStyleError")
            End If

            cellDisError = CType(_Grid.Styles("DataStyle"), CellStyle)

            ' select first measure in case of error
            If Not Me.PivotMeasures Is Nothing AndAlso Me.PivotMeasures.Count > 0 Then

                ' The loop exits after its first pass, so only the first measure in the collection
                ' goes to ColumnMeasureSelect.
                For Each p As PivotMeasure In Me.PivotMeasures
                    ' select first measure in case of error

                    ColumnMeasureSelect(p)


                    Exit For
                Next
            End If

            Select Case mvarCellSet.Axes.Count
                ' With no axes, the cell set has a single value, so only the one cell at
                ' NextFreeRow and ColHeaderRowCount is marked.
                Case 0
                    SetGridCellValue(NextFreeRow, ColHeaderRowCount, "Error")
                    SetCellStyle(NextFreeRow, ColHeaderRowCount, cellDisError)

                Case 1


                    ' The block is RowHeaderRowCount rows by ColHeaderColumnCount columns. For
                    ' example, with a previous row of 3, a previous column of 2, 2 header rows and
                    ' 3 header columns, the loop checks rows 3 to 4 and columns 2 to 4, which is
                    ' six cells.
                    row = prevRow
                    For x As Integer = 0 To Me.RowHeaderRowCount - 1
                        col = prevCol
                        For y As Integer = 0 To Me.ColHeaderColumnCount - 1
                            ' Only cells where GetCellValueItem returns Nothing are overwritten,
                            ' so values that did arrive are kept.
                            If GetCellValueItem(row, col) Is Nothing Then
                                SetGridCellValue(row, col, "Error")
                                SetCellStyle(row, col, cellDisError)
                            End If
                            col += 1
                        Next
                        row += 1
                    Next

                Case 2
                    ' All three branches walk the same block in the same way. Only the
                    ' single-measure branch also looks up a style named after that measure.
                    Dim cnt As Integer = Me.PivotMeasures.Count
                    row = prevRow
                    If cnt = 0 Then
                        For x As Integer = 0 To Me.RowHeaderRowCount - 1
                            col = prevCol
                            For y As Integer = 0 To Me.ColHeaderColumnCount - 1
                                If GetCellValueItem(row, col) Is Nothing Then
                                    SetGridCellValue(row, col, "Error")
                                    SetCellStyle(row, col, cellDisError)
                                End If
                                col += 1
                            Next
                            row += 1
                        Next

                    ElseIf cnt = 1 Then
                        PivotMeasure = Me.PivotMeasures(0)
                        If Not _Grid.Styles(PivotMeasure.Name) Is Nothing Then
                            cellStyleData = CType(_Grid.Styles(PivotMeasure.Name), CellStyle)
                        End If

                        For x As Integer = 0 To Me.RowHeaderRowCount - 1
                            col = prevCol
                            For y As Integer = 0 To Me.ColHeaderColumnCount - 1
                                If GetCellValueItem(row, col) Is Nothing Then
                                    SetGridCellValue(row, col, "Error")
                                    SetCellStyle(row, col, cellDisError)
                                End If
                                col += 1
                            Next
                            row += 1
                        Next

                    Else
                        For x As Integer = 0 To Me.RowHeaderRowCount - 1
                            col = prevCol
                            For y As Integer = 0 To Me.ColHeaderColumnCount - 1
                                If GetCellValueItem(row, col) Is Nothing Then
                                    SetGridCellValue(row, col, "Error")
                                    SetCellStyle(row, col, cellDisError)
                                End If
                                col += 1
                            Next
                            row += 1
                        Next

                    End If


                ' For three axes no cells are marked. Only the third axis's tuples are iterated,
                ' and only when there is more than one. A cell set with more than three axes
                ' matches no case.
                Case 3

                    Dim a As Axis = mvarCellSet.Axes(2)
                    If a.Set.Tuples.Count > 1 Then
                        For i = 0 To a.Set.Tuples.Count - 1

                        Next
                    End If
            End Select

        Catch ex As Exception
            ' Debug.Assert only has an effect in debug builds. In release builds the exception is
            ' swallowed, and any cells not yet marked stay empty.
            Debug.Assert(1 = 0)
        End Try
    End Sub

End Class
