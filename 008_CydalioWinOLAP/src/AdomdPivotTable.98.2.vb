' Renders an OLAP snapshot into the pivot grid and reads the grid's data area back out as a
' SmartTable. ExecuteAsSnapShot sizes the grid from the snapshot plus an offset of GetMeasureCount
' rows and GetDimensionCount columns, copies each snapshot value past that offset, then styles,
' merges and sizes the grid. GetSmartTableFromGrid walks the same offset area, so both methods
' depend on those two counts agreeing.
#Region "Imports"

Imports Cydalio.Olap
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Common

#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Olap Functions"

    ''' <summary>
    ''' The grid is cleared first, so if OlapSnapshot is Nothing or a step throws, the grid stays
    ''' empty or partly filled. The exception is swallowed, OrderPivotGrid still runs, and
    ''' mvarIsDisplayAvailable is set only when every step succeeds.
    ''' </summary>
    Protected Overridable Sub ExecuteAsSnapShot()

        Dim X As Integer
        Dim RowIndex, ColIndex As Integer
        Dim SnapRow, SnapCol As Integer
        Dim FirstSnapRow, FirstSnapCol As Integer
        Dim MergedRowsCount, MergedColsCount As Integer
        Dim SnapRowsCount, SnapColsCount As Integer
        Dim SnapCell As Data.StaticCell
        Dim SnapMembers As Data.StaticMembers
        Dim SnapShotObject As Object

        GridCommon.ClearGrid(Me)

        Try

            If Not OlapSnapshot Is Nothing Then

                InitializeGrid()

                ' Example: a 10 x 5 snapshot with a measure count of 2 and a dimension count of 1
                ' gives a 12 x 6 grid, and snapshot cell (0,0) lands at grid (2,1).
                Me.Grid.Cols.Count = OlapSnapshot.Columns.Count + GetDimensionCount
                Me.Grid.Rows.Count = OlapSnapshot.Rows.Count + GetMeasureCount
                Me.Grid.Rows.Fixed = 1
                Me.Grid.Cols.Fixed = 1

                MergedColsCount = 0
                MergedRowsCount = 0
                FirstSnapRow = 0
                FirstSnapCol = 0

                ' Axis member counts mark the header block. With 3 members on Axes(0) and a
                ' measure count of 2, grid rows 0 to 4 may merge, and snapshot rows 0 to 2 are
                ' skipped when members are attached. A missing axis leaves its counts at 0.
                If OlapSnapshot.Axes.Count > 0 Then
                    MergedRowsCount = OlapSnapshot.Axes(0).Members.Count + GetMeasureCount
                    FirstSnapRow = OlapSnapshot.Axes(0).Members.Count
                    If OlapSnapshot.Axes.Count > 1 Then
                        MergedColsCount = OlapSnapshot.Axes(1).Members.Count + GetDimensionCount
                        FirstSnapCol = OlapSnapshot.Axes(1).Members.Count
                    End If
                End If

                For RowIndex = GetMeasureCount To Me.Grid.Rows.Count - 1
                    For ColIndex = GetDimensionCount To Me.Grid.Cols.Count - 1
                        Me.Grid(RowIndex, ColIndex) = OlapSnapshot.Rows(RowIndex - GetMeasureCount)(ColIndex - GetDimensionCount)
                    Next
                Next

                SnapRowsCount = OlapSnapshot.Rows.Count
                SnapColsCount = OlapSnapshot.Columns.Count

                ' Only cells whose type is exactly StaticCell receive members from
                ' GetStaticMembers, because subclasses fail the GetType test; empty cells and
                ' other objects are left unchanged.
                For SnapRow = FirstSnapRow To SnapRowsCount - 1
                    For SnapCol = FirstSnapCol To SnapColsCount - 1
                        SnapShotObject = OlapSnapshot.Rows(SnapRow)(SnapCol)
                        If Not SnapShotObject Is Nothing Then
                            If SnapShotObject.GetType Is GetType(Data.StaticCell) Then
                                SnapCell = CType(SnapShotObject, Data.StaticCell)
                                SnapMembers = CType(GetStaticMembers(SnapRow, SnapCol, FirstSnapRow, FirstSnapCol, OlapSnapshot), Data.StaticMembers)
                                If Not SnapMembers Is Nothing Then
                                    SnapCell.CopyFromStaticMembers(SnapMembers)
                                End If
                            End If
                        End If
                    Next
                Next

                ApplyCellStyles()

                'Customize The Grid
                For X = 0 To MergedColsCount - 1
                    Me.Grid.Cols(X).AllowMerging = True
                Next

                For X = 0 To MergedRowsCount - 1
                    Me.Grid.Rows(X).AllowMerging = True
                Next

                For X = 0 To Me.Grid.Cols.Count - 1
                    SetColumnParameter(X)
                Next

                'Customizing The Rows Height
                If HeaderRowHeight > 0 Then
                    ' A zero or negative HeaderRowHeight, RowHeight or ColumnWidth keeps the
                    ' grid's own sizes.
                    For X = GetMeasureCount To GetFirstDataRow - 1
                        Me.Grid.Rows(X).Height = HeaderRowHeight
                    Next
                End If

                If RowHeight > 0 Then
                    For X = GetFirstDataRow To Me.Grid.Rows.Count - 1
                        Me.Grid.Rows(X).Height = RowHeight
                    Next
                End If

                If ColumnWidth > 0 Then
                    For X = GetFirstDataColumn To Me.Grid.Cols.Count - 1
                        Me.Grid.Cols(X).Width = ColumnWidth
                    Next
                End If

                FormatTotals()

                mvarIsDisplayAvailable = True

            End If

        Catch ex As System.Exception
            'Nothing to do
        End Try

        OrderPivotGrid()

    End Sub

    ''' <summary>
    ''' Returns Nothing when no grid rows or columns lie past the offset. Otherwise the table has
    ''' one row and one column for each grid row and column beyond GetMeasureCount and
    ''' GetDimensionCount.
    ''' </summary>
    Public Function GetSmartTableFromGrid() As SmartTable

        Dim ColIndex, RowIndex, MeasuresCount, DimensionsCount As Integer
        Dim ReturnTable As SmartTable

        Try
            Grid.BeginUpdate()

            ReturnTable = Nothing

            MeasuresCount = (Me.Grid.Rows.Count - GetMeasureCount)
            DimensionsCount = (Me.Grid.Cols.Count - GetDimensionCount)

            If MeasuresCount > 0 Then
                If DimensionsCount > 0 Then
                    ReturnTable = New SmartTable

                    For ColIndex = 1 To DimensionsCount
                        ReturnTable.SmartColumns.Add(New SmartColumn)
                    Next

                    For RowIndex = 1 To MeasuresCount
                        Dim items(DimensionsCount - 1) As Object
                        ReturnTable.SmartRows.Add(items)
                    Next

                    'return the table from grid
                    Dim c As Integer = 0
                    Dim r As Integer = 0

                    ' Reads the area that ExecuteAsSnapShot fills. With counts of 2 and 1, grid
                    ' (2,1) becomes table cell (0,0), and each value passes through
                    ' GetStaticMemberFromObject with the key "CSM".
                    For RowIndex = GetMeasureCount To Me.Grid.Rows.Count - 1
                        c = 0
                        For ColIndex = GetDimensionCount To Me.Grid.Cols.Count - 1
                            ReturnTable.SmartRows(r)(c) = (GetStaticMemberFromObject(Me.Grid(RowIndex, ColIndex), "CSM"))
                            c = c + 1
                        Next
                        r = r + 1
                    Next

                    Grid.EndUpdate()
                End If
            End If

        Finally
            ' Balances BeginUpdate even when building the table throws.
            Grid.EndUpdate()
        End Try
        Return ReturnTable

    End Function

#End Region

End Class
