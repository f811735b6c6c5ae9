' Fills the data area of the pivot grid from the ADOMD cell set held in mvarCellSet. For each grid
' position it writes display text, a cell style and user data, which is the ADOMD cell itself or
' its properties if a later step throws. Which path runs depends on the cell set's axis count.
' With two axes it also depends on how many measures the layout has: none, one shared by every
' cell, or several looked up per grid position through GetCellMeasure. KPI measures swap the text
' for a status or trend image, and conditional formatting is applied last so it wins over earlier
' styles.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable : Inherits PivotTable

#Region "Populate routines"

  ''' <summary>
  ''' Writes the literal "Error" only when the cell set has no axes or a cell's text cannot be read.
  ''' Otherwise it writes real values, formats, styles and KPI images. Any exception escaping the
  ''' branches is caught by the outer Try and dropped, so the grid stays filled up to the failing
  ''' point.
  ''' </summary>
  Private Sub DisplayCellValuesAsError()
    Try
      Dim curRowIndex%
      Dim curFixedCellRowIndex%
      Dim curColIndex%
      Dim curFixedCellColIndex%
      Dim sFormat As String
      Dim msrCnt%
      Dim cellPivotMeasure As PivotMeasure
      Dim curCell As Cell
      Dim style As CellStyle
      Dim curCellStyle As CellStyle
      Dim msr As PivotMeasure
      Dim olapKPI As Cydalio.Connectors.Olap.KPI
      Dim kpiIndex32%
      Dim kpiIndex16%

      ' Grid coordinates of the first data cell. Each row loop resets the column back to
      ' curFixedCellColIndex, and each cell advances it by one.
      curFixedCellRowIndex = FixedFirstColumnRowIndex()
      curFixedCellColIndex = FixedFirstColumnColIndex()
      ' The cell set's ToString text is used as the format argument to GetCellValueText for every
      ' cell that has no usable FormattedValue.
      sFormat = CStr(mvarCellSet.ToString)
      ' Default style for data cells. The single-measure branch may replace it with the measure's
      ' own style, and later steps fall back to it when a cell ends up with no style.
      style = Me.Styles("DataStyle")

      ' Every layout measure has its format cleared and Decimals set to 0 before any cell is
      ' written. Flags such as IsPercent are set afterwards from the cell text.
      If Not Me.PivotLayout.Measures Is Nothing AndAlso Me.PivotLayout.Measures.Count > 0 Then
        For Each msr In Me.PivotLayout.Measures
          msr.ClearFormat()
          msr.Decimals = 0
        Next
      End If

      ' Zero axes means a single scalar result. That case writes only "Error" at TopRow/LeftCol,
      ' not at the fixed-cell start position.
      Select Case mvarCellSet.Axes.Count
        Case 0
          SetData(Me.TopRow, Me.LeftCol, "Error")
          SetCellStyle(Me.TopRow, Me.LeftCol, style)
        Case 1
          curRowIndex = curFixedCellRowIndex
          ' With one axis the cell is fetched by column position j alone, so every grid row is
          ' given the same run of cells. The measure data type is prepared only when the cell, its
          ' value and the grid position's measure are all present.
          For i = 0 To Me.PivotLayout.RowCount - 1
            curColIndex = curFixedCellColIndex
            For j = 0 To Me.PivotLayout.ColumnCount - 1
              curCell = mvarCellSet.Item(j)
              SetData(curRowIndex, curColIndex, GetCellValueText(curCell, sFormat))
              cellPivotMeasure = GetCellMeasure(curRowIndex, curColIndex)
              If Not curCell Is Nothing AndAlso curCell.Value IsNot Nothing Then
                If Not cellPivotMeasure Is Nothing Then
                  CellPropertyRoutines.PrepareMeasureDataType(curCell, cellPivotMeasure)
                End If
              End If
              SetCellStyle(curRowIndex, curColIndex, style)
              SetUserData(curRowIndex, curColIndex, curCell)
              curColIndex = curColIndex + 1
            Next
            curRowIndex = curRowIndex + 1
          Next
        Case 2
          ' The measure count picks the strategy: none, exactly one, or several (the Else branch).
          msrCnt = Me.PivotLayout.Measures.Count
          curRowIndex = curFixedCellRowIndex
          ' Without measures, each cell gets plain text, the default style and the cell as user
          ' data. Cells.Item takes the column index first, then the row.
          If msrCnt = 0 Then
            For i = 0 To Me.PivotLayout.RowCount - 1
              curColIndex = curFixedCellColIndex
              For j = 0 To Me.PivotLayout.ColumnCount - 1
                curCell = mvarCellSet.Cells.Item(j, i)
                SetData(curRowIndex, curColIndex, GetCellValueText(curCell, sFormat))
                SetCellStyle(curRowIndex, curColIndex, style)
                SetUserData(curRowIndex, curColIndex, curCell)
                curColIndex = curColIndex + 1
              Next
              curRowIndex = curRowIndex + 1
            Next
          ElseIf msrCnt = 1 Then
            ' With one measure, that measure drives typing, format and KPI display for every cell.
            ' Its named style replaces the default when the Styles collection has it.
            msr = Me.PivotLayout.Measures(0)
            If Not Me.Styles(msr.Style) Is Nothing Then
              style = Me.Styles(msr.Style)
            End If
            For i = 0 To Me.PivotLayout.RowCount - 1
              curColIndex = curFixedCellColIndex
              For j = 0 To Me.PivotLayout.ColumnCount - 1
                ' A grid cell that already holds user data is left as it is. j still advances, so
                ' cell set column j is not written for that row.
                If Not GetUserData(curRowIndex, curColIndex) Is Nothing Then
                  curColIndex = curColIndex + 1
                Else
                  curCell = mvarCellSet.Cells.Item(j, i)
                  ' FormattedValue is preferred as text. If reading it fails, the cell shows
                  ' "Error" with the default style and processing continues.
                  Try
                    If Not curCell Is Nothing AndAlso Not curCell.FormattedValue Is Nothing Then
                      SetData(curRowIndex, curColIndex, curCell.FormattedValue)
                    Else
                      SetData(curRowIndex, curColIndex, GetCellValueText(curCell, sFormat))
                    End If
                  Catch ex As Exception
                    SetData(curRowIndex, curColIndex, "Error")
                    SetCellStyle(curRowIndex, curColIndex, style)
                  End Try

                  Try
                    ' A Nothing value skips typing, formatting, KPI and conditional styling. The
                    ' cell is still stored as user data below.
                    If Not curCell.Value Is Nothing Then
                      If Not msr Is Nothing Then
                        CellPropertyRoutines.PrepareMeasureDataType(curCell, msr)
                        ' A non-KPI measure is marked IsPercent when the trimmed formatted text
                        ' ends in "%", for example "12.5 %". The flag is a measure property and is
                        ' not reset here, so it stays set for later cells.
                        If Not msr.IsKpi AndAlso Not String.IsNullOrEmpty(curCell.FormattedValue) Then
                          If Trim(curCell.FormattedValue).EndsWith("%") Then
                            msr.IsPercent = True
                          End If
                        End If
                        ' A measure FormatString overrides the server text: the value goes through
                        ' CDec, then Format, so 1234.4 with "#,##0" shows "1,234". A non-numeric
                        ' value throws here, and the catch then stores CellProperties as user
                        ' data.
                        If Not String.IsNullOrEmpty(msr.FormatString) Then
                          SetData(curRowIndex, curColIndex, Format(CDec(curCell.Value), msr.FormatString))
                        End If
                      End If
                      If Not msr Is Nothing AndAlso Not msr.KPI Is Nothing AndAlso Not curCell.Value Is Nothing Then
                        If Not Me.Styles(msr.Style) Is Nothing Then
                          ' 32-pixel KPI images are used when that list exists, otherwise the
                          ' 16-pixel list. An index of -1 means no image applies and the text is
                          ' kept. Setting ImageAlign changes the shared named style, so every cell
                          ' using that style is affected.
                          If Not Me.KpiImages32 Is Nothing Then
                            kpiIndex32 = -1
                            If msr.IsKpiStatus Then
                              olapKPI = msr.KPI
                              kpiIndex32 = olapKPI.GetStatusIndex32(CDbl(curCell.Value))
                            ElseIf msr.IsKpiTrend Then
                              olapKPI = msr.KPI
                              kpiIndex32 = olapKPI.GetTrendIndex32(CDbl(curCell.Value))
                            End If
                            If kpiIndex32 <> -1 Then
                              SetData(curRowIndex, curColIndex, "")
                              SetCellImage(curRowIndex, curColIndex, Me.KpiImages32.Images(kpiIndex32))
                              Me.Styles(msr.Style).ImageAlign = ImageAlignEnum.CenterCenter
                              SetCellStyle(curRowIndex, curColIndex, Me.Styles(msr.Style))
                            End If
                          Else
                            kpiIndex16 = -1
                            If msr.IsKpiStatus Then
                              olapKPI = msr.KPI
                              kpiIndex16 = olapKPI.GetStatusIndex16(CDbl(curCell.Value))
                            ElseIf msr.IsKpiTrend Then
                              olapKPI = msr.KPI
                              kpiIndex16 = olapKPI.GetTrendIndex16(CDbl(curCell.Value))
                            End If
                            If kpiIndex16 <> -1 Then
                              SetData(curRowIndex, curColIndex, "")
                              SetCellImage(curRowIndex, curColIndex, Me.KpiImages16.Images(kpiIndex16))
                              Me.Styles(msr.Style).ImageAlign = ImageAlignEnum.CenterCenter
                              SetCellStyle(curRowIndex, curColIndex, Me.Styles(msr.Style))
                            End If
                          End If
                        End If
                      End If
                      ' Conditional formatting runs after the measure and KPI styling, so its
                      ' style replaces theirs for this cell.
                      If Not Me.ConditionalFormatting Is Nothing AndAlso Me.ConditionalFormatting.Enabled AndAlso Not curCell Is Nothing Then
                        SetCellStyle(curRowIndex, curColIndex, GetConditionalStyle(curCell))
                      End If
                    End If
                    ' The ADOMD cell becomes the user data that later passes read back. If any
                    ' step above threw, its CellProperties are stored instead.
                    SetUserData(curRowIndex, curColIndex, curCell)
                  Catch ex As Exception
                    SetUserData(curRowIndex, curColIndex, curCell.CellProperties)
                  End Try

                  ' A cell still without a style after all steps gets the default style.
                  If GetCellStyle(curRowIndex, curColIndex) Is Nothing Then
                    SetCellStyle(curRowIndex, curColIndex, style)
                  End If

                  curColIndex = curColIndex + 1
                End If
              Next
              curRowIndex = curRowIndex + 1
            Next
          Else
            ' With several measures, each grid position's measure comes from GetCellMeasure, so
            ' typing, format and KPI rules vary cell by cell. Skipping, text and fallback work as
            ' in the single-measure branch.
            For i = 0 To Me.PivotLayout.RowCount - 1
              curColIndex = curFixedCellColIndex
              For j = 0 To Me.PivotLayout.ColumnCount - 1
                If Not GetUserData(curRowIndex, curColIndex) Is Nothing Then
                  curColIndex = curColIndex + 1
                Else
                  curCell = mvarCellSet.Cells.Item(j, i)
                  Try
                    If Not curCell Is Nothing AndAlso Not curCell.FormattedValue Is Nothing Then
                      SetData(curRowIndex, curColIndex, curCell.FormattedValue)
                    Else
                      SetData(curRowIndex, curColIndex, GetCellValueText(curCell, sFormat))
                    End If
                  Catch ex As Exception
                    SetData(curRowIndex, curColIndex, "Error")
                    SetCellStyle(curRowIndex, curColIndex, style)
                  End Try

                  Try
                    If Not curCell.Value Is Nothing Then
                      ' The measure is resolved from grid coordinates, not from the cell set
                      ' indexes i and j.
                      cellPivotMeasure = GetCellMeasure(curRowIndex, curColIndex)
                      If Not cellPivotMeasure Is Nothing Then
                        If Not curCell.Value Is Nothing Then
                          CellPropertyRoutines.PrepareMeasureDataType(curCell, cellPivotMeasure)
                          If Not cellPivotMeasure.IsKpi AndAlso Not String.IsNullOrEmpty(curCell.FormattedValue) Then
                            If Trim(curCell.FormattedValue).EndsWith("%") Then
                              cellPivotMeasure.IsPercent = True
                            End If
                          End If
                          If Not String.IsNullOrEmpty(cellPivotMeasure.FormatString) Then
                            SetData(curRowIndex, curColIndex, Format(CDec(curCell.Value), cellPivotMeasure.FormatString))
                          End If
                        End If
                        ' The measure's style is applied only when the cell has no style yet or
                        ' still has the default style, matched by name. A different style set
                        ' earlier, such as one from an earlier fill, is kept.
                        If Not Me.Styles(cellPivotMeasure.Style) Is Nothing Then
                          curCellStyle = GetCellStyle(curRowIndex, curColIndex)
                          If Not curCellStyle Is Nothing Then
                            If curCellStyle.Name.Equals(style.Name) Then
                              SetCellStyle(curRowIndex, curColIndex, Me.Styles(cellPivotMeasure.Style))
                            End If
                          Else
                            SetCellStyle(curRowIndex, curColIndex, Me.Styles(cellPivotMeasure.Style))
                          End If
                        End If
                        ' Same KPI image choice as the single-measure branch, but driven by the
                        ' measure found for this grid position.
                        If Not cellPivotMeasure.KPI Is Nothing AndAlso Not curCell.Value Is Nothing Then
                          If Not Me.Styles(cellPivotMeasure.Style) Is Nothing Then
                            If Not Me.KpiImages32 Is Nothing Then
                              kpiIndex32 = -1
                              If cellPivotMeasure.IsKpiStatus Then
                                olapKPI = cellPivotMeasure.KPI
                                kpiIndex32 = olapKPI.GetStatusIndex32(CDbl(curCell.Value))
                              ElseIf cellPivotMeasure.IsKpiTrend Then
                                olapKPI = cellPivotMeasure.KPI
                                kpiIndex32 = olapKPI.GetTrendIndex32(CDbl(curCell.Value))
                              End If
                              If kpiIndex32 <> -1 Then
                                SetData(curRowIndex, curColIndex, "")
                                SetCellImage(curRowIndex, curColIndex, Me.KpiImages32.Images(kpiIndex32))
                                Me.Styles(cellPivotMeasure.Style).ImageAlign = ImageAlignEnum.CenterCenter
                                SetCellStyle(curRowIndex, curColIndex, Me.Styles(cellPivotMeasure.Style))
                              End If
                            Else
                              kpiIndex16 = -1
                              If cellPivotMeasure.IsKpiStatus Then
                                olapKPI = cellPivotMeasure.KPI
                                kpiIndex16 = olapKPI.GetStatusIndex16(CDbl(curCell.Value))
                              ElseIf cellPivotMeasure.IsKpiTrend Then
                                olapKPI = cellPivotMeasure.KPI
                                kpiIndex16 = olapKPI.GetTrendIndex16(CDbl(curCell.Value))
                              End If
                              If kpiIndex16 <> -1 Then
                                SetData(curRowIndex, curColIndex, "")
                                SetCellImage(curRowIndex, curColIndex, Me.KpiImages16.Images(kpiIndex16))
                                Me.Styles(cellPivotMeasure.Style).ImageAlign = ImageAlignEnum.CenterCenter
                                SetCellStyle(curRowIndex, curColIndex, Me.Styles(cellPivotMeasure.Style))
                              End If
                            End If
                          End If
                        End If
                      End If
                      ' Conditional styling again comes last and overrides the measure and KPI
                      ' style.
                      If Not Me.ConditionalFormatting Is Nothing AndAlso Me.ConditionalFormatting.Enabled AndAlso Not curCell Is Nothing Then
                        SetCellStyle(curRowIndex, curColIndex, GetConditionalStyle(curCell))
                      End If
                    End If
                    ' Stores the cell, or its CellProperties when a step above threw, so positions
                    ' filled here are skipped by the user-data check on the next pass.
                    SetUserData(curRowIndex, curColIndex, curCell)
                  Catch ex As Exception
                    SetUserData(curRowIndex, curColIndex, curCell.CellProperties)
                  End Try

                  If GetCellStyle(curRowIndex, curColIndex) Is Nothing Then
                    SetCellStyle(curRowIndex, curColIndex, style)
                  End If

                  curColIndex = curColIndex + 1
                End If
              Next
              curRowIndex = curRowIndex + 1
            Next
          End If
        Case 3
          Dim pageAxis As Axis
          Dim t%
          pageAxis = mvarCellSet.Axes(2)
          If pageAxis.Set.Tuples.Count > 1 Then
            For t = 0 To pageAxis.Set.Tuples.Count - 1

            Next
          End If
      End Select
    Catch ex As Exception
    End Try
  End Sub

#End Region

End Class
