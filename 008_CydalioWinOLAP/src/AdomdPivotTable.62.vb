' Builds the selection details for one pivot grid cell. GetPivotSelectedCellInfo creates an empty
' result and passes it to two fillers, sending the row index to the column-cell filler and the
' column index to the row filler. The column filler stores the row's drill-down members, then
' pairs each data cell in that row with its column's drill-down members.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    Public Overrides Function GetPivotSelectedCellInfo(ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer) As Cydalio.Win.OLAP.PivotSelectedCellInfo

        Dim fPivotSelectedCellInfo As New PivotSelectedCellInfo

        Try

            ' Exceptions from either filler are swallowed, so the caller may get an object filled
            ' only up to the failing step.
            SetPivotCellInfosColumn(MyRowIndex, fPivotSelectedCellInfo)

            SetPivotCellInfosRow(MyColIndex, fPivotSelectedCellInfo)

        Catch ex As Exception

        End Try

        Return fPivotSelectedCellInfo

    End Function

    Public Overrides Sub SetPivotCellInfosColumn(ByVal MyRowIndex As Integer, ByRef MyPivotSelectedCellInfo As Cydalio.Win.OLAP.PivotSelectedCellInfo)

        Dim iFirstColumn, intColCounter As Integer
        Dim fcell As Cell
        Dim fPivotCellInfo As PivotCellInfo
        Dim fList As New List(Of PivotCellInfo)

        Try

            ' This is set before the scan, so RowMembers is kept even if the loop below throws.
            MyPivotSelectedCellInfo.RowMembers = GetDrillDownElements_Row(MyRowIndex, False)

            ' If the start column is past the last column, the loop runs zero times and
            ' ColumnCells becomes an empty list.
            iFirstColumn = mvarStartColumn

            ' Scans from the first data column to the last column. Only cells whose runtime type is
            ' exactly Cell are collected, and other cell types are skipped.
            For intColCounter = iFirstColumn To Cols.Count - 1

                If GetUserData(MyRowIndex, intColCounter) IsNot Nothing Then

                    Select Case True

                        Case GetUserData(MyRowIndex, intColCounter).GetType Is GetType(Cell)

                            fcell = GetUserData(MyRowIndex, intColCounter)

                            If fcell IsNot Nothing Then

                                fPivotCellInfo = New PivotCellInfo

                                fPivotCellInfo.Cell = fcell

                                fPivotCellInfo.Members = GetDrillDownElements_Column(intColCounter, False)

                                fList.Add(fPivotCellInfo)

                            End If

                    End Select

                End If

            Next

            ' This is assigned only after the whole scan succeeds, so a failure mid-loop leaves
            ' ColumnCells unchanged.
            MyPivotSelectedCellInfo.ColumnCells = fList

        Catch ex As Exception

        End Try

    End Sub

End Class
