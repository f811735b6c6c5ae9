' Removes a pivot exception's highlighting from the grid by scanning every data cell and resetting
' those styled with the exception's upper or lower style. The replacement style is the measure's
' own named style if one exists, otherwise "DataStyle". For a segmentation measure that has
' segmentation cells, upper-styled cells get their segmentation style back where it is still
' registered. The exception's two styles are then dropped from the grid's style collection and its
' cell list is cleared, so restyling has to finish before the styles go.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Drawing
Imports C1.Win.C1FlexGrid

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Solutions.OLAP
#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Segmentation"


#End Region

#Region "Exception element"

    ''' <summary>
    ''' The measure is looked up in PivotMeasures by the exception's Measure key, and the method
    ''' returns quietly if there are no measures or no match. Any error inside the Try is swallowed,
    ''' which can leave the grid partly restyled.
    ''' </summary>
    Private Sub RemoveException(ByVal MyException As PivotException)

        Dim MyMeasure As PivotMeasure
        Dim RowValue, ColumnValue, LowColumnValue, LowRowValue As Integer
        Dim NewStyle As CellStyle
        Dim MySegmentation As Segmentation
        Dim MySegmentationCell As ISegmentationCell

        If Me.PivotMeasures Is Nothing Then Exit Sub
        If Me.PivotMeasures.Count <= 0 Then Exit Sub
        MyMeasure = CType(Me.PivotMeasures.Item(MyException.Measure), PivotMeasure)
        If MyMeasure Is Nothing Then Exit Sub

        Try
            ' The scan starts past the headers: columns from LeftSpacer and rows from ColHdrRows.
            ' For example, with LeftSpacer 2 and ColHdrRows 3, the first cell checked is row 3,
            ' column 2.
            LowColumnValue = Me.LeftSpacer
            LowRowValue = Me.ColHdrRows

            NewStyle = Nothing
            If Not Me.Styles.Item("DataStyle") Is Nothing Then
                NewStyle = CType(Me.Styles.Item("DataStyle"), CellStyle)
            End If
            ' A style named after the measure overrides the generic DataStyle when both exist.
            If Not Me.Styles.Item(MyMeasure.Name) Is Nothing Then
                NewStyle = CType(Me.Styles.Item(MyMeasure.Name), CellStyle)
            End If

            If TypeOf (MyMeasure) Is Segmentation Then
                MySegmentation = CType(MyMeasure, Segmentation)
                If Not MySegmentation Is Nothing AndAlso MySegmentation.SegmentationCells.Count > 0 Then
                    For ColumnValue = LowColumnValue To Me.Cols.Count - 1
                        For RowValue = LowRowValue To Me.Rows.Count - 1
                            If Me.GetCellStyle(RowValue, ColumnValue) Is Nothing Then Continue For
                            If Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.UpperStyle Then
                                ' Segmentation cells are looked up with the same row and column as
                                ' the grid, so they must be indexed in grid coordinates.
                                MySegmentationCell = CType(MySegmentation.SegmentationCells.Item(RowValue, ColumnValue), ISegmentationCell)
                                ' If there is no segmentation cell, its style name is empty, or
                                ' that name is not in Styles, the cell falls back to NewStyle.
                                If MySegmentationCell Is Nothing Then
                                    Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                                ElseIf String.IsNullOrEmpty(MySegmentationCell.StyleName) Then
                                    Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                                ElseIf Me.Styles.Item(MySegmentationCell.StyleName) Is Nothing Then
                                    Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                                Else
                                    Me.SetCellStyle(RowValue, ColumnValue, Me.Styles.Item(MySegmentationCell.StyleName))
                                End If
                            ElseIf Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.LowerStyle Then
                                Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                            End If
                        Next
                        ' Each column is auto-sized once all its rows are restyled, so its width
                        ' follows the restored styles.
                        Me.AutoSizeCol(ColumnValue)
                    Next
                Else
                    ' With no segmentation cells, both upper and lower cells get NewStyle, just as
                    ' for an ordinary measure.
                    For ColumnValue = LowColumnValue To Me.Cols.Count - 1
                        For RowValue = LowRowValue To Me.Rows.Count - 1
                            If Me.GetCellStyle(RowValue, ColumnValue) Is Nothing Then Continue For
                            If Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.UpperStyle Then
                                Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                            ElseIf Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.LowerStyle Then
                                Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                            End If
                        Next
                        Me.AutoSizeCol(ColumnValue)
                    Next
                End If
            Else
                For ColumnValue = LowColumnValue To Me.Cols.Count - 1
                    For RowValue = LowRowValue To Me.Rows.Count - 1
                        If Me.GetCellStyle(RowValue, ColumnValue) Is Nothing Then Continue For
                        If Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.UpperStyle Then
                            Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                        ElseIf Me.GetCellStyle(RowValue, ColumnValue).Name = MyException.LowerStyle Then
                            Me.SetCellStyle(RowValue, ColumnValue, NewStyle)
                        End If
                    Next
                    Me.AutoSizeCol(ColumnValue)
                Next
            End If

            'Remove Exception
            If Not Me.Styles.Item(MyException.UpperStyle) Is Nothing Then
                Me.Styles.Remove(MyException.UpperStyle)
            End If
            If Not Me.Styles.Item(MyException.LowerStyle) Is Nothing Then
                Me.Styles.Remove(MyException.LowerStyle)
            End If
            ' Clearing the exception's cell list keeps it from pointing at cells that no longer
            ' carry its styles.
            If MyException.ExceptionCells.Count > 0 Then
                MyException.ExceptionCells.Clear()
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
