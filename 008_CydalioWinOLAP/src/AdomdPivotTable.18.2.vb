' Fills the data area of the pivot grid from the ADOMD cell set held in mvarCellSet, and takes a
' different path depending on how many axes the result has. Before any cell is read, every layout
' measure has its format and data type cleared; reading the cells then sets each measure's data
' type and percent flag again, so the reset must come first. For each grid cell the code writes
' display text, then a style, and finally stores the source Cell as user data. On two axes the
' work also depends on the measure count: no measures, exactly one measure shared by all cells, or
' a measure looked up for each grid position, which can also turn KPI status or trend values into
' images.
Imports C1.Win.C1FlexGrid

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap


Partial Public Class AdomdPivotTable : Inherits PivotTable

#Region "Data Population"

    ''' <summary>
    ''' Grid positions are offset from the cell set: cell (c, r) lands at grid row DataStartRow + r
    ''' and column DataStartCol + c. With a start of row 3 and column 2, cell (1, 0) goes to grid
    ''' row 3, column 3.
    ''' </summary>
    Private Sub DisplayCellValuesByServerFormatting()

        Dim sTempFormatString As String
        Dim cs As CellStyle

        Dim StartDataCol As Integer
        Dim StartDataRow As Integer

        Dim ActualCol As Integer
        Dim ActualRow As Integer

        Dim pmX As PivotMeasure
        Dim pmY As PivotMeasure

        Dim Y1 As Integer
        Dim X1 As Integer
        Dim mvarAxisCell As Cell

        Dim lngMeasureCount As Integer

        Dim r As Integer
        Dim c As Integer
        Dim mvarPlainCell As Cell

        Dim mvarMeasure As PivotMeasure
        Dim y As Integer
        Dim x As Integer
        Dim mvarCcell As Cell
        ' Image list indexes for KPI cells. -1 means the value has no matching image, and the text
        ' is then kept.
        Dim lngMeasureIdx32 As Integer
        Dim lngMeasureIdx16 As Integer

        Dim rowIdx As Integer
        Dim colIdx As Integer
        Dim mvarTcell As Cell
        Dim mvarMeasureDef As PivotMeasure
        Dim cstmp As CellStyle
        Dim lngIdx32 As Integer
        Dim lngIdx16 As Integer

        Dim mvarAxis As Axis
        Dim idx As Integer

        ' Holds the measure's KPI cast to the connector KPI type so the static index lookups can
        ' read it.
        Dim mvarStatus As Cydalio.Connectors.Olap.KPI

        StartDataRow = Me.DataStartRow
        StartDataCol = Me.DataStartCol

        ' This is the cell set's fallback format. FormatCellValue uses it whenever a cell has no
        ' formatted value of its own from the server.
        sTempFormatString = DirectCast(GetCellSetFormatString(mvarCellSet), String)

        ' Default data style. The one-measure branch may replace it with the measure's named
        ' style, and the several-measures branch compares style names against it.
        cs = Me.Styles("DataStyle")

        ' reset the measures before the cells are read
        If Me.PivotLayout.Measures IsNot Nothing Then
            If Me.PivotLayout.Measures.Count > 0 Then
                ' Clearing here lets the PrepareMeasureDataType and percent checks below rebuild
                ' each measure's state from this cell set only, rather than keeping it from an
                ' earlier result. A measure whose cells all hold Nothing keeps DataType 0.
                For Each pmX In Me.PivotLayout.Measures
                    pmX.ClearFormat()
                    pmX.DataType = 0
                Next
            End If
        End If

        ' The number of axes decides how cells are addressed. Zero axes gives one value, and one
        ' axis gives a flat list. Two axes are read as Cells(column, row).
        Select Case mvarCellSet.Axes.Count

            Case 0

                ' no axis - a single value
                Me.SetData(Me.SingleValueRow, Me.SingleValueCol, FormatCellValue(mvarCellSet(0), sTempFormatString))

            Case 1

                ActualRow = StartDataRow

                For Y1 = 0 To Me.PivotLayout.RowCount - 1

                    ActualCol = StartDataCol

                    For X1 = 0 To Me.PivotLayout.ColumnCount - 1

                        ' A one-axis set is read with one integer index, and the index comes from
                        ' the column counter.
                        mvarAxisCell = mvarCellSet(X1)

                        Me.SetData(ActualRow, ActualCol, FormatCellValue(mvarAxisCell, sTempFormatString))

                        ' The measure comes from the grid position, not from the cell, so it
                        ' depends on the layout's placement of measures.
                        pmY = Me.GetMeasureAt(ActualRow, ActualCol)

                        ' The data type is set only when the cell, its value and the measure all
                        ' exist. Otherwise the measure keeps the DataType 0 set by the reset.
                        If mvarAxisCell IsNot Nothing Then
                            If mvarAxisCell.Value IsNot Nothing Then
                                If pmY IsNot Nothing Then
                                    CellPropertyRoutines.PrepareMeasureDataType(mvarAxisCell, pmY)
                                End If
                            End If
                        End If

                        ' Every cell in this branch gets the default data style, whatever its
                        ' measure is.
                        Me.SetCellStyle(ActualRow, ActualCol, cs)
                        Me.SetUserData(ActualRow, ActualCol, mvarAxisCell)

                        ActualCol = ActualCol + 1
                    Next

                    ActualRow = ActualRow + 1
                Next

            Case 2

                lngMeasureCount = Me.PivotLayout.Measures.Count

                ActualRow = StartDataRow

                ' With no measures in the layout, each cell is only formatted and given the
                ' default style. No data type, percent or KPI handling takes place.
                If lngMeasureCount = 0 Then

                    For r = 0 To Me.PivotLayout.RowCount - 1

                        ActualCol = StartDataCol

                        For c = 0 To Me.PivotLayout.ColumnCount - 1

                            mvarPlainCell = mvarCellSet.Cells(c, r)

                            Me.SetData(ActualRow, ActualCol, FormatCellValue(mvarPlainCell, sTempFormatString))
                            Me.SetCellStyle(ActualRow, ActualCol, cs)
                            Me.SetUserData(ActualRow, ActualCol, mvarPlainCell)

                            ActualCol = ActualCol + 1
                        Next

                        ActualRow = ActualRow + 1
                    Next

                ElseIf lngMeasureCount = 1 Then

                    ' there is only one measure - all cells belong to it
                    mvarMeasure = Me.PivotLayout.Measures(0)

                    ' If a style is named after the measure, it becomes the default for every cell
                    ' of this one-measure grid.
                    If Me.Styles(mvarMeasure.Name) IsNot Nothing Then
                        cs = Me.Styles(mvarMeasure.Name)
                    End If

                    For y = 0 To Me.PivotLayout.RowCount - 1

                        ActualCol = StartDataCol

                        For x = 0 To Me.PivotLayout.ColumnCount - 1

                            mvarCcell = mvarCellSet.Cells(x, y)

                            ' The server's formatted text is preferred. The fallback format is
                            ' used only when the cell, or its formatted value, is Nothing.
                            If mvarCcell IsNot Nothing AndAlso mvarCcell.FormattedValue IsNot Nothing Then
                                Me.SetData(ActualRow, ActualCol, mvarCcell.FormattedValue)
                            Else
                                Me.SetData(ActualRow, ActualCol, FormatCellValue(mvarCcell, sTempFormatString))
                            End If

                            If mvarCcell IsNot Nothing AndAlso mvarCcell.Value IsNot Nothing AndAlso mvarMeasure IsNot Nothing Then

                                CellPropertyRoutines.PrepareMeasureDataType(mvarCcell, mvarMeasure)

                                ' Percent detection reads the formatted text. For example, "12.5
                                ' %" trims and ends with "%", so IsPercent becomes True. Within
                                ' this pass the flag is only ever set, never cleared.
                                If Not mvarMeasure.IsPercent Then
                                    If Not String.IsNullOrEmpty(mvarCcell.FormattedValue) Then
                                        If mvarCcell.FormattedValue.Trim().EndsWith("%") Then
                                            mvarMeasure.IsPercent = True
                                        End If
                                    End If
                                End If

                                ' A measure format string overrides the server text, for example
                                ' 1234.56 with "#,##0" shows "1,235". The value must convert to
                                ' Double.
                                If Not String.IsNullOrEmpty(mvarMeasure.FormatString) Then
                                    Me.SetData(ActualRow, ActualCol, Format(CDbl(mvarCcell.Value), mvarMeasure.FormatString))
                                End If

                            End If

                            ' The default style goes only to grid cells that have no style yet, so
                            ' a style already present is kept at this point.
                            If Me.GetCellStyle(ActualRow, ActualCol) Is Nothing Then
                                Me.SetCellStyle(ActualRow, ActualCol, cs)
                            End If

                            ' Status and Trend
                            If mvarMeasure IsNot Nothing AndAlso mvarMeasure.KPI IsNot Nothing AndAlso mvarCcell IsNot Nothing AndAlso mvarCcell.Value IsNot Nothing AndAlso Me.Styles(mvarMeasure.Name) IsNot Nothing Then

                                ' KPI images are drawn only for cells with a value and a style
                                ' named after the measure. The 32-pixel list is used when present,
                                ' and the 16-pixel list otherwise.
                                If Me.KPIImages32 IsNot Nothing Then

                                    lngMeasureIdx32 = -1

                                    If mvarMeasure.IsKPIStatus Then
                                        mvarStatus = CType(mvarMeasure.KPI, Cydalio.Connectors.Olap.KPI)
                                        lngMeasureIdx32 = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(mvarStatus, CStr(mvarCcell.Value))
                                    ElseIf mvarMeasure.IsKPITrend Then
                                        mvarStatus = CType(mvarMeasure.KPI, Cydalio.Connectors.Olap.KPI)
                                        lngMeasureIdx32 = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(mvarStatus, CStr(mvarCcell.Value))
                                    End If

                                    ' A match clears the text so only the image shows. Setting
                                    ' ImageAlign changes the shared named style, so it affects
                                    ' every cell that uses that style.
                                    If lngMeasureIdx32 <> -1 Then
                                        Me.SetData(ActualRow, ActualCol, "")
                                        Me.SetCellImage(ActualRow, ActualCol, Me.KPIImages32.Images(lngMeasureIdx32))
                                        Me.Styles(mvarMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                        Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasure.Name))
                                    End If

                                Else

                                    lngMeasureIdx16 = -1

                                    If mvarMeasure.IsKPIStatus Then
                                        mvarStatus = CType(mvarMeasure.KPI, Cydalio.Connectors.Olap.KPI)
                                        lngMeasureIdx16 = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(mvarStatus, CStr(mvarCcell.Value))
                                    ElseIf mvarMeasure.IsKPITrend Then
                                        mvarStatus = CType(mvarMeasure.KPI, Cydalio.Connectors.Olap.KPI)
                                        lngMeasureIdx16 = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(mvarStatus, CStr(mvarCcell.Value))
                                    End If

                                    ' This works like the 32-pixel path, but with indexes from the
                                    ' 16-pixel lookups and images from KPIImages16.
                                    If lngMeasureIdx16 <> -1 Then
                                        Me.SetData(ActualRow, ActualCol, "")
                                        Me.SetCellImage(ActualRow, ActualCol, Me.KPIImages16.Images(lngMeasureIdx16))
                                        Me.Styles(mvarMeasure.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                        Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasure.Name))
                                    End If

                                End If

                            End If

                            ' GetMeasureCellStyle runs after the default and KPI styling, so for a
                            ' non-null cell its result replaces any style set above.
                            If mvarCcell IsNot Nothing Then
                                Me.SetCellStyle(ActualRow, ActualCol, Me.GetMeasureCellStyle(mvarCcell))
                            End If

                            ' The source Cell is attached even when it is Nothing, so user data
                            ' matches each grid position in the data area.
                            Me.SetUserData(ActualRow, ActualCol, mvarCcell)

                            ActualCol = ActualCol + 1
                        Next

                        ActualRow = ActualRow + 1
                    Next

                Else

                    ' several measures - the measure is looked up for each cell
                    For rowIdx = 0 To Me.PivotLayout.RowCount - 1

                        ActualCol = StartDataCol

                        For colIdx = 0 To Me.PivotLayout.ColumnCount - 1

                            ' The text, style and user data steps match the one-measure branch.
                            ' The difference is that the measure is fetched for each grid position
                            ' after the text is written.
                            mvarTcell = mvarCellSet.Cells(colIdx, rowIdx)

                            If mvarTcell IsNot Nothing AndAlso mvarTcell.FormattedValue IsNot Nothing Then
                                Me.SetData(ActualRow, ActualCol, mvarTcell.FormattedValue)
                            Else
                                Me.SetData(ActualRow, ActualCol, FormatCellValue(mvarTcell, sTempFormatString))
                            End If

                            If Me.GetCellStyle(ActualRow, ActualCol) Is Nothing Then
                                Me.SetCellStyle(ActualRow, ActualCol, cs)
                            End If

                            If mvarTcell IsNot Nothing Then

                                ' A cell with no measure at its position gets only the text and
                                ' the default or existing style before GetMeasureCellStyle is
                                ' applied.
                                mvarMeasureDef = Me.GetMeasureAt(ActualRow, ActualCol)

                                If mvarMeasureDef IsNot Nothing Then

                                    If mvarTcell.Value IsNot Nothing Then

                                        ' A single measure can cover many grid cells. Each cell
                                        ' with a value calls PrepareMeasureDataType again, and any
                                        ' cell ending in "%" marks the whole measure as percent.
                                        CellPropertyRoutines.PrepareMeasureDataType(mvarTcell, mvarMeasureDef)

                                        If Not mvarMeasureDef.IsPercent Then
                                            If Not String.IsNullOrEmpty(mvarTcell.FormattedValue) Then
                                                If mvarTcell.FormattedValue.Trim().EndsWith("%") Then
                                                    mvarMeasureDef.IsPercent = True
                                                End If
                                            End If
                                        End If

                                        If Not String.IsNullOrEmpty(mvarMeasureDef.FormatString) Then
                                            Me.SetData(ActualRow, ActualCol, Format(CDbl(mvarTcell.Value), mvarMeasureDef.FormatString))
                                        End If

                                    End If

                                    ' The measure's named style replaces only an empty style or
                                    ' the default data style, matched by name. Any other style
                                    ' already on the grid cell is left as it is.
                                    If Me.Styles(mvarMeasureDef.Name) IsNot Nothing Then

                                        cstmp = Me.GetCellStyle(ActualRow, ActualCol)

                                        If cstmp Is Nothing Then
                                            Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasureDef.Name))
                                        ElseIf String.Equals(cstmp.Name, cs.Name) Then
                                            Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasureDef.Name))
                                        End If

                                    End If

                                    ' Status and Trend
                                    If mvarMeasureDef.KPI IsNot Nothing AndAlso mvarTcell.Value IsNot Nothing AndAlso Me.Styles(mvarMeasureDef.Name) IsNot Nothing Then

                                        ' KPI handling works as in the one-measure branch, with
                                        ' the measure taken from this grid position.
                                        If Me.KPIImages32 IsNot Nothing Then

                                            lngIdx32 = -1

                                            If mvarMeasureDef.IsKPIStatus Then
                                                mvarStatus = CType(mvarMeasureDef.KPI, Cydalio.Connectors.Olap.KPI)
                                                lngIdx32 = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(mvarStatus, CStr(mvarTcell.Value))
                                            ElseIf mvarMeasureDef.IsKPITrend Then
                                                mvarStatus = CType(mvarMeasureDef.KPI, Cydalio.Connectors.Olap.KPI)
                                                lngIdx32 = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(mvarStatus, CStr(mvarTcell.Value))
                                            End If

                                            If lngIdx32 <> -1 Then
                                                Me.SetData(ActualRow, ActualCol, "")
                                                Me.SetCellImage(ActualRow, ActualCol, Me.KPIImages32.Images(lngIdx32))
                                                Me.Styles(mvarMeasureDef.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasureDef.Name))
                                            End If

                                        Else

                                            lngIdx16 = -1

                                            If mvarMeasureDef.IsKPIStatus Then
                                                mvarStatus = CType(mvarMeasureDef.KPI, Cydalio.Connectors.Olap.KPI)
                                                lngIdx16 = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(mvarStatus, CStr(mvarTcell.Value))
                                            ElseIf mvarMeasureDef.IsKPITrend Then
                                                mvarStatus = CType(mvarMeasureDef.KPI, Cydalio.Connectors.Olap.KPI)
                                                lngIdx16 = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(mvarStatus, CStr(mvarTcell.Value))
                                            End If

                                            If lngIdx16 <> -1 Then
                                                Me.SetData(ActualRow, ActualCol, "")
                                                Me.SetCellImage(ActualRow, ActualCol, Me.KPIImages16.Images(lngIdx16))
                                                Me.Styles(mvarMeasureDef.Name).ImageAlign = ImageAlignEnum.CenterCenter
                                                Me.SetCellStyle(ActualRow, ActualCol, Me.Styles(mvarMeasureDef.Name))
                                            End If

                                        End If

                                    End If

                                End If

                                ' Applied last for every non-null cell, so it replaces the measure
                                ' and KPI styles set above in this iteration.
                                Me.SetCellStyle(ActualRow, ActualCol, Me.GetMeasureCellStyle(mvarTcell))

                            Else

                                ' A grid position whose cell is Nothing still gets the default
                                ' data style.
                                Me.SetCellStyle(ActualRow, ActualCol, cs)

                            End If

                            Me.SetUserData(ActualRow, ActualCol, mvarTcell)

                            ActualCol = ActualCol + 1
                        Next

                        ActualRow = ActualRow + 1
                    Next

                End If

            Case 3

                mvarAxis = mvarCellSet.Axes(2)

                If mvarAxis.Set.Tuples.Count > 1 Then
                    For idx = 0 To mvarAxis.Set.Tuples.Count - 1
                    Next
                End If

        End Select

    End Sub

#End Region

End Class
