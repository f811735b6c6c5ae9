' Gathers, for one grid column, the column's drill-down members and every data cell in that column
' together with the drill-down members of its row, storing both in the caller's selection info.
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Operations
Imports Cydalio.Olap.Data.Args

Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Layout Grid"

#Region "Row Axis"

    Public Overrides Sub SetPivotCellInfosRow(ByVal MyColIndex As Integer, ByRef MyPivotSelectedCellInfo As PivotSelectedCellInfo)
        ' Any exception is swallowed, so a failure partway can leave ColumnMembers already set
        ' while RowCells keeps its earlier value.
        Try
            Dim I, LastIndex As Integer
            Dim MyCell As Cell
            Dim MyPivotItem As PivotCellInfo
            Dim MyPivotItems As New List(Of PivotCellInfo)
            MyPivotSelectedCellInfo.ColumnMembers = Me.GetDrillDownElements_Column(MyColIndex, False)
            ' Rows above mvarStartRow are skipped; the scan runs through the last grid row.
            Dim FirstIndex As Integer = mvarStartRow
            LastIndex = Me.Rows.Count - 1
            For I = FirstIndex To LastIndex
                If GetUserData(I, MyColIndex) IsNot Nothing Then
                    ' The exact runtime type must be Cell, so user data of a subclass of Cell
                    ' fails this comparison and is skipped.
                    If GetUserData(I, MyColIndex).GetType() Is GetType(Cell) Then
                        MyCell = CType(GetUserData(I, MyColIndex), Cell)
                        Dim b As Boolean = ((MyCell IsNot Nothing))
                        If (b) Then
                            MyPivotItem = New PivotCellInfo()
                            MyPivotItem.Cell = MyCell
                            MyPivotItem.Members = Me.GetDrillDownElements_Row(I, False)
                            MyPivotItems.Add(MyPivotItem)
                        End If
                    End If
                End If
            Next
            ' The list is assigned only after the loop finishes, and is empty when no row holds a
            ' Cell.
            MyPivotSelectedCellInfo.RowCells = MyPivotItems
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

End Class
