Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.Events.vb: the column and row resize handlers are written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

        ''' <summary>
        ''' Before Resize Negate the 
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub PivotTable_BeforeResizeColumn(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

            ' Columns left of PivotFieldRowsStartColumn hold fixed headers, and cancelling keeps
            ' their width.
            Dim bIsFixedColumns As Boolean = e.Col < Me.PivotFieldRowsStartColumn

            If bIsFixedColumns = False Then
                Return
            End If

            e.Cancel = True

        End Sub

        ''' <summary>
        ''' After Resize Columns Save the width of the columns as the default
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub PivotTable_AfterResizeColumn(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

            If Not Me.SynchronizeColumnWidths Then
                Return
            End If

            ' Columns from PivotFieldRowsStartColumn up to PivotDataStartColumn are resized one at
            ' a time and are not synchronised.
            If e.Col >= Me.PivotDataStartColumn Then
                ' BeginUpdate defers repainting until every data column has the new width.
                Me.BeginUpdate()
                For iCol As Integer = Me.PivotDataStartColumn To Me.Cols.Count - 1
                    ' For example, dragging column 5 to 120 sets every data column, column 5
                    ' included, to 120.
                    Me.Cols(iCol).Width = Me.Cols(e.Col).Width
                Next
                ' The width is kept as the default for data columns.
                Me.DefaultDataColumnWidth = Me.Cols(e.Col).Width
                Me.EndUpdate()
            End If

        End Sub

        ''' <summary>
        ''' Before Resize Negate the 
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub PivotTable_BeforeResizeRow(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

            Dim bIsFixedRow As Boolean

            ' Rows above PivotFieldColumnsStartRow hold fixed headers, and cancelling keeps their
            ' height.
            bIsFixedRow = e.Row < Me.PivotFieldColumnsStartRow

            If Not bIsFixedRow Then
                Return
            End If

            e.Cancel = True

        End Sub

End Class
End Namespace
