' Writes the values of an ADOMD cell set into the pivot grid, picking a layout from how many axes
' the cell set has. Each cell's text comes from the server's formatted value, from the cell set
' caption used as a format picture, or from a measure's own format string. For KPI status or trend
' measures the text can be replaced by an icon from a 32-pixel or a 16-pixel image list. Grid
' positions, measure lookup, styles and stored cell values all go through members of the pivot
' table such as GetFirstRow, GetRowMeasure, SetGridString, SetCellStyle and SetCellValue. Measures
' are reset and relabelled before any value is written, and the shared PivotMeasure objects can be
' changed while cells are read.
Imports C1.Win.C1FlexGrid

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Fills the data area starting at GetFirstRow and GetFirstColumn. Every exception reaching the
    ''' outer Try is caught and dropped, so a failure part way through leaves the cells already
    ''' written in place and the rest unchanged.
    ''' </summary>
    Private Sub DisplayCellValuesAsError()
        Dim ColumnPosition As Integer
        Dim RowIndex As Integer
        ' statusIndex and smallStatusIndex are shared by all cells but are set to -1 before each
        ' KPI lookup, so a value from an earlier cell never carries over.
        Dim statusIndex As Integer
        Dim smallStatusIndex As Integer
        Dim aKpi As KPI
        Dim currentStyle As C1.Win.C1FlexGrid.CellStyle
        Try


            ' Grid coordinates of the top-left data cell; RowIndex and ColumnPosition below count
            ' from here rather than from zero.
            Dim firstRow As Integer = Me.GetFirstRow()
            Dim firstColumn As Integer = Me.GetFirstColumn()

            ' The cell set caption is the format picture passed to GetFormattedValueAsString
            ' whenever a cell's text does not come from its server formatted value.
            Dim APicture As String = CType(mvarCellSet.Caption, String)

            ' Base style for data cells. It is also the fallback when a cell ends up with no
            ' style, and in the multi-measure layout it marks a cell that still has the default
            ' look.
            Dim myStyle As C1.Win.C1FlexGrid.CellStyle = CType(Me.GridStyles("DataStyle"), C1.Win.C1FlexGrid.CellStyle)

            If Measures IsNot Nothing AndAlso Measures.Count > 0 Then
                'Set the column label header labels

                For Each aMeasure As PivotMeasure In Measures
                    ' Formats and column labels are reset before values are written, because the
                    ' loops below may set ShowAsPercentage on these same measure objects.
                    aMeasure.ResetFormat()
                    aMeasure.SetColumnLabel(0)
                Next 'Column Captions

            End If


            Select Case mvarCellSet.Axes.Count
                ' With no axes there is no grid to fill, so a single Error text is placed at the
                ' grid offset.
                Case 0
                    Me.SetGridString(Me.RowOffset, Me.ColOffset, "Error")
                    Me.SetCellStyle(Me.RowOffset, Me.ColOffset, myStyle)
                Case 1 'Display one value down the appropriate column
                    ' The outer counter moves down grid rows and the inner one across grid
                    ' columns, but cells are read by the inner counter alone. For example, with
                    ' Columns.Count 2, Rows.Count 3 and first row and column both 1, grid cells
                    ' (1,1) to (1,3) and (2,1) to (2,3) are written, each row from cell set
                    ' positions 0 to 2.
                    RowIndex = firstRow
                    For Colindex As Integer = 0 To Me.Columns.Count - 1
                        ColumnPosition = firstColumn
                        For columnIndex As Integer = 0 To Me.Rows.Count - 1
                            Dim cell As Cell = CType(mvarCellSet(columnIndex), Cell)
                            Me.SetGridString(RowIndex, ColumnPosition, cell.GetFormattedValueAsString(APicture))

                            Dim aMeasure As PivotMeasure = CType(Me.GetRowMeasure(RowIndex, ColumnPosition), PivotMeasure)
                            ' The data type is prepared only when the cell, its value and the
                            ' measure at that grid position are all present.
                            If cell IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso aMeasure IsNot Nothing Then
                                CellPropertyRoutines.PrepareMeasureDataType(cell, aMeasure)
                            End If

                            Me.SetCellStyle(RowIndex, ColumnPosition, myStyle)
                            ' SetCellValue stores the Cell object itself with the grid cell, after
                            ' its text and style have been set.
                            SetCellValue(RowIndex, ColumnPosition, cell)
                            ColumnPosition += 1
                        Next
                        RowIndex += 1
                    Next
                Case 2
                    'Much the same for a Crosstab where we have 2 dimensions on the pivotAxis.
                    Dim measureCount As Integer = CInt(Measures.Count)
                    RowIndex = firstRow
                    If measureCount = 0 Then
                        For Colindex As Integer = 0 To Me.Columns.Count - 1
                            ColumnPosition = firstColumn
                            For columnIndex As Integer = 0 To Me.Rows.Count - 1
                                ' The first index of Cells is the position on axis 0 and the
                                ' second the position on axis 1. The inner counter therefore walks
                                ' the column axis across the grid, while the outer counter walks
                                ' the row axis down it.
                                Dim cell As Cell = CType(mvarCellSet.Cells(columnIndex, Colindex), Cell)
                                Me.SetGridString(RowIndex, ColumnPosition, cell.GetFormattedValueAsString(APicture))
                                Me.SetCellStyle(RowIndex, ColumnPosition, myStyle)
                                SetCellValue(RowIndex, ColumnPosition, cell)
                                ColumnPosition += 1
                            Next
                            RowIndex += 1
                        Next
                    ElseIf measureCount = 1 Then
                        Dim aMeasure As PivotMeasure = CType(Me.Measures(0), PivotMeasure)
                        ' With one measure, its named grid style, when one exists, replaces
                        ' DataStyle as the base style for every cell in this layout.
                        If Me.GridStyles(aMeasure.Name) IsNot Nothing Then
                            myStyle = CType(Me.GridStyles(aMeasure.Name), C1.Win.C1FlexGrid.CellStyle)
                        End If
                        'If there is only one measure then simply display the values from the measure value on the columns
                        For Colindex As Integer = 0 To Me.Columns.Count - 1
                            ColumnPosition = firstColumn
                            For columnIndex As Integer = 0 To Me.Rows.Count - 1
                                'If the cell is a KPI header cell then do not alter it
                                If Me.GetCellPivotLevel(RowIndex, ColumnPosition) IsNot Nothing Then
                                    ColumnPosition += 1
                                    Continue For
                                End If

                                Dim cell As Cell = CType(mvarCellSet.Cells(columnIndex, Colindex), Cell)
                                Try
                                    ' The server's formatted text is preferred, and the caption
                                    ' picture is used only when that text is missing. If either
                                    ' call throws, the cell shows Error in the base style and
                                    ' processing goes on to the value step.
                                    If cell IsNot Nothing AndAlso cell.FormattedValue IsNot Nothing Then
                                        SetGridString(RowIndex, ColumnPosition, cell.FormattedValue)
                                    Else
                                        SetGridString(RowIndex, ColumnPosition, cell.GetFormattedValueAsString(APicture))
                                    End If
                                Catch ex As Exception
                                    Me.SetGridString(RowIndex, ColumnPosition, "Error")
                                    SetCellStyle(RowIndex, ColumnPosition, myStyle)
                                End Try


                                ' Any exception in this block, including CDbl failing on a
                                ' non-numeric value, skips the rest of the block. The cell's
                                ' CellProperties are then stored instead of the Cell, and the text
                                ' already written stays.
                                Try
                                    If cell.Value IsNot Nothing Then
                                        If aMeasure IsNot Nothing Then
                                            CellPropertyRoutines.PrepareMeasureDataType(cell, aMeasure)

                                            ' A formatted value such as " 12.5 % " trims to text
                                            ' ending in %, so the measure is flagged as a
                                            ' percentage. The flag is never cleared here, so one
                                            ' such cell marks the measure for all later cells.
                                            If Not aMeasure.ShowAsPercentage AndAlso Not String.IsNullOrEmpty(cell.FormattedValue) AndAlso cell.FormattedValue.Trim().EndsWith("%") Then
                                                aMeasure.ShowAsPercentage = True
                                            End If

                                            ' A measure format string overrides the text from the
                                            ' server and is applied to the cell value converted to
                                            ' Double.
                                            If Not String.IsNullOrEmpty(aMeasure.FormatString) Then
                                                Me.SetGridString(RowIndex, ColumnPosition, Format(CDbl(cell.Value), aMeasure.FormatString))
                                            End If
                                        End If

                                        ' Icons are considered only for KPI measures that have a
                                        ' named grid style, because that style is changed to
                                        ' centre the image and is then applied to the cell.
                                        If aMeasure IsNot Nothing AndAlso aMeasure.Kpi IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Me.GridStyles(aMeasure.Name) IsNot Nothing Then
                                            'Replace the value with an icon
                                            If GetStatus() IsNot Nothing Then
                                                statusIndex = -1
                                                If aMeasure.IsStatus Then
                                                    aKpi = CType(aMeasure.Kpi, KPI)
                                                    statusIndex = KPI.GetStatusIndex32(aKpi, Convert.ToString(cell.Value))
                                                ElseIf aMeasure.IsTrend Then
                                                    aKpi = CType(aMeasure.Kpi, KPI)
                                                    statusIndex = KPI.GetTrendIndex32(aKpi, Convert.ToString(cell.Value))
                                                End If

                                                ' An index of -1 means the measure is neither status
                                                ' nor trend, or the lookup returned -1, so the text
                                                ' stays. Otherwise the text is cleared so that only
                                                ' the image shows.
                                                If statusIndex <> -1 Then
                                                    Me.SetGridString(RowIndex, ColumnPosition, "")
                                                    Me.SetCellImage(RowIndex, ColumnPosition, GetStatus().Images(statusIndex))
                                                    ' ImageAlign is set on the shared named style, so
                                                    ' every cell that uses that style gets centred
                                                    ' images.
                                                    Me.GridStyles(aMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                    SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                End If
                                            Else
                                                smallStatusIndex = -1
                                                If aMeasure.IsStatus Then
                                                    aKpi = CType(aMeasure.Kpi, KPI)
                                                    smallStatusIndex = KPI.GetStatusIndex16(aKpi, Convert.ToString(cell.Value))
                                                ElseIf aMeasure.IsTrend Then
                                                    aKpi = CType(aMeasure.Kpi, KPI)
                                                    smallStatusIndex = KPI.GetTrendIndex16(aKpi, Convert.ToString(cell.Value))
                                                End If

                                                If smallStatusIndex <> -1 Then
                                                    Me.SetGridString(RowIndex, ColumnPosition, "")
                                                    Me.SetCellImage(RowIndex, ColumnPosition, GetStatus16().Images(smallStatusIndex))
                                                    Me.GridStyles(aMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                    SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                End If
                                            End If
                                        End If

                                        ' When KPI display is enabled, the status style from
                                        ' GetCellStatusType replaces whatever style was set above,
                                        ' including the icon style.
                                        If GetKPI() IsNot Nothing AndAlso GetKPI().Enabled AndAlso cell IsNot Nothing Then
                                            SetCellStyle(RowIndex, ColumnPosition, Me.GetCellStatusType(cell))
                                        End If
                                    End If

                                    SetCellValue(RowIndex, ColumnPosition, cell)
                                Catch ex As Exception
                                    SetCellValue(RowIndex, ColumnPosition, cell.CellProperties)
                                End Try

                                ' Any cell still without a style, for example because an exception
                                ' skipped the style steps, gets the base style.
                                If Me.GetCellStyle(RowIndex, ColumnPosition) Is Nothing Then
                                    Me.SetCellStyle(RowIndex, ColumnPosition, myStyle)
                                End If

                                ColumnPosition += 1
                            Next
                            RowIndex += 1
                        Next
                    Else
                        'Set up the multi-cell grid
                        For Colindex As Integer = 0 To Me.Columns.Count - 1
                            ColumnPosition = firstColumn
                            For columnIndex As Integer = 0 To Me.Rows.Count - 1
                                'If the cell is a KPI header cell then do not alter it
                                If Me.GetCellPivotLevel(RowIndex, ColumnPosition) IsNot Nothing Then
                                    ColumnPosition += 1
                                    Continue For
                                End If

                                Dim cell As Cell = CType(mvarCellSet.Cells(columnIndex, Colindex), Cell)

                                Try
                                    If cell IsNot Nothing AndAlso cell.FormattedValue IsNot Nothing Then
                                        SetGridString(RowIndex, ColumnPosition, cell.FormattedValue)
                                    Else
                                        ' Same fallback order as above: server formatted text
                                        ' first, then the caption picture, with Error in the base
                                        ' style if either throws.
                                        SetGridString(RowIndex, ColumnPosition, cell.GetFormattedValueAsString(APicture))
                                    End If
                                Catch ex As Exception
                                    Me.SetGridString(RowIndex, ColumnPosition, "Error")
                                    Me.SetCellStyle(RowIndex, ColumnPosition, myStyle)
                                End Try

                                Try
                                    If cell.Value IsNot Nothing Then
                                        ' In the multi-measure layout the measure is looked up for
                                        ' each grid position, so different cells can use different
                                        ' measures, styles and format strings.
                                        Dim aMeasure As PivotMeasure = CType(GetRowMeasure(RowIndex, ColumnPosition), PivotMeasure)
                                        If aMeasure IsNot Nothing Then
                                            If cell.Value IsNot Nothing Then
                                                CellPropertyRoutines.PrepareMeasureDataType(cell, aMeasure)

                                                ' As in the single-measure layout, a trailing % in
                                                ' the formatted text flags the measure as a
                                                ' percentage for every later cell that uses it.
                                                If Not aMeasure.ShowAsPercentage AndAlso Not String.IsNullOrEmpty(cell.FormattedValue) AndAlso cell.FormattedValue.Trim().EndsWith("%") Then
                                                    aMeasure.ShowAsPercentage = True
                                                End If

                                                If Not String.IsNullOrEmpty(aMeasure.FormatString) Then
                                                    Me.SetGridString(RowIndex, ColumnPosition, Format(CDbl(cell.Value), aMeasure.FormatString))
                                                End If
                                            End If

                                            ' The measure's named style is applied only when the
                                            ' cell has no style yet or still has the base style,
                                            ' so any other style already on the cell is kept.
                                            If Me.GridStyles(aMeasure.Name) IsNot Nothing Then
                                                currentStyle = CType(Me.GetCellStyle(RowIndex, ColumnPosition), C1.Win.C1FlexGrid.CellStyle)
                                                If currentStyle Is Nothing Then
                                                    SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                ElseIf String.Equals(currentStyle.Name, myStyle.Name) Then
                                                    SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                End If
                                            End If

                                            ' Same icon replacement as in the single-measure
                                            ' layout, using this cell's own measure and its named
                                            ' style.
                                            If aMeasure.Kpi IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Me.GridStyles(aMeasure.Name) IsNot Nothing Then
                                                'Replace the value with an icon
                                                If GetStatus() IsNot Nothing Then
                                                    statusIndex = -1
                                                    If aMeasure.IsStatus Then
                                                        aKpi = CType(aMeasure.Kpi, KPI)
                                                        statusIndex = KPI.GetStatusIndex32(aKpi, Convert.ToString(cell.Value))
                                                    ElseIf aMeasure.IsTrend Then
                                                        aKpi = CType(aMeasure.Kpi, KPI)
                                                        statusIndex = KPI.GetTrendIndex32(aKpi, Convert.ToString(cell.Value))
                                                    End If

                                                    If statusIndex <> -1 Then
                                                        Me.SetGridString(RowIndex, ColumnPosition, "")
                                                        Me.SetCellImage(RowIndex, ColumnPosition, GetStatus().Images(statusIndex))
                                                        Me.GridStyles(aMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                        SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                    End If
                                                Else
                                                    smallStatusIndex = -1
                                                    If aMeasure.IsStatus Then
                                                        aKpi = CType(aMeasure.Kpi, KPI)
                                                        smallStatusIndex = KPI.GetStatusIndex16(aKpi, Convert.ToString(cell.Value))
                                                    ElseIf aMeasure.IsTrend Then
                                                        aKpi = CType(aMeasure.Kpi, KPI)
                                                        smallStatusIndex = KPI.GetTrendIndex16(aKpi, Convert.ToString(cell.Value))
                                                    End If

                                                    If smallStatusIndex <> -1 Then
                                                        Me.SetGridString(RowIndex, ColumnPosition, "")
                                                        Me.SetCellImage(RowIndex, ColumnPosition, GetStatus16().Images(smallStatusIndex))
                                                        Me.GridStyles(aMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                        SetCellStyle(RowIndex, ColumnPosition, Me.GridStyles(aMeasure.Name))
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' As above, an enabled KPI overrides the cell style with
                                        ' its status style after any icon has been placed.
                                        If GetKPI() IsNot Nothing AndAlso GetKPI().Enabled AndAlso cell IsNot Nothing Then
                                            SetCellStyle(RowIndex, ColumnPosition, Me.GetCellStatusType(cell))
                                        End If
                                    End If

                                    SetCellValue(RowIndex, ColumnPosition, cell)
                                Catch ex As Exception
                                    ' When any step above throws, the cell's CellProperties are
                                    ' stored in place of the Cell object, and the text already
                                    ' written stays.
                                    SetCellValue(RowIndex, ColumnPosition, cell.CellProperties)
                                End Try

                                If Me.GetCellStyle(RowIndex, ColumnPosition) Is Nothing Then
                                    Me.SetCellStyle(RowIndex, ColumnPosition, myStyle)
                                End If

                                ColumnPosition += 1
                            Next
                            RowIndex += 1
                        Next
                    End If
                Case 3

                    ' The third axis, at index 2, is read here and its tuple count is checked
                    ' before the loop over its tuples.
                    Dim xAxis As Microsoft.AnalysisServices.AdomdClient.Axis = CType(mvarCellSet.Axes(2), Microsoft.AnalysisServices.AdomdClient.Axis)

                    If xAxis.Set.Tuples.Count > 1 Then
                        'Set up a nD cellSet
                        For Pagination As Integer = 0 To xAxis.Set.Tuples.Count - 1
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub
End Class
