' Fills the data area of the pivot grid from the ADOMD cell set in mvarCellSet, and picks a layout
' from the number of cell dimensions that set reports. DisplayCellValues walks the grid one row at
' a time, starting after the fixed rows and columns, and writes each position's text, style and
' ADOMD cell object. For two-dimensional results it also passes each cell's data type to the
' matching PivotMeasure, applies measure formats and named styles, replaces values with KPI status
' or trend images, and lets an enabled EventMode restyle cells. Unless event styles are active, it
' then paints parent rows and columns with their own styles. An exception anywhere in the pass is
' caught and the row and column headers are cleared instead.
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

''' <summary>
''' Extends <see cref="PivotTable">PivotTable</see> and adds support for MDX, MDX Script and MDX Statement.
''' </summary>
''' <remarks>Inherits <see cref="PivotTable">PivotTable</see></remarks>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Displays values for the specified row and column search strings.
    ''' </summary>
    Private Sub DisplayCellValues()
        ' Purpose of this sub is to display values on the grid
        Try
            ' The data area starts right after the fixed cells. Below, the running row counter is
            ' seeded from ColStart and the column counter from RowStart, so both counts must match
            ' how the grid was sized before this call.
            Dim ColStart As Integer = Me.FixedColCount
            Dim RowStart As Integer = Me.FixedRowCount
            ' The cell set's string form is computed once here and handed to every
            ' GetTextValueFromCell call below rather than being rebuilt per cell.
            Dim CellStr As String = mvarCellSet.ToString
            ' DataStyle is the default style for data cells; in the single-measure branch it is
            ' replaced by the measure's named style when one exists.
            Dim DataStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyle")

            ' initialize measures list
            If Measures IsNot Nothing AndAlso Measures.Count > 0 Then
                ' Each measure's data type and Index are reset before the pass, so
                ' PrepareMeasureDataType starts fresh on every redisplay instead of carrying over
                ' state from the previous cell set.
                For Each objPivotMeasure As Cydalio.Olap.Data.PivotMeasure In Measures
                    objPivotMeasure.ResetDataType()
                    objPivotMeasure.Index = 0
                Next
            End If

            ' The number of cell dimensions chooses the layout. A count of 3 is handled as a
            ' no-op, and any count other than 0 to 3 matches no case and writes nothing.
            Select Case CubeTypeHandler.GetNumCellDimensions(mvarCellSet)
                ' With no cell dimensions only the cell at flat index 0 is written, at the
                ' position held in m_CellRow and m_CellColumn, with no style or cell object
                ' attached.
                Case 0
                    ' No cells
                    'Empty grid
                    SetGridValue(m_CellRow, m_CellColumn, DataTypeHandler.GetTextValueFromCell(mvarCellSet.Item(0), CellStr))
                ' Cells are read by the flat index ColMbr, which restarts at 0 for every outer
                ' row. Example: with 2 column headers and 3 row headers, cells 0, 1 and 2 are
                ' written into both grid rows.
                Case 1

                    Dim CurrRow As Integer = ColStart
                    ' For col type dimension data
                    For ColDim As Integer = 0 To GetColumnHeaderCount() - 1

                        Dim CurrCol As Integer = RowStart

                        For ColMbr As Integer = 0 To GetRowHeaderCount() - 1

                            Dim objCell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Item(ColMbr)
                            SetGridValue(CurrRow, CurrCol, DataTypeHandler.GetTextValueFromCell(objCell, CellStr))
                            ' The measure is looked up by grid position. Its data type is prepared
                            ' only when the cell, the cell's data type and the measure all exist.
                            Dim objMeasure As Cydalio.Olap.Data.PivotMeasure = GetMeasureForCell(CurrRow, CurrCol)

                            If Not objCell Is Nothing AndAlso CellPropertyRoutines.GetDataType(objCell) IsNot Nothing AndAlso Not objMeasure Is Nothing Then
                                CellPropertyRoutines.PrepareMeasureDataType(objCell, objMeasure)
                            End If

                            ' Style and cell object are set at every visited position, including
                            ' empty ones, so each data cell carries its ADOMD cell, which may be
                            ' Nothing.
                            SetCellStyle(CurrRow, CurrCol, DataStyle)
                            SetCellObject(CurrRow, CurrCol, objCell)
                            CurrCol += 1
                        Next
                        CurrRow += 1
                    Next

                Case 2

                    ' The measure count chooses the sub-layout: 0 writes plain text, 1 applies a
                    ' single measure to every cell, and more resolves the measure per cell. The
                    ' cast requires Measures to be a List(Of PivotMeasure); any other type throws
                    ' into the Catch below.
                    Dim m_NumMeasure As Integer = If(Measures Is Nothing, 0, CType(Measures, System.Collections.Generic.List(Of Cydalio.Olap.Data.PivotMeasure)).Count)

                    Dim CurrRow As Integer = ColStart
                    If m_NumMeasure = 0 Then
                        ' Special case. No measures, use old code
                        For ColDim As Integer = 0 To GetColumnHeaderCount() - 1

                            Dim CurrCol As Integer = RowStart

                            For RowDim As Integer = 0 To GetRowHeaderCount() - 1

                                ' Cells(RowDim, ColDim) takes the inner loop counter first, so the
                                ' inner index moves across grid columns while ColDim picks the
                                ' grid row. Example: with FixedColCount 1, FixedRowCount 1, 2
                                ' column headers and 3 row headers, the loops fill grid rows 1 to
                                ' 2 and columns 1 to 3.
                                Dim objCell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Cells(RowDim, ColDim)
                                ' Empty cells come back here
                                SetGridValue(CurrRow, CurrCol, DataTypeHandler.GetTextValueFromCell(objCell, CellStr))

                                SetCellStyle(CurrRow, CurrCol, DataStyle)
                                SetCellObject(CurrRow, CurrCol, objCell)
                                CurrCol += 1

                            Next

                            CurrRow += 1
                        Next
                    ElseIf m_NumMeasure = 1 Then
                        ' Special treatment for single measure
                        Dim objMeasure As Cydalio.Olap.Data.PivotMeasure
                        ' With exactly one measure, that measure applies to every cell. When a
                        ' style named after it exists, that style replaces DataStyle for the whole
                        ' pass, including the reapplications after KPI images.
                        objMeasure = CType(Measures, System.Collections.Generic.List(Of Cydalio.Olap.Data.PivotMeasure))(0)
                        If Not Me.Styles(objMeasure.Name) Is Nothing Then DataStyle = Me.Styles(objMeasure.Name)
                        ' Show Data
                        For ColDim As Integer = 0 To GetColumnHeaderCount() - 1
                            Dim CurrCol As Integer = RowStart
                            For RowDim As Integer = 0 To GetRowHeaderCount() - 1
                                Dim objCell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Cells(RowDim, ColDim)
                                ' Empty cells come back here, unless a m_SpecialValue is specified, which will override the value
                                If Not objCell Is Nothing AndAlso Not Cydalio.Olap.Data.Routines.GetSpecialValue(objCell) Is Nothing Then
                                    SetGridValue(CurrRow, CurrCol, Cydalio.Olap.Data.Routines.GetSpecialValue(objCell))
                                Else
                                    SetGridValue(CurrRow, CurrCol, DataTypeHandler.GetTextValueFromCell(objCell, CellStr))
                                End If

                                If Not objCell Is Nothing AndAlso CellPropertyRoutines.GetDataType(objCell) IsNot Nothing AndAlso Not objMeasure Is Nothing Then
                                    ' PrepareMeasureDataType runs only when the cell reports a
                                    ' data type. A percent sign in the special value then marks
                                    ' the measure as a percentage, but only if no data format has
                                    ' been set, so a configured format is left alone.
                                    CellPropertyRoutines.PrepareMeasureDataType(objCell, objMeasure)
                                    ' If the "%" is in the cell value, set the format if this is not already formatted
                                    If Not objMeasure.IsDataFormatSet AndAlso Not String.IsNullOrEmpty(Cydalio.Olap.Data.Routines.GetSpecialValue(objCell)) AndAlso _
                                        Cydalio.Olap.Data.Routines.GetSpecialValue(objCell).ToString.Contains("%") Then
                                        objMeasure.IsPercentage = True
                                    End If
                                    ' A non-empty measure format re-renders the raw cell value and
                                    ' overwrites any special value written above. CDbl throws on a
                                    ' value that cannot convert to Double, which ends the whole
                                    ' pass in the Catch.
                                    If Not String.IsNullOrEmpty(objMeasure.Format) Then SetGridValue(CurrRow, CurrCol, Format(CDbl(objCell.Value), objMeasure.Format))
                                End If

                                SetCellStyle(CurrRow, CurrCol, DataStyle)

                                ' KPI images require the measure, its KPIProperty, the cell, and a
                                ' style named after the measure, because that style's ImageAlign
                                ' is changed below.
                                If Not objMeasure Is Nothing AndAlso Not objMeasure.KPIProperty Is Nothing AndAlso Not objCell Is Nothing AndAlso Not Me.Styles(objMeasure.Name) Is Nothing Then
                                    ' Set up KPI images
                                    If Not Me.PivotGrid Is Nothing Then
                                        ' When PivotGrid exists, the ...32 index helpers and the
                                        ' PivotGrid image list are used; otherwise the ...16
                                        ' helpers and DataImages are used. An index of -1 means no
                                        ' image, and the cell keeps its text.
                                        Dim imgIndex As Integer = -1
                                        ' KPIProperty is compared by reference against the two
                                        ' shared CubeStatus and CubeTrend instances before being
                                        ' cast to KPI. Any other KPIProperty leaves imgIndex at
                                        ' -1.
                                        If objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeStatus Then
                                            Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                            imgIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                        ElseIf objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeTrend Then
                                            Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                            imgIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                        End If
                                        If imgIndex <> -1 Then
                                            ' The text is cleared so only the image shows.
                                            ' Centring is set on the shared named style, so it
                                            ' affects every cell that uses that style.
                                            SetGridValue(CurrRow, CurrCol, "")
                                            SetGridImage(CurrRow, CurrCol, GetImage(Me.PivotGrid.Images, imgIndex))
                                            Me.Styles(objMeasure.Name).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                            SetCellStyle(CurrRow, CurrCol, DataStyle)
                                        End If
                                    Else
                                        Dim imgIndex As Integer = -1
                                        If objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeStatus Then
                                            Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                            imgIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                        ElseIf objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeTrend Then
                                            Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                            imgIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                        End If
                                        If imgIndex <> -1 Then
                                            SetGridValue(CurrRow, CurrCol, "")
                                            SetGridImage(CurrRow, CurrCol, GetImage(Me.DataImages.Images, imgIndex))
                                            Me.Styles(objMeasure.Name).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                            SetCellStyle(CurrRow, CurrCol, DataStyle)
                                        End If
                                    End If

                                End If
                                ' Event styles are applied after the data and KPI styles, so they
                                ' win for this cell.
                                If Not Me.EventMode Is Nothing AndAlso Me.EventMode.IsEnabled AndAlso Not objCell Is Nothing Then
                                    ' Assign pivot event styles to cells.
                                    SetCellStyle(CurrRow, CurrCol, Me.EventMode.GetStyle(objCell))
                                End If
                                SetCellObject(CurrRow, CurrCol, objCell)
                                CurrCol += 1
                            Next
                            CurrRow += 1
                        Next
                    Else

                        ' For 2 coordinate cell dimensions data

                        For ColDim As Integer = 0 To GetColumnHeaderCount() - 1
                            Dim CurrCol As Integer = RowStart
                            For RowDim As Integer = 0 To GetRowHeaderCount() - 1

                                ' Unlike the single-measure branch, the measure is resolved per
                                ' grid position, so different rows or columns can carry different
                                ' formats, styles and KPI images.
                                Dim objCell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Cells(RowDim, ColDim)

                                ' Empty cells come back here, unless a Special Value is specified, which will override the actual value, 
                                ' and display it as is
                                If Not objCell Is Nothing AndAlso Not Cydalio.Olap.Data.Routines.GetSpecialValue(objCell) Is Nothing Then
                                    SetGridValue(CurrRow, CurrCol, Cydalio.Olap.Data.Routines.GetSpecialValue(objCell))
                                Else
                                    SetGridValue(CurrRow, CurrCol, DataTypeHandler.GetTextValueFromCell(objCell, CellStr))
                                End If

                                SetCellStyle(CurrRow, CurrCol, DataStyle)

                                If Not objCell Is Nothing Then
                                    ' Measure handling runs only for a non-Nothing cell. Empty
                                    ' positions fall to the Else branch below and get plain
                                    ' DataStyle.
                                    Dim objMeasure As Cydalio.Olap.Data.PivotMeasure = GetMeasureForCell(CurrRow, CurrCol)
                                    If Not objMeasure Is Nothing Then
                                        If Not CellPropertyRoutines.GetDataType(objCell) Is Nothing Then
                                            CellPropertyRoutines.PrepareMeasureDataType(objCell, objMeasure)
                                            ' If the "%" is in the cell value, set the format if this is not already formatted
                                            If Not objMeasure.IsDataFormatSet AndAlso Not String.IsNullOrEmpty(Cydalio.Olap.Data.Routines.GetSpecialValue(objCell)) AndAlso _
                                                Cydalio.Olap.Data.Routines.GetSpecialValue(objCell).ToString.Contains("%") Then
                                                objMeasure.IsPercentage = True
                                            End If
                                            If Not String.IsNullOrEmpty(objMeasure.Format) Then SetGridValue(CurrRow, CurrCol, Format(CDbl(objCell.Value), objMeasure.Format))
                                        End If
                                        ' The measure's named style replaces the cell's style only
                                        ' when the current style has DataStyle's name or no style
                                        ' is set. A style already assigned elsewhere is kept.
                                        If Not Me.Styles(objMeasure.Name) Is Nothing Then
                                            Dim objCellStyle As C1.Win.C1FlexGrid.CellStyle = GetCellStyle(CurrRow, CurrCol)
                                            If Not objCellStyle Is Nothing Then
                                                If String.Equals(objCellStyle.Name, DataStyle.Name) Then
                                                    SetCellStyle(CurrRow, CurrCol, Me.Styles(objMeasure.Name))
                                                End If
                                            Else
                                                SetCellStyle(CurrRow, CurrCol, Me.Styles(objMeasure.Name))
                                            End If
                                        End If

                                        If Not objMeasure Is Nothing Then
                                            ' The KPI image logic matches the single-measure
                                            ' branch, except that the measure's own named style is
                                            ' reapplied after the image instead of DataStyle.
                                            If Not objMeasure.KPIProperty Is Nothing AndAlso Not objCell Is Nothing AndAlso Not Me.Styles(objMeasure.Name) Is Nothing Then
                                                ' Set up KPI images
                                                If Not Me.PivotGrid Is Nothing Then
                                                    Dim imgIndex As Integer = -1
                                                    If objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeStatus Then
                                                        Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                                        imgIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                                    ElseIf objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeTrend Then
                                                        Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                                        imgIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                                    End If
                                                    If imgIndex <> -1 Then
                                                        SetGridValue(CurrRow, CurrCol, "")
                                                        SetGridImage(CurrRow, CurrCol, GetImage(Me.PivotGrid.Images, imgIndex))
                                                        Me.Styles(objMeasure.Name).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                        SetCellStyle(CurrRow, CurrCol, Me.Styles(objMeasure.Name))
                                                    End If
                                                Else
                                                    Dim imgIndex As Integer = -1
                                                    If objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeStatus Then
                                                        Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                                        imgIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex16(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                                    ElseIf objMeasure.KPIProperty Is Cydalio.Olap.Data.KPIProperty.CubeTrend Then
                                                        Dim k As Cydalio.Connectors.Olap.KPI = CType(objMeasure.KPIProperty, Cydalio.Connectors.Olap.KPI)
                                                        imgIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex16(k, Cydalio.Olap.Data.DataTypeHandler.GetValueFromCell(objCell))
                                                    End If
                                                    If imgIndex <> -1 Then
                                                        SetGridValue(CurrRow, CurrCol, "")
                                                        SetGridImage(CurrRow, CurrCol, GetImage(Me.DataImages.Images, imgIndex))
                                                        Me.Styles(objMeasure.Name).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                                                        SetCellStyle(CurrRow, CurrCol, Me.Styles(objMeasure.Name))
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If
                                    ' Event styling here also comes last, so it overrides both the
                                    ' measure style and the KPI style.
                                    If Not Me.EventMode Is Nothing AndAlso Me.EventMode.IsEnabled AndAlso Not objCell Is Nothing Then
                                        ' Assign pivot event styles to cells.
                                        SetCellStyle(CurrRow, CurrCol, Me.EventMode.GetStyle(objCell))
                                    End If
                                Else
                                    ' An empty cell still gets DataStyle and, below, a Nothing
                                    ' cell object, so stale content at that position is replaced.
                                    SetCellStyle(CurrRow, CurrCol, DataStyle)
                                End If

                                SetCellObject(CurrRow, CurrCol, objCell)
                                CurrCol += 1
                            Next

                            CurrRow += 1
                        Next
                    End If
                    ' With event styles active the parent row and column styles are not
                    ' applied, so they cannot overwrite the event styles. A Nothing
                    ' EventMode counts as not enabled.
                    If Not Me.EventMode Is Nothing AndAlso Me.EventMode.IsEnabled Then Exit Sub
                    ' Deals with StyleRows for parents
                    If mvarDataParentStyleRows.Count > 0 Then
                        ' Parent rows are painted across every grid column from RowStart onward.
                        ' If the DataStyleParentRow style is not defined, the method returns here,
                        ' which also skips the parent column pass.
                        Dim DataStyleParentRow As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleParentRow")
                        If DataStyleParentRow Is Nothing Then Exit Sub
                        ' Nothing is painted when there are no fixed rows.
                        If RowStart > 0 Then
                            For Each ix As Integer In Me.mvarDataParentStyleRows
                                For ColIndex As Integer = RowStart To Me.Grid.Cols.Count - 1
                                    SetCellStyle(ix, ColIndex, DataStyleParentRow)
                                Next
                            Next
                        End If
                    End If

                    ' Deals with StyleCols for parents
                    If Not mvarDataParentStyleCols.Count > 0 Then Exit Select
                    ' A missing DataStyleParentColumn style ends the method. Otherwise each listed
                    ' parent column is painted from ColStart down to GetColumnDimCount() - 1, and
                    ' only when ColStart is above 0.
                    Dim DataStyleParentColumn As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleParentColumn")
                    If DataStyleParentColumn Is Nothing Then Exit Sub
                    If ColStart > 0 Then
                        For Each jx As Integer In mvarDataParentStyleCols
                            For RowIndex As Integer = ColStart To GetColumnDimCount() - 1
                                SetCellStyle(RowIndex, jx, DataStyleParentColumn)
                            Next
                        Next
                    End If
                ' Three cell dimensions leave the grid as it is.
                Case 3
                    ' Should not happen but just in case
                    ' So cellset is one column
                    ' no need to do anything
            End Select

        Catch ex As Exception
            ' Any failure during the pass, such as a failed cast or number conversion, clears the
            ' row and column headers instead of rethrowing, so the caller sees no exception.
            ClearRowAndColumnHeaders()
        End Try

    End Sub

End Class
