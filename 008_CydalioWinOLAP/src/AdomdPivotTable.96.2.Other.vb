' Fills a static cell from a smart table. Each of the two methods scans a block of the table, from
' a start row and column up to but not including a row and column count. In that block it looks
' for cells of type StaticCell that hold the same static members as the source, and copies each
' one into the source through CopyFrom. Both methods take the same steps, and a source without
' static members is left as it was.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub SetStaticCellFromStaticCell2(ByVal MyRows As Integer, ByVal MyCols As Integer, ByVal MyStartRow As Integer, ByVal MyStartCol As Integer, ByRef MySourceCell As StaticCell, ByVal MySmartTable As SmartTable)
        Dim obj As Object
        Dim k As Integer
        Dim MyTargetCell As StaticCell

        ' A source with no static members has nothing to match on, so the scan does not run.
        If MySourceCell Is Nothing Then
            Exit Sub
        ElseIf MySourceCell.StaticMembers Is Nothing Then
            Exit Sub
        ElseIf MySourceCell.StaticMembers.Count <= 0 Then
            Exit Sub
        End If

        ' Every matching cell is copied in turn, so the last match in row-major order wins.
        For i As Integer = MyStartRow To MyRows - 1
            For k = MyStartCol To MyCols - 1
                ' MyRows and MyCols are exclusive bounds: a start row of 2 with MyRows 5 reads
                ' rows 2, 3 and 4, so the table must hold that many rows and items.
                obj = MySmartTable.SmartRows(i).Item(k)
                If obj Is Nothing Then
                    Continue For
                ElseIf obj.GetType IsNot GetType(StaticCell) Then
                    Continue For
                End If

                'Get Target Cell
                MyTargetCell = obj
                If MyTargetCell.StaticMembers Is Nothing Then
                    Continue For
                ElseIf MyTargetCell.StaticMembers.Count <= 0 Then
                    Continue For
                ElseIf MyTargetCell.StaticMembers.Count <> MySourceCell.StaticMembers.Count Then
                    Continue For
                ElseIf Not MySourceCell.StaticMembers.IsEqual(MyTargetCell.StaticMembers) Then
                    Continue For
                End If

                ' The matching table cell's contents go into the source, not the other way round.
                MySourceCell.CopyFrom(MyTargetCell)
            Next
        Next
    End Sub
    Private Sub SetStaticCellFromStaticCell(ByVal MyRows As Integer, ByVal MyCols As Integer, ByVal MyStartRow As Integer, ByVal MyStartCol As Integer, ByRef MySourceCell As StaticCell, ByVal MySmartTable As SmartTable)
        Dim obj As Object
        Dim k As Integer
        Dim MyTargetCell As StaticCell

        If MySourceCell Is Nothing Then
            Exit Sub
        ElseIf MySourceCell.StaticMembers Is Nothing Then
            Exit Sub
        ElseIf MySourceCell.StaticMembers.Count <= 0 Then
            Exit Sub
        End If

        ' As in the method above, every match overwrites the source, so the last one in row-major
        ' order decides its contents.
        For i As Integer = MyStartRow To MyRows - 1
            For k = MyStartCol To MyCols - 1
                obj = MySmartTable.SmartRows(i).Item(k)
                If obj Is Nothing Then
                    Continue For
                ElseIf obj.GetType IsNot GetType(StaticCell) Then
                    Continue For
                End If

                'Get Target Cell
                MyTargetCell = obj
                If MyTargetCell.StaticMembers Is Nothing Then
                    Continue For
                ElseIf MyTargetCell.StaticMembers.Count <= 0 Then
                    Continue For
                ElseIf MyTargetCell.StaticMembers.Count <> MySourceCell.StaticMembers.Count Then
                    Continue For
                ElseIf Not MySourceCell.StaticMembers.IsEqual(MyTargetCell.StaticMembers) Then
                    Continue For
                End If

                MySourceCell.CopyFrom(MyTargetCell)
            Next
        Next
    End Sub

End Class
