' Builds the list of exception cells for one measure of the pivot grid. It first prepares
' descriptive statistics for the measure if it has none, then clears the exception's cells. It
' scans the data area column by column from the start column and row, recording each cell whose
' measure name matches, along with its value and member captions. ExcludeEmptyCells decides
' whether cells without a value are skipped, and the list is then sorted with
' ExceptionCellComparer.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Private methods"

    Private Sub PrepareExceptionCells(ByRef MyPivotMeasure As PivotMeasure, ByRef MyException As PivotException)

        ' Both arguments are required; if either is missing the method returns and leaves the
        ' exception's existing cells untouched.
        If MyPivotMeasure Is Nothing OrElse MyException Is Nothing Then Exit Sub

        Try

            ' Statistics are built only when missing, so existing statistics are
            ' reused.
            If MyPivotMeasure.DescriptiveStatistics Is Nothing Then

                PrepareDescriptiveStatistics(MyPivotMeasure)

            End If

            ' Clearing first makes each call rebuild the list, so repeated calls do not duplicate
            ' cells.
            MyException.ExceptionCells.Clear()

            ' If a start index is past the last column or row, the loops never run and the list
            ' stays empty.
            Dim FirstColumn As Integer = mvarStartColumn
            Dim FirstRow As Integer = mvarStartRow
            Dim PMeasureItem As PivotMeasure, CalculatedValue As Object
            Dim PException As AdomdExceptionCell
            Dim PMeasureItemInRow As PivotMeasure
            Dim PExceptionCell As AdomdExceptionCell
            Dim IRow As Integer, IColumn As Integer

            If MyException.ExcludeEmptyCells Then

                For IColumn = FirstColumn To Me.Cols.Count - 1

                    For IRow = FirstRow To Me.Rows.Count - 1

                        PMeasureItem = Me.GetPivotMeasure(IRow, IColumn)

                        ' String.Equals compares names exactly and case-sensitively, and a measure
                        ' shown in several cells adds one entry per cell.
                        If PMeasureItem IsNot Nothing AndAlso String.Equals(PMeasureItem.Name, MyPivotMeasure.Name) Then

                            CalculatedValue = Me.GetCellValue(IRow, IColumn)

                            ' Emptiness is judged on the cell's value, which is also the
                            ' stored value.
                            If CalculatedValue IsNot Nothing Then

                                PException = New AdomdExceptionCell(IRow, IColumn)

                                PException.Value = Me.GetCellValue(IRow, IColumn)

                                PException.Caption = Me.GetCellMembersCaption(IRow, IColumn)

                                MyException.ExceptionCells.Add(PException)

                            End If

                        End If

                    Next

                Next

            Else

                For IColumn = FirstColumn To Me.Cols.Count - 1

                    For IRow = FirstRow To Me.Rows.Count - 1

                        PMeasureItemInRow = Me.GetPivotMeasure(IRow, IColumn)

                        If PMeasureItemInRow IsNot Nothing AndAlso String.Equals(PMeasureItemInRow.Name, MyPivotMeasure.Name) Then

                            PExceptionCell = New AdomdExceptionCell(IRow, IColumn)

                            PExceptionCell.Value = Me.GetCellValue(IRow, IColumn)

                            PExceptionCell.Caption = Me.GetCellMembersCaption(IRow, IColumn)

                            MyException.ExceptionCells.Add(PExceptionCell)

                        End If

                    Next

                Next

            End If

            ' Sorting runs only when at least one cell was collected.
            If MyException.ExceptionCells.Count > 0 Then

                MyException.ExceptionCells.Sort(New ExceptionCellComparer)

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region


End Class
