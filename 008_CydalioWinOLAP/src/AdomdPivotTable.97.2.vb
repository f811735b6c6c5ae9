' Compares a live OLAP cellset with a snapshot table and shows both values in each grid cell. It
' builds the snapshot from the cellset and gives every exact StaticCell in both tables its static
' members. When both tables have the same number of fixed header rows and columns, it pairs each
' live cell with a snapshot cell and writes the two formatted values into the visible grid. The
' work sits between SpecialPropertyChanging and SpecialPropertyChanged notifications, and any
' exception inside ends the remaining steps without being reported.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub PreparePivotAndSnapShotGrid()
        ' Raised before the Try so that listeners always receive a Changing notice that is paired
        ' with the Changed notice at the end, even when the work exits early.
        Me.OnPropertyChanged(Me, PivotTable.PivotTableEvents.SpecialPropertyChanging, Nothing)

        Try
            ' A Nothing result leaves through Exit Try, so no cells are touched and control goes
            ' straight to the closing notification.
            Dim smt As SmartTable = Me.GetSmartTableFromCellset(True)
            If smt Is Nothing Then
                Exit Try
            End If

            'Prepare snapshot grid
            Dim SnapShotRowCount As Integer = smt.SmartRows.Count
            Dim SnapShotColCount As Integer = smt.SmartColumns.Count
            Dim SnapShotStartRow As Integer = 0
            Dim SnapShotStartCol As Integer = 0
            Dim SnapShotFixedCols As Integer = 0
            Dim SnapShotFixedRows As Integer = 0

            ' The hierarchy count of axis 0 marks where data rows start, and axis 1 does the same
            ' for columns. For example, 2 hierarchies with RowAxisOffset 1 give 3 fixed rows and a
            ' scan starting at row 2.
            If smt.Axes.Count > 0 Then
                SnapShotFixedRows = smt.Axes(0).Hierarchies.Count + Me.RowAxisOffset
                SnapShotStartRow = smt.Axes(0).Hierarchies.Count
                If smt.Axes.Count > 1 Then
                    SnapShotFixedCols = smt.Axes(1).Hierarchies.Count + Me.ColumnAxisOffset
                    SnapShotStartCol = smt.Axes(1).Hierarchies.Count
                End If
            End If

            'Set the static members of the snapshot cells.
            Dim SnapShotMember As Object
            Dim SnapShotCell As StaticCell
            Dim SnapShotMembers As StaticMembers
            ' Only cells past the header area are visited. The check compares exact types, so
            ' objects derived from StaticCell are skipped, and a Nothing result from
            ' GetStaticMembers keeps the cell's current members.
            For Row As Integer = SnapShotStartRow To SnapShotRowCount - 1
                For Col As Integer = SnapShotStartCol To SnapShotColCount - 1
                    SnapShotMember = smt.SmartRows(Row)(Col)
                    If SnapShotMember IsNot Nothing Then
                        If SnapShotMember.GetType() Is GetType(StaticCell) Then
                            SnapShotCell = DirectCast(SnapShotMember, StaticCell)
                            SnapShotMembers = DirectCast(Me.GetStaticMembers(Row, Col, SnapShotStartRow, SnapShotStartCol, smt), StaticMembers)
                            If SnapShotMembers IsNot Nothing Then
                                SnapShotCell.StaticMembers = SnapShotMembers
                            End If
                        End If
                    End If
                Next
            Next

            'Prepare pivot grid
            Dim PivotRowCount As Integer = Me.Cellset.SmartRows.Count
            Dim PivotColCount As Integer = Me.Cellset.SmartColumns.Count
            Dim PivotStartRow As Integer = 0
            Dim PivotStartCol As Integer = 0
            Dim PivotFixedCols As Integer = 0
            Dim PivotFixedRows As Integer = 0

            ' The same header arithmetic is applied to the live cellset so that its counts can be
            ' checked against the snapshot's below.
            If Me.Cellset.Axes.Count > 0 Then
                PivotFixedRows = Me.Cellset.Axes(0).Hierarchies.Count + Me.RowAxisOffset
                PivotStartRow = Me.Cellset.Axes(0).Hierarchies.Count
                If Me.Cellset.Axes.Count > 1 Then
                    PivotFixedCols = Me.Cellset.Axes(1).Hierarchies.Count + Me.ColumnAxisOffset
                    PivotStartCol = Me.Cellset.Axes(1).Hierarchies.Count
                End If
            End If

            'Set the static members of the pivot cells.
            Dim PivotMember As Object
            Dim PivotCell As StaticCell
            Dim PivotMembers As StaticMembers
            For Row As Integer = PivotStartRow To PivotRowCount - 1
                For Col As Integer = PivotStartCol To PivotColCount - 1
                    PivotMember = Me.Cellset.SmartRows(Row)(Col)
                    If PivotMember IsNot Nothing Then
                        If PivotMember.GetType() Is GetType(StaticCell) Then
                            PivotCell = DirectCast(PivotMember, StaticCell)
                            PivotMembers = DirectCast(Me.GetStaticMembers(Row, Col, PivotStartRow, PivotStartCol, Me.Cellset), StaticMembers)
                            If PivotMembers IsNot Nothing Then
                                PivotCell.StaticMembers = PivotMembers
                            End If
                        End If
                    End If
                Next
            Next

            'Both grids must have the same layout.
            If SnapShotFixedRows <> PivotFixedRows Then
                Exit Try
            End If
            If SnapShotFixedCols <> PivotFixedCols Then
                Exit Try
            End If

            'Match the pivot cells with the snapshot cells.
            Dim Member1 As Object
            Dim SMC1 As StaticCell
            For Row As Integer = PivotStartRow To PivotRowCount - 1
                For Col As Integer = PivotStartCol To PivotColCount - 1
                    Member1 = Me.Cellset.SmartRows(Row)(Col)
                    If Member1 IsNot Nothing Then
                        If Member1.GetType() Is GetType(StaticCell) Then
                            SMC1 = DirectCast(Member1, StaticCell)
                            ' The first match attempt uses the pivot's row and column counts. If
                            ' it leaves no SnapShotCell, a second attempt runs with the snapshot's
                            ' counts.
                            SetStaticCellFromStaticCell(PivotRowCount, PivotColCount, SnapShotStartRow, SnapShotStartCol, SMC1, smt)
                            If SMC1.SnapShotCell Is Nothing Then
                                SetStaticCellFromStaticCell2(SnapShotRowCount, SnapShotColCount, SnapShotStartRow, SnapShotStartCol, SMC1, smt)
                            End If
                        End If
                    End If
                Next
            Next

            'Show the pivot value and the snapshot value in each grid cell.
            Dim GridMember As Object
            Dim SMC2 As StaticCell
            ' The visible grid is scanned from the axis offsets onward, and only cells that got a
            ' snapshot partner are rewritten. Each one shows the live FV on the first line and the
            ' snapshot FV on the second line.
            For GridRow As Integer = Me.RowAxisOffset To Me.Rows.Count - 1
                For GridCol As Integer = Me.ColumnAxisOffset To Me.Cols.Count - 1
                    GridMember = Me.GetData(GridRow, GridCol)
                    If GridMember IsNot Nothing Then
                        If GridMember.GetType() Is GetType(StaticCell) Then
                            SMC2 = DirectCast(GridMember, StaticCell)
                            If SMC2.SnapShotCell IsNot Nothing Then
                                Me.SetData(GridRow, GridCol, SMC2.FV & vbCrLf & DirectCast(SMC2.SnapShotCell, StaticCell).FV)
                            End If
                        End If
                    End If
                Next
            Next

        Catch ex As Exception

        End Try

        ' This sits outside the Try, so it runs on every path, including early exits and caught
        ' exceptions.
        Me.OnPropertyChanged(Me, PivotTable.PivotTableEvents.SpecialPropertyChanged, Nothing)

    End Sub

End Class
