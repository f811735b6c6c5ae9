' Marks empty cells of the pivot grid as errors once a cell set has been displayed. The single
' method first reads the grid offsets and styles and resets every measure's unique-name flag and
' cell style. It then branches on how many axes mvarCellSet has. With zero axes it checks one
' cell; with one or two it walks every cell from the offsets to the grid's last row and column,
' writing "Error" wherever GetCellValue returns Nothing. Any exception inside the method is caught
' and discarded.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer.Adomd


Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Cells that already hold a value are left untouched; only cells whose value is Nothing get
    ''' the text "Error" and style_error, within the range chosen by the axis count.
    ''' </summary>
    Private Sub DisplayCellValuesAsError2()
        Dim col As Integer
        Dim row As Integer
        Try

            ' Scanning starts at these offsets. For example, with ColumnOffset 2 and five grid
            ' columns, columns 2, 3 and 4 of each row are checked.
            Dim column_start As Integer = Me.ColumnOffset
            Dim row_start As Integer = Me.RowOffset

            Dim format As String = mvarCellSet.ToString()
            Dim style_normal As CellStyle = CType(Me.Styles("DataStyle"), CellStyle)
            Dim style_error As CellStyle = Nothing

            ' Any existing "DataStyleError" entry is dropped, and style_error then refers to the
            ' "DataStyle" style, so cells marked as errors look like normal data cells.
            If Not (Me.Styles("DataStyleError") Is Nothing) Then
                Me.Styles.Remove("DataStyleError")
            End If

            style_error = CType(Me.Styles("DataStyle"), CellStyle)

            ' A missing or empty measure list skips this reset; otherwise each measure gets
            ' IncludeMemberUniqueName(True) and CellStyle 0 before the grid is scanned.
            If (Me.Measures IsNot Nothing AndAlso (Me.Measures.Count > 0)) Then
                For Each measure As PivotMeasure In Me.Measures
                    measure.IncludeMemberUniqueName(True)

                    measure.CellStyle = 0
                Next
            End If

            ' The axis count of the cell set decides how much of the grid is checked.
            Select Case mvarCellSet.Axes.Count
                Case 0
                    ' With no axes the result is a single value, so only the cell at the first
                    ' non-fixed row and column is tested.
                    If Me.GetCellValue(Me.FixedRows, Me.FixedColumns) Is Nothing Then
                        Me.SetString(Me.FixedRows, Me.FixedColumns, "Error")
                        Me.SetCellStyle(Me.FixedRows, Me.FixedColumns, style_error)
                    End If
                Case 1
                    row = row_start
                    ' This loop runs Rows.Count - row_start times, so row moves from row_start to
                    ' the last row; for example, 4 rows with RowOffset 1 visit rows 1, 2 and 3. If
                    ' the offset is at or past the row count, nothing is visited.
                    For i As Integer = 0 To (Me.Rows.Count - 1 - row_start)
                        col = column_start
                        For k As Integer = 0 To (Me.Columns.Count - 1 - column_start)
                            If Me.GetCellValue(row, col) Is Nothing Then
                                Me.SetString(row, col, "Error")
                                Me.SetCellStyle(row, col, style_error)
                            End If
                            col = col + 1
                        Next

                        row = row + 1
                    Next
                Case 2
                    ' A Nothing measure list counts as zero measures, so the branches below never
                    ' read from it.
                    Dim measure_count As Integer = If(Me.Measures Is Nothing, 0, Me.Measures.Count)
                    row = row_start

                    If (measure_count = 0) Then
                        For i As Integer = 0 To (Me.Rows.Count - 1 - row_start)
                            col = column_start
                            For k As Integer = 0 To (Me.Columns.Count - 1 - column_start)
                                If Me.GetCellValue(row, col) Is Nothing Then
                                    Me.SetString(row, col, "Error")
                                    Me.SetCellStyle(row, col, style_error)
                                End If
                                col = col + 1
                            Next

                            row = row + 1
                        Next
                    ElseIf (measure_count = 1) Then
                        Dim measure As PivotMeasure = Me.Measures(0)
                        ' A style named after the measure's caption unique name is looked up only
                        ' when one exists; the scan below still marks empty cells with
                        ' style_error.
                        If Not Me.Styles(measure.CaptionUniqueName) Is Nothing Then
                            style_normal = CType(Me.Styles(measure.CaptionUniqueName), CellStyle)
                        End If
                        For i As Integer = 0 To (Me.Rows.Count - 1 - row_start)
                            col = column_start
                            For k As Integer = 0 To (Me.Columns.Count - 1 - column_start)
                                If Me.GetCellValue(row, col) Is Nothing Then
                                    Me.SetString(row, col, "Error")
                                    Me.SetCellStyle(row, col, style_error)
                                End If
                                col = col + 1
                            Next

                            row = row + 1
                        Next
                    Else
                        ' With two or more measures, every cell from the offsets onward is checked
                        ' in the same way.
                        For i As Integer = 0 To (Me.Rows.Count - 1 - row_start)
                            col = column_start
                            For k As Integer = 0 To (Me.Columns.Count - 1 - column_start)
                                If Me.GetCellValue(row, col) Is Nothing Then
                                    Me.SetString(row, col, "Error")
                                    Me.SetCellStyle(row, col, style_error)
                                End If
                                col = col + 1
                            Next

                            row = row + 1
                        Next
                    End If
                Case 3
                    ' With three axes, the axis at index 2 is taken as the chapter axis and its
                    ' tuple count is tested; no cells are marked in this case.
                    Dim chapters As Axis = CType(mvarCellSet.Axes(2), Axis)
                    If (chapters.Set.Tuples.Count > 1) Then
                        Dim i As Integer

                        For i = 0 To chapters.Set.Tuples.Count - 1
                        Next i
                    End If
            End Select

        Catch ex As Exception
        End Try

    End Sub


End Class
