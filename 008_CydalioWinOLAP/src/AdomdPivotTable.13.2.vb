' Sizes a FlexGrid-based pivot table from an ADOMD cell set before it is filled. PrepareDisplay
' reads axis 0 as the column axis and axis 1 as the row axis of mvarCellSet and stores their
' position and hierarchy counts on Data. It then sets the row and column counts and the fixed
' header bands according to DisplayMode. Next it shifts the stored counts by BaseIndex and
' ColumnOffset, and it ends by calling FillGrid.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports Cydalio.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdPivotTable
	Inherits PivotTable




    Private Sub PrepareDisplay()

        Dim c, rw As Integer

        Dim objPivotData As PivotData

        Dim objColumns As C1.Win.C1FlexGrid.ColumnCollection

        Dim objRows As C1.Win.C1FlexGrid.RowCollection

        Try

            '*******************************************************************
            '                           COLUMN HEADERS
            '*******************************************************************

            Data.ColumnDimensionCount = 0

            ' With no column axis, one data column is assumed so a single value still has a cell,
            ' and there are no header rows.
            Data.PivotDataColumnCount = 1

            If mvarCellSet.Axes.Count > 0 Then

                Data.PivotDataColumnCount = mvarCellSet.Axes(0).Positions.Count

                ' Hierarchies are read only when the axis has positions, so an empty axis leaves
                ' zero header rows.
                If Data.PivotDataColumnCount > 0 Then

                    Data.ColumnDimensionCount = mvarCellSet.Axes(0).Set.Hierarchies.Count

                End If

            End If

            '*******************************************************************
            '                        Row HEADERS
            '*******************************************************************

            Data.RowDimensionCount = 0

            Data.PivotDataRowCount = 1

            If mvarCellSet.Axes.Count > 1 Then

                Data.PivotDataRowCount = mvarCellSet.Axes(1).Positions.Count

                If Data.PivotDataRowCount > 0 Then

                    Data.RowDimensionCount = mvarCellSet.Axes(1).Set.Hierarchies.Count

                End If

            End If

        Catch ex As Exception

            ' A failure while reading the cell set leaves the grid as it was and skips FillGrid.
            Exit Sub

        End Try


        Select Case DisplayMode

            Case Global.Cydalio.Olap.Data.PivotDisplayMode.Values

                Try

                    If Data Is Nothing Then Exit Sub

                    Data.SetOffsets(BaseIndex, ColumnOffset)

                    ' Each row hierarchy adds one header column and each column hierarchy adds one
                    ' header row. For example, 5 column positions over 2 hierarchies and 3 row
                    ' positions over 1 hierarchy give 6 columns and 5 rows.
                    Columns.Count = Data.PivotDataColumnCount + Data.RowDimensionCount

                    Rows.Count = Data.PivotDataRowCount + Data.ColumnDimensionCount

                    'keep a hidden row after the header rows
                    If Data.ColumnDimensionCount >= Rows.Count Then

                        ' This only happens when the row axis has no positions. One zero-height
                        ' row is added so the fixed header rows never take up the whole grid.
                        Rows.Count = Data.ColumnDimensionCount + 1

                        Rows(Data.ColumnDimensionCount).Height = 0

                    End If

                    Rows.Fixed = Data.ColumnDimensionCount

                    'keep a hidden column after the header columns
                    If Data.RowDimensionCount >= Columns.Count Then

                        Columns.Count = Data.RowDimensionCount + 1

                        Columns(Data.RowDimensionCount).Width = 0

                    End If

                    Columns.Fixed = Data.RowDimensionCount

                Catch ex As Exception

                End Try

            Case Global.Cydalio.Olap.Data.PivotDisplayMode.Percentages

                Try

                    Data.SetOffsets(BaseIndex, ColumnOffset)

                    ' Percentages mode sizes the headers from these helper counts rather than from
                    ' the dimension counts.
                    c = GetRowHeaderCount()

                    rw = GetColumnHeaderCount()

                    Columns.Count = Data.PivotDataColumnCount + c

                    Rows.Count = Data.PivotDataRowCount + rw

                    If rw >= Rows.Count Then

                        Rows.Count = rw + 1

                        Rows(rw).Height = 0

                    End If

                    Rows.Fixed = rw

                    If c >= Columns.Count Then

                        Columns.Count = c + 1

                        Columns(c).Width = 0

                    End If

                    Columns.Fixed = c

                Catch ex As Exception

                End Try

            Case Global.Cydalio.Olap.Data.PivotDisplayMode.Flat

                ' Flat mode keeps the current size and fixes only the first row and column.
                Rows.Fixed = 1

                Columns.Fixed = 1

        End Select

        '*******************************************************************
        '                   ROWS AND CELLS
        '*******************************************************************

        objPivotData = Data

        ' The offsets are added only after sizing, so the grid counts above use the unshifted
        ' dimension counts.
        objPivotData.ColumnDimensionCount = objPivotData.ColumnDimensionCount + BaseIndex

        objPivotData = Data

        objPivotData.RowDimensionCount = objPivotData.RowDimensionCount + ColumnOffset

        ' Outside Percentages mode, the grid gets ColumnOffset extra columns and BaseIndex extra
        ' rows to match the shifted counts.
        If mvarDisplayMode <> Global.Cydalio.Olap.Data.PivotDisplayMode.Percentages Then

            objColumns = Columns

            objColumns.Count = objColumns.Count + ColumnOffset

            objRows = Rows

            objRows.Count = objRows.Count + BaseIndex

        End If

        ' FillGrid is called last so it sees both the final grid size and the shifted counts.
        FillGrid()

    End Sub


End Class
