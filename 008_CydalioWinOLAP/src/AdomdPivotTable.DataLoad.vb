' Fills the data area of the pivot grid from the current ADOMD cell set. For each cell it writes
' the text, style, cell properties, an optional KPI image and any matching notes. The single
' method first hides every loaded note and resets the configured measures. It then branches on the
' number of axes in mvarCellSet: no axes fills one scalar cell, one axis walks a flattened cell
' array, and two axes walk columns and rows with handling chosen by how many measures are
' configured. Notes matched during the walk are gathered in a local list, and at the end that list
' replaces both LoadedCellNotes and the pivot data's note collection.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Expects mvarCellSet, PivotSettings and DataStyleCollection to be populated before it runs.
    ''' The work runs in a fixed order: hide notes, reset measures, fill cells, then rebuild the
    ''' note collections from what was matched. Reordering those steps would either show stale notes
    ''' or discard the matches just made. Grid positions start at FirstDataColumn and FirstDataRow
    ''' and advance by one for each cell-set position, bounded by ColumnMaxAuto and RowMaxAuto.
    ''' </summary>
    Private Sub DisplayCellValuesAndNotes()
        ' Collects copies of the notes whose key matches a cell written in this pass; it becomes
        ' the only source of notes when the collections are rebuilt at the end.
        Dim DisplayedCellNotes As New PivotCellNotes
        Dim FiscalMonth As String
        Dim GridCellStyle As CellStyle
        Dim RowIndex As Integer
        Dim ColIndex As Integer
        Dim CurrentColIndex As Integer
        Dim CurrentRowIndex As Integer
        Dim Cell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim Measure As PivotMeasure
        Dim CurrentRowIndex1 As Integer
        Dim CurrentColIndex1 As Integer
        Dim OtherGridCellStyle As CellStyle
        Dim CellIndex As Integer
        Dim ImageIndex As Integer
        Dim MeasureKpi As KPI
        Dim CellKey As CVStrings
        Dim LoadedNote As PivotCellNote
        Dim NCellNotes As PivotCellNotes
        Dim NCellNote As PivotCellNote
        Dim axe As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim MeasureCount As Integer
        Try
            'берем все заметки
            For Each LoadedNote In LoadedCellNotes
                ' Every note starts hidden, so a note ends visible only if its cell is found again
                ' during this fill.
                LoadedNote.Visible = False
            Next
            '
            ColIndex = FirstDataColumn
            RowIndex = FirstDataRow
            '
            FiscalMonth = CStr(mvarCellSet.FiscalMonth)
            ' The default style for data cells. In the single-measure branch it is replaced by
            ' that measure's own style when one is registered.
            GridCellStyle = CType(DataStyleCollection("DataStyle"), CellStyle)
            ' With no measures configured the reset is skipped. Otherwise every measure has its
            ' data type and value count cleared before the cells below call PrepareMeasureDataType
            ' on it.
            If PivotSettings.MeasureCollection Is Nothing OrElse PivotSettings.MeasureCollection.Count <= 0 Then
            Else
                For Each Measure In PivotSettings.MeasureCollection
                    Measure.ResetDataType()
                    Measure.ValueCount = 0
                Next
            End If
            ' The number of axes in the cell set decides how cell-set positions map to grid
            ' positions.
            Select Case mvarCellSet.Axes.Count
                Case 0
                    ' A query with no axes returns a single value at ordinal 0. It goes to the
                    ' dedicated scalar position and gets no style, properties or notes.
                    SetExtendedGridCellValue(ScalarCellColumn, ScalarCellRow, GetCellValueInString(mvarCellSet(0), FiscalMonth))
                Case 1
                    CurrentColIndex = ColIndex
                    ' With one axis the cells are read by flat ordinal, column counter times
                    ' RowMaxAuto plus row counter. For example, with RowMaxAuto = 3, column
                    ' counter 1 and row counter 2 read ordinal 5 and write it to grid cell
                    ' (FirstDataColumn + 1, FirstDataRow + 2).
                    For CurrentColIndex1 = 0 To PivotSettings.ColumnMaxAuto - 1
                        CurrentRowIndex = RowIndex
                        For CurrentRowIndex1 = 0 To PivotSettings.RowMaxAuto - 1
                            Cell = CType(mvarCellSet(CurrentColIndex1 * PivotSettings.RowMaxAuto + CurrentRowIndex1), Microsoft.AnalysisServices.AdomdClient.Cell)
                            SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, GetCellValueInString(Cell, FiscalMonth))
                            ' The measure is looked up by grid position, so neighbouring cells can
                            ' belong to different measures.
                            Measure = DirectCast(FindMeasureByIndex(CurrentColIndex, CurrentRowIndex), PivotMeasure)
                            ' Only cells that carry a value update the measure's data type; empty
                            ' or missing cells are still styled and given properties.
                            If Cell Is Nothing OrElse Cell.Value Is Nothing Then
                            Else
                                If Measure IsNot Nothing Then CellPropertyRoutines.PrepareMeasureDataType(Cell, Measure)
                            End If
                            SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                            SetCellProperties(CurrentColIndex, CurrentRowIndex, Cell)
                            CurrentRowIndex = CurrentRowIndex + 1
                        Next
                        CurrentColIndex = CurrentColIndex + 1
                    Next
                Case 2
                    ' A missing measure collection counts as zero measures, which sends the fill
                    ' down the plain branch.
                    MeasureCount = If(PivotSettings.MeasureCollection Is Nothing, 0, PivotSettings.MeasureCollection.Count)
                    CurrentColIndex = ColIndex
                    If MeasureCount = 0 Then
                        ' Without measures, cells get text, the default style and properties only,
                        ' with no KPI images, formatting overrides or notes.
                        For CurrentColIndex1 = 0 To PivotSettings.ColumnMaxAuto - 1
                            CurrentRowIndex = RowIndex
                            For CurrentRowIndex1 = 0 To PivotSettings.RowMaxAuto - 1
                                Cell = CType(mvarCellSet.Cells(CurrentRowIndex1, CurrentColIndex1), Microsoft.AnalysisServices.AdomdClient.Cell)
                                SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, GetCellValueInString(Cell, FiscalMonth))
                                SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                SetCellProperties(CurrentColIndex, CurrentRowIndex, Cell)
                                CurrentRowIndex = CurrentRowIndex + 1
                            Next
                            CurrentColIndex = CurrentColIndex + 1
                        Next
                    Else
                        ' With exactly one measure every cell belongs to MeasureCollection(0), so
                        ' the measure and its registered style are chosen once for the whole grid.
                        If MeasureCount = 1 Then
                            Measure = PivotSettings.MeasureCollection(0)
                            If DataStyleCollection(Measure.Name) IsNot Nothing Then
                                GridCellStyle = CType(DataStyleCollection(Measure.Name), CellStyle)
                            End If
                            For CurrentColIndex1 = 0 To PivotSettings.ColumnMaxAuto - 1
                                CurrentRowIndex = RowIndex
                                For CurrentRowIndex1 = 0 To PivotSettings.RowMaxAuto - 1
                                    Cell = CType(mvarCellSet.Cells(CurrentRowIndex1, CurrentColIndex1), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    ' The provider's formatted text is preferred.
                                    ' GetCellValueInString is the fallback when the cell is
                                    ' missing or has no formatted value.
                                    If Cell IsNot Nothing AndAlso Cell.FormattedValue IsNot Nothing Then
                                        SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, Cell.FormattedValue)
                                    Else
                                        SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, GetCellValueInString(Cell, FiscalMonth))
                                    End If
                                    If Cell IsNot Nothing AndAlso Cell.Value IsNot Nothing Then
                                        If Measure IsNot Nothing Then
                                            CellPropertyRoutines.PrepareMeasureDataType(Cell, Measure)
                                            ' IsPercent is never reset here, so once one cell
                                            ' marks the measure it stays marked. A formatted value
                                            ' such as "12.5 %" ends with "%" after trimming and
                                            ' sets it.
                                            If Measure.IsPercent OrElse String.IsNullOrEmpty(Cell.FormattedValue) Then
                                            Else
                                                If Cell.FormattedValue.Trim().EndsWith("%") Then Measure.IsPercent = True
                                            End If
                                            ' A non-empty FormatString on the measure overrides
                                            ' the provider's text. For example, value 1234.5 with
                                            ' "#,##0.00" becomes "1,234.50", with separators
                                            ' following the current culture.
                                            If Not String.IsNullOrEmpty(Measure.FormatString) Then SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, Format(CDbl(Cell.Value), Measure.FormatString))
                                        End If
                                    End If
                                    SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                    ' A KPI image is considered only when the measure has a KPI,
                                    ' the cell has a value, and the measure has its own registered
                                    ' style.
                                    If Measure IsNot Nothing AndAlso Measure.MeasureKPI IsNot Nothing AndAlso Cell IsNot Nothing AndAlso Cell.Value IsNot Nothing Then
                                        If DataStyleCollection(Measure.Name) IsNot Nothing Then
                                            ' The 32-pixel list is used whenever it exists,
                                            ' otherwise the 16-pixel list. A status KPI takes
                                            ' precedence over a trend KPI, and ImageIndex stays -1
                                            ' when the measure is neither, leaving the cell's text
                                            ' in place.
                                            If KpiImageList32 IsNot Nothing Then
                                                ImageIndex = -1
                                                If Measure.IsStatusKpi Then
                                                    MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                    ImageIndex = KPI.GetStatusIndex32(MeasureKpi, CDec(Cell.Value))
                                                Else
                                                    If Measure.IsTrendKpi Then
                                                        MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                        ImageIndex = KPI.GetTrendIndex32(MeasureKpi, CDec(Cell.Value))
                                                    End If
                                                End If
                                                ' When an image is found the text is blanked so only
                                                ' the image shows. Centre alignment is set on the
                                                ' measure's style object, which in this branch is
                                                ' the same object held in GridCellStyle, so
                                                ' reapplying GridCellStyle carries the alignment.
                                                If ImageIndex <> -1 Then
                                                    SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, "")
                                                    SetCellImage(CurrentColIndex, CurrentRowIndex, KpiImageList32.Images(ImageIndex))
                                                    CType(DataStyleCollection(Measure.Name), CellStyle).ImageAlign = ImageAlignEnum.CenterCenter
                                                    SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                                End If
                                            Else
                                                ImageIndex = -1
                                                If Measure.IsStatusKpi Then
                                                    MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                    ImageIndex = KPI.GetStatusIndex16(MeasureKpi, CDec(Cell.Value))
                                                Else
                                                    If Measure.IsTrendKpi Then
                                                        MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                        ImageIndex = KPI.GetTrendIndex16(MeasureKpi, CDec(Cell.Value))
                                                    End If
                                                End If
                                                If ImageIndex <> -1 Then
                                                    SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, "")
                                                    SetCellImage(CurrentColIndex, CurrentRowIndex, KpiImageList16.Images(ImageIndex))
                                                    CType(DataStyleCollection(Measure.Name), CellStyle).ImageAlign = ImageAlignEnum.CenterCenter
                                                    SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Applied after all other styling so the last-data-date style
                                    ' wins. LastDataDateStyle picks the style from the cell
                                    ' itself.
                                    If LastDataDate IsNot Nothing AndAlso LastDataDate.IsLastDataDate AndAlso Cell IsNot Nothing Then SetCellStyles(CurrentColIndex, CurrentRowIndex, LastDataDateStyle(Cell))
                                    If Measure IsNot Nothing Then
                                        ' Notes are grouped by measure. Each note's key is
                                        ' compared with the key CellNoteTool builds from the grid
                                        ' position and measure name. A match is made visible,
                                        ' given its current grid position and cell, and copied
                                        ' into DisplayedCellNotes.
                                        NCellNotes = DirectCast(LoadedCellNotes(Measure), PivotCellNotes)
                                        If NCellNotes.Count > 0 Then
                                            For Each NCellNote In NCellNotes
                                                CellKey = DirectCast(CellNoteTool(CurrentColIndex, CurrentRowIndex, Measure.Name), CVStrings)
                                                If NCellNote.CellKey = CellKey Then
                                                    NCellNote.Visible = True
                                                    NCellNote.ColIndex = CurrentColIndex
                                                    NCellNote.RowIndex = CurrentRowIndex
                                                    NCellNote.Cell = Cell
                                                    DisplayedCellNotes.Add(NCellNote.Copy())
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' Properties are set last for every cell, including positions
                                    ' where the cell set returned nothing.
                                    SetCellProperties(CurrentColIndex, CurrentRowIndex, Cell)
                                    CurrentRowIndex = CurrentRowIndex + 1
                                Next
                                CurrentColIndex = CurrentColIndex + 1
                            Next
                        Else
                            ' With several measures, each cell's measure is resolved from its grid
                            ' position. The default style is applied first and then possibly
                            ' replaced by the measure's style.
                            For CurrentColIndex1 = 0 To PivotSettings.ColumnMaxAuto - 1
                                CurrentRowIndex = RowIndex
                                For CurrentRowIndex1 = 0 To PivotSettings.RowMaxAuto - 1
                                    Cell = CType(mvarCellSet.Cells(CurrentRowIndex1, CurrentColIndex1), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    If Cell IsNot Nothing AndAlso Cell.FormattedValue IsNot Nothing Then
                                        SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, Cell.FormattedValue)
                                    Else
                                        SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, GetCellValueInString(Cell, FiscalMonth))
                                    End If
                                    SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                    ' Cells missing from the cell set skip all measure, KPI and
                                    ' note handling and keep only the default style.
                                    If Cell IsNot Nothing Then
                                        Measure = DirectCast(FindMeasureByIndex(CurrentColIndex, CurrentRowIndex), PivotMeasure)
                                        If Measure IsNot Nothing Then
                                            If Cell.Value IsNot Nothing Then
                                                CellPropertyRoutines.PrepareMeasureDataType(Cell, Measure)
                                                If Measure.IsPercent OrElse String.IsNullOrEmpty(Cell.FormattedValue) Then
                                                Else
                                                    If Cell.FormattedValue.Trim().EndsWith("%") Then Measure.IsPercent = True
                                                End If
                                                If Not String.IsNullOrEmpty(Measure.FormatString) Then SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, Format(CDbl(Cell.Value), Measure.FormatString))
                                            End If
                                            If DataStyleCollection(Measure.Name) IsNot Nothing Then
                                                ' The measure's style replaces the existing one only
                                                ' when the cell has no style or still has the
                                                ' default style, compared by name. Any other style
                                                ' already on the cell is kept.
                                                OtherGridCellStyle = CType(GetCellStyle(CurrentColIndex, CurrentRowIndex), CellStyle)
                                                If OtherGridCellStyle IsNot Nothing Then
                                                    If String.Equals(OtherGridCellStyle.Name, GridCellStyle.Name) Then
                                                        SetCellStyles(CurrentColIndex, CurrentRowIndex, CType(DataStyleCollection(Measure.Name), CellStyle))
                                                    End If
                                                Else
                                                    SetCellStyles(CurrentColIndex, CurrentRowIndex, CType(DataStyleCollection(Measure.Name), CellStyle))
                                                End If
                                            End If
                                            ' Same KPI image selection as the single-measure
                                            ' branch. The difference is that the measure's own
                                            ' style is reapplied afterwards instead of
                                            ' GridCellStyle.
                                            If Measure.MeasureKPI IsNot Nothing AndAlso Cell.Value IsNot Nothing Then
                                                If DataStyleCollection(Measure.Name) IsNot Nothing Then
                                                    If KpiImageList32 IsNot Nothing Then
                                                        ImageIndex = -1
                                                        If Measure.IsStatusKpi Then
                                                            MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                            ImageIndex = KPI.GetStatusIndex32(MeasureKpi, CDec(Cell.Value))
                                                        Else
                                                            If Measure.IsTrendKpi Then
                                                                MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                                ImageIndex = KPI.GetTrendIndex32(MeasureKpi, CDec(Cell.Value))
                                                            End If
                                                        End If
                                                        If ImageIndex <> -1 Then
                                                            SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, "")
                                                            SetCellImage(CurrentColIndex, CurrentRowIndex, KpiImageList32.Images(ImageIndex))
                                                            CType(DataStyleCollection(Measure.Name), CellStyle).ImageAlign = ImageAlignEnum.CenterCenter
                                                            SetCellStyles(CurrentColIndex, CurrentRowIndex, CType(DataStyleCollection(Measure.Name), CellStyle))
                                                        End If
                                                    Else
                                                        ImageIndex = -1
                                                        If Measure.IsStatusKpi Then
                                                            MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                            ImageIndex = KPI.GetStatusIndex16(MeasureKpi, CDec(Cell.Value))
                                                        Else
                                                            If Measure.IsTrendKpi Then
                                                                MeasureKpi = CType(Measure.MeasureKPI, KPI)
                                                                ImageIndex = KPI.GetTrendIndex16(MeasureKpi, CDec(Cell.Value))
                                                            End If
                                                        End If
                                                        If ImageIndex <> -1 Then
                                                            SetExtendedGridCellValue(CurrentColIndex, CurrentRowIndex, "")
                                                            SetCellImage(CurrentColIndex, CurrentRowIndex, KpiImageList16.Images(ImageIndex))
                                                            CType(DataStyleCollection(Measure.Name), CellStyle).ImageAlign = ImageAlignEnum.CenterCenter
                                                            SetCellStyles(CurrentColIndex, CurrentRowIndex, CType(DataStyleCollection(Measure.Name), CellStyle))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            'получаем коллекцию заметок по данной ячейке. Если только она имеет заметки,
                                            'то выводим иконку и ноты
                                            NCellNotes = DirectCast(LoadedCellNotes(Measure), PivotCellNotes)
                                            ' Matching here follows the same rules as the
                                            ' single-measure branch, but the key is built with the
                                            ' measure found for this particular cell.
                                            If NCellNotes.Count > 0 Then
                                                For Each NCellNote In NCellNotes
                                                    CellKey = DirectCast(CellNoteTool(CurrentColIndex, CurrentRowIndex, Measure.Name), CVStrings)
                                                    If NCellNote.CellKey = CellKey Then
                                                        NCellNote.Visible = True
                                                        NCellNote.ColIndex = CurrentColIndex
                                                        NCellNote.RowIndex = CurrentRowIndex
                                                        NCellNote.Cell = Cell
                                                        DisplayedCellNotes.Add(NCellNote.Copy())
                                                    End If
                                                Next
                                            End If
                                        End If
                                        ' Runs after the measure style, KPI image and notes, so
                                        ' the last-data-date style overrides them for this cell.
                                        If LastDataDate IsNot Nothing AndAlso LastDataDate.IsLastDataDate AndAlso Cell IsNot Nothing Then SetCellStyles(CurrentColIndex, CurrentRowIndex, LastDataDateStyle(Cell))
                                    Else
                                        SetCellStyles(CurrentColIndex, CurrentRowIndex, GridCellStyle)
                                    End If
                                    SetCellProperties(CurrentColIndex, CurrentRowIndex, Cell)
                                    CurrentRowIndex = CurrentRowIndex + 1
                                Next
                                CurrentColIndex = CurrentColIndex + 1
                            Next
                        End If
                    End If
                Case 3
                    axe = CType(mvarCellSet.Axes(2), Microsoft.AnalysisServices.AdomdClient.Axis)
                    If axe.Set.Tuples.Count > 1 Then
                        For CellIndex = 0 To axe.Set.Tuples.Count - 1
                        Next CellIndex
                    End If
            End Select
            'удаляем то, что есть
            LoadedCellNotes.Clear()
            ' The pivot data object is optional. When present, its note collection is cleared and
            ' refilled in step with LoadedCellNotes.
            If mvarPivotData IsNot Nothing Then mvarPivotData.PivotCellNotes.Clear()
            ' Only notes matched during this fill are put back, so notes whose cell is not on
            ' screen are dropped from both collections.
            If DisplayedCellNotes.Count > 0 Then
                For Each LoadedNote In DisplayedCellNotes
                    ' Each collection receives its own Copy of the displayed note rather than the
                    ' same instance.
                    LoadedCellNotes.Add(LoadedNote.Copy())
                    If mvarPivotData IsNot Nothing Then mvarPivotData.PivotCellNotes.Add(LoadedNote.Copy())
                Next
            End If
        Catch ex As Exception
            ' Any exception raised during the fill is caught here and the control disposes itself
            ' instead of passing the error to the caller.
            Me.Dispose()
        End Try
    End Sub
End Class
