' Fills the data area of the pivot grid from the ADOMD cell set held in mvarCellSet, choosing a
' layout from the number of axes the cell set has. A scalar result goes into a single measure
' cell. One- and two-axis results are walked row by row from RowFirstCellOffset and
' ColumnFirstCellOffset, writing each cell's text, style and source cell into the grid. For two
' axes, the number of selected measures decides between plain values, one measure's format and KPI
' images for every cell, or a per-cell measure lookup. Parent-row and parent-column styles are
' painted last, unless conditional formatting is on.
Option Strict On

Imports Cydalio.Olap.Data
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

''' <summary>
'''     AdomdPivotTable class.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Any pivot cells from an earlier fill are cleared first. The grid is then rewritten in place,
    ''' so cells outside the cell set's extent keep whatever they held before.
    ''' </summary>
    Private Sub DisplayCellValues()
        Dim r, c As Integer

        ' ClearPivotCells runs only when the collection already holds entries, so a first fill on
        ' an empty grid skips it.
        If Me.PivotCells.Count > 0 Then
            Me.ClearPivotCells()
        End If

        Try
            ' r and c mark the top-left data cell. Every loop below starts its grid row and column
            ' counters here, and the parent-style bands at the end start from the same offsets.
            r = Me.RowFirstCellOffset
            c = Me.ColumnFirstCellOffset

            'set the data
            Dim Lookups As String = CStr(mvarCellSet)

            'get this grid's Data cell style.
            Dim s As C1.Win.C1FlexGrid.CellStyle = CType(Me.Styles.Item("DataStyle"), C1.Win.C1FlexGrid.CellStyle)

            'Measure Captions
            If Not (Me.PivotDefinition.SelectedMeasures Is Nothing) AndAlso Me.PivotDefinition.SelectedMeasures.Count > 0 Then
                ' Each selected measure has its format properties repopulated and its StyleIndex
                ' reset to 0 before any grid cell is written. The two-axis branches read those
                ' measure objects while filling cells.
                Dim h As PivotMeasure
                For Each h In CType(Me.PivotDefinition.SelectedMeasures, List(Of PivotMeasure))
                    h.PopulateFormatProperties()
                    h.StyleIndex = 0
                Next h

            End If

            ' The axis count picks the layout: 0 gives one value, 1 gives a row of columns, and 2
            ' gives a full grid. A count of 3 exits, and any other count matches no case, so
            ' nothing is written.
            Select Case CType(mvarCellSet, AdomdClient.CellSet).Axes.Count
                Case 0  'scalar
                    'single value of type SummaryMeasure
                    SetCellValue(Me.FirstMeasureRow, Me.FirstMeasureColumn, CType(CType(mvarCellSet, AdomdClient.CellSet).Cells(0), AdomdClient.Cell).LookupValue(Lookups))
                Case 1  'vector
                    'sum of columns

                    Dim fr, fc As Integer    'first pivot row and column
                    Dim r2, c2 As Integer
                    Dim cel As AdomdClient.Cell    'cell object
                    Dim dt As PivotMeasure

                    fr = r
                    ' The grid is filled FixedRowsCount by FixedColumnsCount, with fr and fc
                    ' advancing alongside the loop indexes from the first data cell.
                    For r2 = 0 To Me.PivotDefinition.FixedRowsCount - 1
                        fc = c
                        For c2 = 0 To Me.PivotDefinition.FixedColumnsCount - 1
                            ' Cells is indexed by the column counter only, so each pass of the row
                            ' loop reads the same cells. With FixedRowsCount 2 and
                            ' FixedColumnsCount 3, cells 0 to 2 are written on both grid rows.
                            cel = CType(CType(mvarCellSet, AdomdClient.CellSet).Cells(c2), AdomdClient.Cell)
                            SetCellValue(fr, fc, cel.LookupValue(Lookups))
                            ' The measure is looked up by grid position after the value has been
                            ' written. The data-type preparation below runs only when both the
                            ' cell value and that measure exist.
                            dt = CType(GetPivotMeasure(fr, fc), PivotMeasure)
                            If Not cel Is Nothing AndAlso Not cel.Value Is Nothing Then
                                If Not dt Is Nothing Then
                                    'Modify the values for number values so that
                                    'they are number values for Excel, not strings.
                                    CellPropertyRoutines.PrepareMeasureDataType(cel, dt)
                                End If

                            End If
                            SetCellStyle(fr, fc, s)
                            SetPivotCell(fr, fc, cel)
                            fc = fc + 1
                        Next c2
                        fr = fr + 1
                    Next r2
                Case 2  '2 dimensional
                    Dim me1 As Integer

                    ' The number of selected measures decides how a two-axis result is formatted:
                    ' none, exactly one, or several.
                    me1 = Me.PivotDefinition.SelectedMeasures.Count
                    Select Case me1
                        Case 0
                            Dim fr, fc As Integer    'first pivot row and column
                            Dim r2, c2 As Integer
                            Dim cel As AdomdClient.Cell    'cell object
                            fr = r
                            For r2 = 0 To Me.PivotDefinition.FixedRowsCount - 1
                                fc = c
                                For c2 = 0 To Me.PivotDefinition.FixedColumnsCount - 1
                                    ' Cells(c2, r2) takes the column ordinal first and the row
                                    ' ordinal second. With r = 3 and c = 2, cell (1, 0) lands at
                                    ' grid row 3, column 3.
                                    cel = CType(mvarCellSet, AdomdClient.CellSet).Cells(c2, r2)
                                    SetCellValue(fr, fc, cel.LookupValue(Lookups))
                                    SetCellStyle(fr, fc, s)
                                    SetPivotCell(fr, fc, cel)
                                    fc = fc + 1
                                Next c2
                                fr = fr + 1
                            Next r2
                        Case 1
                            'Have only one measure selected to be displayed for the 2 dimensional cellset
                            'TFS SP 2280
                            'get the measure
                            Dim m As PivotMeasure = CType(Me.PivotDefinition.SelectedMeasures, List(Of PivotMeasure))(0)
                            'if the measure style is available use it for each cell style
                            If Not Me.Styles.Item(m.Style) Is Nothing Then
                                ' When the grid has a style under the measure's Style name, it
                                ' replaces the base data style for every cell written in this
                                ' branch.
                                s = CType(Me.Styles.Item(m.Style), C1.Win.C1FlexGrid.CellStyle)
                            End If
                            Dim cel As AdomdClient.Cell
                            Dim fr, fc As Integer    'first pivot row and column
                            Dim r2, c2 As Integer
                            fr = r
                            For r2 = 0 To Me.PivotDefinition.FixedRowsCount - 1
                                fc = c
                                For c2 = 0 To Me.PivotDefinition.FixedColumnsCount - 1
                                    cel = CType(mvarCellSet, AdomdClient.CellSet).Cells(c2, r2)
                                    ' The server's formatted text is preferred. LookupValue
                                    ' supplies the text only when the cell or its FormattedValue
                                    ' is missing.
                                    If Not cel Is Nothing AndAlso Not cel.FormattedValue Is Nothing Then
                                        SetCellValue(fr, fc, cel.FormattedValue)
                                    Else
                                        SetCellValue(fr, fc, cel.LookupValue(Lookups))
                                    End If
                                    If Not cel Is Nothing AndAlso Not cel.Value Is Nothing Then
                                        'see if measure not set to number value
                                        If Not m Is Nothing Then
                                            'Modify the values for number values so that
                                            'they are number values for Excel, not strings.
                                            CellPropertyRoutines.PrepareMeasureDataType(cel, m)
                                            ' For non-KPI measures, any formatted value containing
                                            ' "%" sets IncludePercentChar on the shared measure
                                            ' object. The flag is never cleared in this method, so
                                            ' one percent value marks the measure for all cells.
                                            If Not m.IsKpi AndAlso Not String.IsNullOrEmpty(cel.FormattedValue) Then
                                                If cel.FormattedValue.Contains("%") Then
                                                    m.IncludePercentChar = True
                                                End If
                                            End If
                                            ' A non-empty measure Format overrides the server
                                            ' text: the raw value is converted with CDec and
                                            ' reformatted. A value CDec cannot convert throws,
                                            ' which ends the whole fill through the Catch block.
                                            If Not String.IsNullOrEmpty(m.Format) Then
                                                SetCellValue(fr, fc, Format(CDec(cel.Value), m.Format))
                                            End If
                                        End If
                                    End If
                                    SetCellStyle(fr, fc, s)
                                    'Use the style associated with the measure
                                    If Not m Is Nothing AndAlso Not m.KpiStatusSet Is Nothing AndAlso Not cel.Value Is Nothing Then
                                        If Not Me.Styles.Item(m.Style) Is Nothing Then
                                            If Not Me.KpiImageStringTable Is Nothing Then
                                                ' -1 means no image was found for this value. Status
                                                ' is checked before trend, so a measure flagged as
                                                ' both is treated as a status KPI.
                                                Dim StatusIndex As Integer = -1
                                                If m.IsKpiStatus Then
                                                    StatusIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(CType(m.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                ElseIf m.IsKpiTrend Then
                                                    StatusIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(CType(m.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                End If
                                                If Not StatusIndex = -1 Then
                                                    ' The text is blanked so that only the image shows.
                                                    ' The tag holds the string-table entry at the
                                                    ' returned index, so that index must be valid for
                                                    ' KpiImageStringTable.
                                                    SetCellValue(fr, fc, "")
                                                    SetCellTag(fr, fc, Me.KpiImageStringTable.StringTable.Item(StatusIndex))
                                                    ' ImageAlign is set on the named style itself, so
                                                    ' every cell that uses that style centres its image,
                                                    ' not just this one.
                                                    Me.Styles.Item(m.Style).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                    SetCellStyle(fr, fc, s)
                                                End If
                                            Else
                                                'TFS9958
                                                'see if the row column measure member properties for images
                                                'have been set.
                                                Dim RowColImageIndex As Integer = -1
                                                If m.IsKpiStatus Then
                                                    RowColImageIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(CType(m.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                ElseIf m.IsKpiTrend Then
                                                    RowColImageIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(CType(m.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                End If
                                                If Not RowColImageIndex = -1 Then
                                                    SetCellValue(fr, fc, "")
                                                    SetCellTag(fr, fc, Me.RowColImageStringTable.StringTable.Item(RowColImageIndex))
                                                    Me.Styles.Item(m.Style).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                    SetCellStyle(fr, fc, s)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' A conditional style is applied after the measure and KPI
                                    ' styling, so it wins over both for this cell. The pivot cell
                                    ' is still recorded afterwards.
                                    If Not Me.ConditionalFormatting Is Nothing AndAlso Me.ConditionalFormatting.Enabled AndAlso Not cel Is Nothing Then
                                        SetCellStyle(fr, fc, GetConditionalCellStyle(cel))
                                    End If
                                    ' The source ADOMD cell is passed with its grid position so
                                    ' that this grid cell is tied back to its cell-set cell.
                                    SetPivotCell(fr, fc, cel)
                                    fc = fc + 1
                                Next c2
                                fr = fr + 1
                            Next r2
                        ' With two or more measures, each grid cell looks up its own measure by
                        ' position, and that measure supplies its format, style and KPI images.
                        Case Else
                            Dim fr, fc As Integer    'first pivot row and column
                            Dim r2, c2 As Integer
                            Dim cel As AdomdClient.Cell    'cell object
                            Dim dt As PivotMeasure
                            fr = r
                            For r2 = 0 To Me.PivotDefinition.FixedRowsCount - 1
                                fc = c
                                For c2 = 0 To Me.PivotDefinition.FixedColumnsCount - 1
                                    cel = CType(mvarCellSet, AdomdClient.CellSet).Cells(c2, r2)
                                    If Not cel Is Nothing AndAlso Not cel.FormattedValue Is Nothing Then
                                        SetCellValue(fr, fc, cel.FormattedValue)
                                    Else
                                        SetCellValue(fr, fc, cel.LookupValue(Lookups))
                                    End If
                                    SetCellStyle(fr, fc, s)
                                    If Not cel Is Nothing Then
                                        dt = CType(GetPivotMeasure(fr, fc), PivotMeasure)
                                        If Not dt Is Nothing Then
                                            If Not cel.Value Is Nothing Then
                                                'Modify the values for number values so that
                                                'they are number values for Excel, not strings.
                                                CellPropertyRoutines.PrepareMeasureDataType(cel, dt)
                                                If Not dt.IsKpi AndAlso Not String.IsNullOrEmpty(cel.FormattedValue) Then
                                                    If cel.FormattedValue.Contains("%") Then
                                                        dt.IncludePercentChar = True
                                                    End If
                                                End If
                                                If Not String.IsNullOrEmpty(dt.Format) Then
                                                    SetCellValue(fr, fc, Format(CDec(cel.Value), dt.Format))
                                                End If
                                            End If
                                            If Not Me.Styles.Item(dt.Style) Is Nothing Then
                                                ' The measure style replaces only the base data
                                                ' style (matched by name) or an empty style slot.
                                                ' Any other style already on the cell is kept.
                                                Dim c3 As C1.Win.C1FlexGrid.CellStyle = CType(CellStyles(fr, fc), C1.Win.C1FlexGrid.CellStyle)
                                                If Not c3 Is Nothing Then
                                                    If String.Equals(c3.Name, s.Name) Then
                                                        SetCellStyle(fr, fc, Me.Styles.Item(dt.Style))
                                                    End If
                                                Else
                                                    SetCellStyle(fr, fc, Me.Styles.Item(dt.Style))
                                                End If
                                            End If
                                            ' The KPI handling here mirrors the single-measure
                                            ' branch, except that the measure comes from the
                                            ' cell's position. The image cell gets the measure's
                                            ' own named style rather than s.
                                            If Not dt.KpiStatusSet Is Nothing AndAlso Not cel.Value Is Nothing Then
                                                If Not Me.Styles.Item(dt.Style) Is Nothing Then
                                                    If Not Me.KpiImageStringTable Is Nothing Then
                                                        Dim StatusIndex As Integer = -1
                                                        If dt.IsKpiStatus Then
                                                            StatusIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(CType(dt.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                        ElseIf dt.IsKpiTrend Then
                                                            StatusIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(CType(dt.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                        End If
                                                        If Not StatusIndex = -1 Then
                                                            SetCellValue(fr, fc, "")
                                                            SetCellTag(fr, fc, Me.KpiImageStringTable.StringTable.Item(StatusIndex))
                                                            Me.Styles.Item(dt.Style).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                            SetCellStyle(fr, fc, Me.Styles.Item(dt.Style))
                                                        End If
                                                    Else
                                                        'TFS9958
                                                        'check to see if there are images defined in the measure member properties that need to be
                                                        'displayed in the row column index measures
                                                        Dim RowColImageIndex As Integer = -1
                                                        If dt.IsKpiStatus Then
                                                            RowColImageIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(CType(dt.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                        ElseIf dt.IsKpiTrend Then
                                                            RowColImageIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(CType(dt.KpiStatusSet, Cydalio.Connectors.Olap.KPI), CStr(cel.Value))
                                                        End If
                                                        If Not RowColImageIndex = -1 Then
                                                            SetCellValue(fr, fc, "")
                                                            SetCellTag(fr, fc, Me.RowColImageStringTable.StringTable.Item(RowColImageIndex))
                                                            Me.Styles.Item(dt.Style).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                            SetCellStyle(fr, fc, Me.Styles.Item(dt.Style))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' Conditional formatting, when enabled, is applied after
                                        ' the measure and KPI styles for non-null cells, so its
                                        ' style has the final say.
                                        If Not Me.ConditionalFormatting Is Nothing AndAlso Me.ConditionalFormatting.Enabled AndAlso Not cel Is Nothing Then
                                            SetCellStyle(fr, fc, GetConditionalCellStyle(cel))
                                        End If
                                    Else
                                        ' A missing cell gets only the base data style, with no
                                        ' measure, KPI or conditional styling.
                                        SetCellStyle(fr, fc, s)
                                    End If
                                    SetPivotCell(fr, fc, cel)
                                    fc = fc + 1
                                Next c2
                                fr = fr + 1
                            Next r2
                    End Select
                    ' When conditional formatting is enabled, the method leaves the outer Select
                    ' here. The parent-row and parent-column bands are therefore never painted
                    ' over conditional styles.
                    If Not Me.ConditionalFormatting Is Nothing AndAlso Me.ConditionalFormatting.Enabled Then Exit Select
                    ' Rows listed in mvarDataParentStyleRows are repainted with the
                    ' DataStyleParentRow style across the data columns.
                    If mvarDataParentStyleRows.Count > 0 Then
                        Dim lParentRowStyle As C1.Win.C1FlexGrid.CellStyle = CType(Me.Styles.Item("DataStyleParentRow"), C1.Win.C1FlexGrid.CellStyle)
                        ' A missing parent-row style exits the outer Select, which also skips the
                        ' parent-column styling below.
                        If lParentRowStyle Is Nothing Then Exit Select
                        ' Rows are painted only when data starts after column 0. Each listed row
                        ' is styled from column c to the last grid column: with c = 2 and
                        ' Cols.Count = 6, that is columns 2 to 5.
                        If c > 0 Then
                            Dim MeasureRow As Integer
                            Dim col, colIndex As Integer
                            For Each MeasureRow In mvarDataParentStyleRows
                                col = c
                                For colIndex = c To Me.Cols.Count - 1
                                    SetCellStyle(MeasureRow, col, lParentRowStyle)
                                    col = col + 1
                                Next
                            Next
                        End If
                    End If
                    ' Columns listed in mvarDataParentStyleCols get the DataStyleParentColumn
                    ' style from row r down to the last grid row. Where a row band and a column
                    ' band cross, this overwrites the row style.
                    If mvarDataParentStyleCols.Count > 0 Then
                        Dim lParentColStyle As C1.Win.C1FlexGrid.CellStyle = CType(Me.Styles.Item("DataStyleParentColumn"), C1.Win.C1FlexGrid.CellStyle)
                        If lParentColStyle Is Nothing Then Exit Select
                        ' Columns are painted only when data starts below row 0; a missing
                        ' parent-column style exits without painting any.
                        If r > 0 Then
                            Dim MeasureColumn As Integer
                            Dim row, rowIndex As Integer
                            For Each MeasureColumn In mvarDataParentStyleCols
                                row = r
                                For rowIndex = r To Me.Rows.Count - 1
                                    SetCellStyle(row, MeasureColumn, lParentColStyle)
                                    row = row + 1
                                Next
                            Next
                        End If
                    End If
                Case 3
                    ' A three-axis cell set is left undisplayed, although any earlier pivot cells
                    ' have already been cleared.
                    Exit Select
            End Select
        Catch ex As Exception
            ' Any exception stops the fill partway. Cells written so far stay as they are, and
            ' RecoverFromError is called.
            RecoverFromError()
        End Try
    End Sub
End Class
