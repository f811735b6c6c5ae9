' Keeps row heights uniform after the user resizes one grid row. The new height, raised to at
' least 21, is copied to every row in the same band (the fixed header rows or the data rows) and
' kept in FixedRowHeight or DataRowHeight. The handler does nothing unless KeepUniformRowHeights
' is set.
#Region " Imports "
Imports System.Data.SqlClient

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utilities

Imports Cydalio.Solutions

Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Utilities

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Data
Imports C1.Win.C1FlexGrid
#End Region

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.14.vb: the handler PivotTable_AfterResizeRow is written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

        Private Sub PivotTable_AfterResizeRow(EventSender As Object, EventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
            If Not Me.KeepUniformRowHeights Then Exit Sub

            ' The resized row's index picks the band: an index below FixedRowCount is a header
            ' row, and any other index is a data row.
            Select Case True
                Case EventArgs.Row < Me.FixedRowCount
                    ' BeginUpdate and EndUpdate bracket the loop so the grid redraws once rather
                    ' than once per row.
                    Call Me.BeginUpdate()
                    ' Heights under 21 snap back to 21: dragging a header row to 15 leaves every
                    ' fixed row at 21, while dragging one to 30 sets them all to 30.
                    If Me.Rows(EventArgs.Row).Height >= 21 Then
                        For I As Integer = Me.FirstFixedRow To Me.FixedRowCount - 1
                            Me.Rows(I).Height = Me.Rows(EventArgs.Row).Height
                        Next
                        Me.FixedRowHeight = Me.Rows(EventArgs.Row).Height
                    Else
                        For I As Integer = Me.FirstFixedRow To Me.FixedRowCount - 1
                            Me.Rows(I).Height = 21
                        Next
                        Me.FixedRowHeight = 21
                    End If
                    Call Me.EndUpdate()
                Case Else
                    Call Me.BeginUpdate()
                    If Me.Rows(EventArgs.Row).Height >= 21 Then
                        ' Data rows run from FixedRowCount to the last row.
                        For I As Integer = Me.FixedRowCount To Me.Rows.Count - 1
                            Me.Rows(I).Height = Me.Rows(EventArgs.Row).Height
                        Next
                        Me.DataRowHeight = Me.Rows(EventArgs.Row).Height
                    Else
                        For I As Integer = Me.FixedRowCount To Me.Rows.Count - 1
                            Me.Rows(I).Height = 21
                        Next
                        Me.DataRowHeight = 21
                    End If
                    Call Me.EndUpdate()
            End Select
        End Sub

End Class
End Namespace
