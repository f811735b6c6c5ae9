' Fills the pivot grid's data area from the ADOMD cell set held in mvarCellSet, and picks a layout
' from how many axes that cell set has. Each grid position, counted from GridRowsStart and
' GridColumnsStart, gets display text, a cell style and the source Cell, stored through CellValue.
' For two-axis results with measures, it also applies measure formats, percentage scaling, and KPI
' status or trend images to each cell. During the walk it collects cell notes whose caption
' matches a cell's caption text, and these then replace both the table's note collection and
' mvarPivotData's. Any exception ends in ResetDisplay.
#Region "Namespaces"

Imports Cydalio.Olap.Data


#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Reads mvarCellSet, Measures and the grid bounds, so these need to be in place before the
    ''' call. Writes go to grid rows GridRowsStart through GridRowsStart + GridRowsCount - 1, and
    ''' columns run the same way.
    ''' </summary>
    Private Sub DisplayCellValuesAndNotes()
        ' Collects copies of the notes that match a cell during the walk. At the end these become
        ' the only notes kept.
        Dim foundNotes As New PivotCellNotes
        Try
            Dim cellNote As PivotCellNote
            ' Every existing note starts with IsOutdated set to False. Only notes matched to a
            ' cell below are set to True, so after the call the flag marks the notes matched in
            ' this pass.
            For Each cellNote In Me.PivotCellNotes
                cellNote.IsOutdated = False
            Next

            ' rows and cols are the grid origin of the data area, and row and col advance from
            ' them in step with the cell set indices. For example, with GridRowsStart 3, cell set
            ' row 0 lands on grid row 3.
            Dim rows As Integer = Me.GridRowsStart
            Dim cols As Integer = Me.GridColumnsStart
            ' Read once here and handed to every GetCaptionText call below.
            Dim cellSetText As String = CType(mvarCellSet.Text, String)
            ' Default style for data cells. In the single-measure branch it is replaced by the
            ' measure's own style when one is registered under the measure's Id.
            Dim dataStyle As C1.Win.C1FlexGrid.CellStyle = CType(Me.PivotStyles("DataStyle"), C1.Win.C1FlexGrid.CellStyle)
            ' Formatting and scale are cleared on each measure, so the per-cell steps below start
            ' from a cleared state rather than from values left by an earlier display.
            If Me.Measures IsNot Nothing AndAlso Me.Measures.Count > 0 Then
                For Each _m As PivotMeasure In Me.Measures
                    Call _m.RemoveFormatting()
                    _m.Scale = 0
                Next
            End If
            Dim row, col As Integer
            ' The layout depends on the axis count of the result: 0 means a single value, 1 means
            ' one line of cells, and 2 means a full row-by-column grid.
            Select Case mvarCellSet.Axes.Count
                Case 0
                    ' With no axes, the whole result is the cell at index 0, and it is shown at
                    ' the grid's value position.
                    Me.SetCellValueFast(Me.GridValueRow, Me.GridValueColumn, CellPropertyRoutines.GetCaptionText(mvarCellSet(0), cellSetText))
                Case 1
                    row = rows
                    For intRow As Integer = 0 To Me.GridRowsCount - 1
                        col = cols
                        For intCol As Integer = 0 To Me.GridColumnsCount - 1
                            Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(mvarCellSet(intCol), Microsoft.AnalysisServices.AdomdClient.Cell)
                            Me.SetCellValueFast(row, col, CellPropertyRoutines.GetCaptionText(cell, cellSetText))
                            ' PrepareMeasureDataType runs only when the cell has a non-null value
                            ' and a measure is found for this grid position.
                            Dim _m As PivotMeasure = CType(Me.GetPivotObject(row, col), PivotMeasure)
                            If cell IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso _m IsNot Nothing Then
                                Call CellPropertyRoutines.PrepareMeasureDataType(cell, _m)
                            End If

                            Me.SetPivotStyle(row, col, dataStyle)
                            ' The Cell object itself is stored alongside the displayed text.
                            Me.CellValue(row, col) = cell
                            col += 1
                        Next
                        row += 1
                    Next
                Case 2
                    ' With two axes, the branch depends on the number of measures: none, exactly
                    ' one (shared by every cell), or several (looked up for each position).
                    Dim cnt As Integer = Me.Measures.Count
                    row = rows
                    If cnt = 0 Then
                        For r As Integer = 0 To Me.GridRowsCount - 1
                            col = cols
                            For c As Integer = 0 To Me.GridColumnsCount - 1
                                ' Cells(c, r) takes the column index first, so c runs over the
                                ' cell set's columns and r over its rows.
                                Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(mvarCellSet.Cells(c, r), Microsoft.AnalysisServices.AdomdClient.Cell)
                                Me.SetCellValueFast(row, col, CellPropertyRoutines.GetCaptionText(cell, cellSetText))
                                Me.SetPivotStyle(row, col, dataStyle)
                                Me.CellValue(row, col) = cell
                                col += 1
                            Next
                            row += 1
                        Next
                    ElseIf cnt = 1 Then
                        ' With a single measure, every cell belongs to it, so the measure and its
                        ' style are fixed before the loop.
                        Dim _m As PivotMeasure = Me.Measures(0)
                        If Me.PivotStyles(_m.Id) IsNot Nothing Then
                            dataStyle = CType(Me.PivotStyles(_m.Id), C1.Win.C1FlexGrid.CellStyle)
                        End If
                        For r As Integer = 0 To Me.GridRowsCount - 1
                            col = cols
                            For c As Integer = 0 To Me.GridColumnsCount - 1
                                Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(mvarCellSet.Cells(c, r), Microsoft.AnalysisServices.AdomdClient.Cell)
                                ' The server's formatted value is shown when present. Otherwise
                                ' the caption text stands in, which also covers a missing cell.
                                If cell IsNot Nothing AndAlso cell.FormattedValue IsNot Nothing Then
                                    Me.SetCellValueFast(row, col, cell.FormattedValue)
                                Else
                                    Me.SetCellValueFast(row, col, CellPropertyRoutines.GetCaptionText(cell, cellSetText))
                                End If

                                If cell IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso _m IsNot Nothing Then
                                    CellPropertyRoutines.PrepareMeasureDataType(cell, _m)
                                    ' A formatted value that ends in % marks the measure as
                                    ' percentage scaled, unless it has a custom scale format. For
                                    ' example, "12.5 % " trims to "12.5 %" and sets the flag,
                                    ' while "0.125" leaves it unset.
                                    If Not _m.HasCustomScaleFormat AndAlso Not CommonHelperRoutines.IsNullable(cell.FormattedValue) AndAlso Trim(cell.FormattedValue).EndsWith("%") Then _m.IsScaledAsPercentage = True
                                    ' When the measure has a format, the raw value formatted with
                                    ' it replaces the server's formatted text.
                                    If Not CommonHelperRoutines.IsNullable(_m.Format) Then Me.SetCellValueFast(row, col, CommonHelperRoutines.GetFormatSafe(cell.Value, _m.Format))
                                End If
                                Me.SetPivotStyle(row, col, dataStyle)
                                ' KPI images apply only when the measure has a KPI, the cell has a
                                ' value and the measure has its own style, because that style's
                                ' ImageAlign is changed below.
                                If _m IsNot Nothing AndAlso _m.KPI IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Me.PivotStyles(_m.Id) IsNot Nothing Then
                                    ' When ImageList is present, the 32 lookups and ImageList are
                                    ' used. Otherwise the 16 lookups and Kpi16ImageList are used.
                                    If Me.ImageList IsNot Nothing Then
                                        ' index stays -1 when the measure is neither a status nor
                                        ' a trend, or when the lookup returns -1. In that case the
                                        ' text and style are left as they are.
                                        Dim index As Integer = -1
                                        If _m.IsStatus Then
                                            Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                            index = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(kpi, cell.Value.ToString)
                                        ElseIf _m.IsTrend Then
                                            Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                            index = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(kpi, cell.Value.ToString)
                                        End If
                                        If index <> -1 Then
                                            ' The text is blanked so that only the image shows.
                                            Me.SetCellValueFast(row, col, "")
                                            Me.SetCellImage(row, col, Me.ImageList.Images(index))
                                            ' ImageAlign is set on the style object held in
                                            ' PivotStyles, so every cell given that style shows
                                            ' its image centred.
                                            CType(Me.PivotStyles(_m.Id), C1.Win.C1FlexGrid.CellStyle).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                            ' Here dataStyle is already the measure's style: the
                                            ' check above requires PivotStyles(_m.Id) to exist,
                                            ' and in that case it was assigned before the loop.
                                            Me.SetPivotStyle(row, col, dataStyle)
                                        End If
                                    Else
                                        Dim index As Integer = -1
                                        If _m.IsStatus Then
                                            Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                            index = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(kpi, cell.Value.ToString)
                                        ElseIf _m.IsTrend Then
                                            Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                            index = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(kpi, cell.Value.ToString)
                                        End If
                                        If index <> -1 Then
                                            Me.SetCellValueFast(row, col, "")
                                            Me.SetCellImage(row, col, Me.Kpi16ImageList.Images(index))
                                            CType(Me.PivotStyles(_m.Id), C1.Win.C1FlexGrid.CellStyle).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                            Me.SetPivotStyle(row, col, dataStyle)
                                        End If
                                    End If
                                End If

                                ' Applied after the data and KPI styles, so when notes are shown
                                ' the style from CellNoteStyle replaces them.
                                If Me.CellNoteSettings IsNot Nothing AndAlso Me.CellNoteSettings.ShowNotes Then
                                    If cell IsNot Nothing Then Me.SetPivotStyle(row, col, Me.CellNoteStyle(cell))
                                End If


                                ' Each note of this measure is compared with the caption text at
                                ' this position. On a match, the note is flagged, given this row,
                                ' column and Cell, and a copy goes to foundNotes.
                                If _m IsNot Nothing Then
                                    Dim cn As PivotCellNotes = Me.PivotCellNotes(_m)
                                    If cn.Count > 0 Then
                                        For Each cellNote In cn
                                            ' searchText depends only on row, col and the measure,
                                            ' so it comes out the same for every note in this
                                            ' loop.
                                            Dim searchText As Cydalio.Common.Strings.CVStrings = CType(Me.GetCaptionText(row, col, _m.Id), Cydalio.Common.Strings.CVStrings)
                                            If cellNote.Caption.Equals(searchText) Then
                                                cellNote.IsOutdated = True
                                                cellNote.Row = row
                                                cellNote.Col = col
                                                cellNote.Cell = cell
                                                foundNotes.Add(cellNote.Copy)
                                            End If
                                        Next
                                    End If
                                End If

                                ' Stored last, after text, image and style are settled for this
                                ' position.
                                Me.CellValue(row, col) = cell
                                col += 1
                            Next
                            row += 1
                        Next
                    Else
                        ' With several measures, the measure is looked up for each grid position
                        ' rather than fixed once, so formats, styles and notes follow the measure
                        ' that owns each cell.
                        For intRow As Integer = 0 To Me.GridRowsCount - 1
                            col = cols
                            For intCol As Integer = 0 To Me.GridColumnsCount - 1
                                Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(mvarCellSet.Cells(intCol, intRow), Microsoft.AnalysisServices.AdomdClient.Cell)
                                If cell IsNot Nothing AndAlso cell.FormattedValue IsNot Nothing Then
                                    Me.SetCellValueFast(row, col, cell.FormattedValue)
                                Else
                                    Me.SetCellValueFast(row, col, CellPropertyRoutines.GetCaptionText(cell, cellSetText))
                                End If


                                ' dataStyle goes on first. The measure's style below replaces it
                                ' only if the cell's style still has dataStyle's name or the cell
                                ' has no style at all, so any other style already on the cell is
                                ' kept.
                                Me.SetPivotStyle(row, col, dataStyle)
                                If cell IsNot Nothing Then
                                    Dim _m As PivotMeasure = CType(Me.GetPivotObject(row, col), PivotMeasure)
                                    If _m IsNot Nothing Then
                                        If cell.Value IsNot Nothing Then
                                            CellPropertyRoutines.PrepareMeasureDataType(cell, _m)
                                            If Not _m.HasCustomScaleFormat AndAlso Not CommonHelperRoutines.IsNullable(cell.FormattedValue) AndAlso Trim(cell.FormattedValue).EndsWith("%") Then _m.IsScaledAsPercentage = True
                                            If Not CommonHelperRoutines.IsNullable(_m.Format) Then Me.SetCellValueFast(row, col, CommonHelperRoutines.GetFormatSafe(cell.Value, _m.Format))
                                        End If

                                        ' Measures without an entry in PivotStyles keep dataStyle.
                                        If Me.PivotStyles(_m.Id) IsNot Nothing Then
                                            Dim cStyle As C1.Win.C1FlexGrid.CellStyle = CType(Me.CellStyle(row, col), C1.Win.C1FlexGrid.CellStyle)
                                            If cStyle IsNot Nothing Then
                                                If cStyle.Name.Equals(dataStyle.Name) Then
                                                    Me.SetPivotStyle(row, col, Me.PivotStyles(_m.Id))
                                                End If
                                            Else
                                                Me.SetPivotStyle(row, col, Me.PivotStyles(_m.Id))
                                            End If
                                        End If

                                        ' Same KPI image logic as the single-measure branch, but
                                        ' the measure's style is applied directly, because
                                        ' dataStyle is not switched per measure here.
                                        If _m.KPI IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Me.PivotStyles(_m.Id) IsNot Nothing Then
                                            If Me.ImageList IsNot Nothing Then
                                                Dim index As Integer = -1
                                                If _m.IsStatus Then
                                                    Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                                    index = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(kpi, cell.Value.ToString)
                                                ElseIf _m.IsTrend Then
                                                    Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                                    index = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(kpi, cell.Value.ToString)
                                                End If
                                                If index <> -1 Then
                                                    Me.SetCellValueFast(row, col, "")
                                                    Me.SetCellImage(row, col, Me.ImageList.Images(index))
                                                    CType(Me.PivotStyles(_m.Id), C1.Win.C1FlexGrid.CellStyle).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                    Me.SetPivotStyle(row, col, Me.PivotStyles(_m.Id))
                                                End If
                                            Else
                                                Dim index As Integer = -1
                                                If _m.IsStatus Then
                                                    Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                                    index = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(kpi, cell.Value.ToString)
                                                ElseIf _m.IsTrend Then
                                                    Dim kpi As Cydalio.Connectors.Olap.KPI = CType(_m.KPI, Cydalio.Connectors.Olap.KPI)
                                                    index = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(kpi, cell.Value.ToString)
                                                End If
                                                If index <> -1 Then
                                                    Me.SetCellValueFast(row, col, "")
                                                    Me.SetCellImage(row, col, Me.Kpi16ImageList.Images(index))
                                                    CType(Me.PivotStyles(_m.Id), C1.Win.C1FlexGrid.CellStyle).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                    Me.SetPivotStyle(row, col, Me.PivotStyles(_m.Id))
                                                End If
                                            End If

                                        End If

                                        ' Note matching works as in the single-measure branch,
                                        ' using the measure found for this position.
                                        Dim cn As PivotCellNotes = Me.PivotCellNotes(_m)
                                        If cn.Count > 0 Then
                                            For Each cellNote In cn
                                                Dim searchText As Cydalio.Common.Strings.CVStrings = CType(Me.GetCaptionText(row, col, _m.Id), Cydalio.Common.Strings.CVStrings)
                                                If cellNote.Caption.Equals(searchText) Then
                                                    cellNote.IsOutdated = True
                                                    cellNote.Row = row
                                                    cellNote.Col = col
                                                    cellNote.Cell = cell
                                                    foundNotes.Add(cellNote.Copy)
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' The note style goes on after the measure and KPI styles, so
                                    ' it wins when notes are shown.
                                    If Me.CellNoteSettings IsNot Nothing AndAlso Me.CellNoteSettings.ShowNotes Then
                                        If cell IsNot Nothing Then Me.SetPivotStyle(row, col, Me.CellNoteStyle(cell))
                                    End If
                                Else
                                    ' A missing cell gets only the data style, with no measure,
                                    ' KPI or note work, but it is still stored through CellValue
                                    ' below.
                                    Me.SetPivotStyle(row, col, dataStyle)
                                End If
                                Me.CellValue(row, col) = cell
                                col += 1
                            Next
                            row += 1
                        Next
                    End If
                Case 3
                    Dim axis As Microsoft.AnalysisServices.AdomdClient.Axis = CType(mvarCellSet.Axes(2), Microsoft.AnalysisServices.AdomdClient.Axis)
                    If axis.Set.Tuples.Count > 1 Then
                        For intRow As Integer = 0 To axis.Set.Tuples.Count - 1
                        Next
                    End If
            End Select
            ' Both note collections are cleared and then refilled from foundNotes, so notes that
            ' matched no cell in this pass are dropped. Each collection receives its own Copy of
            ' each found note.
            Me.PivotCellNotes.Clear()
            If mvarPivotData IsNot Nothing Then mvarPivotData.PivotCellNotes.Clear()
            If foundNotes.Count > 0 Then
                For Each cellNote In foundNotes
                    Me.PivotCellNotes.Add(cellNote.Copy)
                    If mvarPivotData IsNot Nothing Then mvarPivotData.PivotCellNotes.Add(cellNote.Copy)
                Next
            End If
        Catch ex As Exception
            ' Any exception in the walk ends in ResetDisplay and is not rethrown. If it happens
            ' before the note step, both note collections keep their earlier entries, with
            ' IsOutdated already reset to False on the table's notes.
            Call Me.ResetDisplay()
        End Try
    End Sub
End Class
