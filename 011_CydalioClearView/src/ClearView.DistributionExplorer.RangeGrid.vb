' Left out (README): PrepareRangeGrid, whose only caller is PivotTableWindow.44 (left out).
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid

Partial Public Class DistributionExplorer

' PrepareRangeGrid, moved line for line out of ClearView.DistributionExplorer.vb: its only caller is PivotTableWindow.44,
' and it rests on names no part declares (GridStyle, DisplaySettings, SchemeColors, LockForm/UnlockForm,
' IDistributionAnalysis.SelectedMeasureDistribution).

    Friend Sub PrepareRangeGrid()

        Dim oOffset As Integer
        Dim oDistributionRange As DistributionRange
        Dim oDistribution As Cydalio.Olap.Data.IDistributionAnalysis
        Dim oPivotTable As Cydalio.Win.OLAP.PivotTable

        ' LockForm and Reset run inside the Try, while UnlockForm follows it, so the form is
        ' unlocked even when a step here throws.
        Try

            LockForm(Me.GridRange)
            Reset()

            'Clear formats from top grid
            If Not Me.GridRange.Styles("FixedRowHeaderStyle") Is Nothing Then
                ' Removing each of the six named styles when present lets the Styles.Add calls
                ' below create them anew on every call.
                Me.GridRange.Styles.Remove("FixedRowHeaderStyle")
            End If

            If Not Me.GridRange.Styles("FixedColumnHeaderStyle") Is Nothing Then
                Me.GridRange.Styles.Remove("FixedColumnHeaderStyle")
            End If

            If Not Me.GridRange.Styles("RangeColLow") Is Nothing Then
                Me.GridRange.Styles.Remove("RangeColLow")
            End If

            If Not Me.GridRange.Styles("ColorCol") Is Nothing Then
                Me.GridRange.Styles.Remove("ColorCol")
            End If

            If Not Me.GridRange.Styles("RangeColHigh") Is Nothing Then
                Me.GridRange.Styles.Remove("RangeColHigh")
            End If

            If Not Me.GridRange.Styles("BooleanCol") Is Nothing Then
                Me.GridRange.Styles.Remove("BooleanCol")
            End If

            ' Normal loses every element it had before the back color for the current ColorSchema
            ' is set, so no earlier formatting reaches cells without a named style.
            Me.GridRange.Styles.Normal.Clear(StyleElementFlags.All)

            Me.GridRange.Styles.Normal.BackColor = GridStyle.GridBackColor(Me.ColorSchema)

            ' Row 0 and column 0 are the fixed headers and get styles built the same way.
            Dim oRowHeaderStyle As CellStyle = Me.GridRange.Styles.Add("FixedRowHeaderStyle")
            oRowHeaderStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            oRowHeaderStyle.BackColor = Color.FromArgb(234, 239, 247)
            oRowHeaderStyle.ForeColor = GridStyle.GridForeColor
            oRowHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
            oRowHeaderStyle.WordWrap = True

            oRowHeaderStyle.Border.Color = Color.FromArgb(152, 186, 230)
            oRowHeaderStyle.Border.Direction = BorderDirEnum.Horizontal
            oRowHeaderStyle.Border.Style = BorderStyleEnum.Flat
            oRowHeaderStyle.Border.Width = 1

            Dim oColumnHeaderStyle As CellStyle = Me.GridRange.Styles.Add("FixedColumnHeaderStyle")
            oColumnHeaderStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            oColumnHeaderStyle.BackColor = Color.FromArgb(234, 239, 247)
            oColumnHeaderStyle.ForeColor = GridStyle.GridForeColor
            oColumnHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
            oColumnHeaderStyle.WordWrap = True

            oColumnHeaderStyle.Border.Color = Color.FromArgb(152, 186, 230)
            oColumnHeaderStyle.Border.Direction = BorderDirEnum.Horizontal
            oColumnHeaderStyle.Border.Style = BorderStyleEnum.Flat
            oColumnHeaderStyle.Border.Width = 1

            'RangeColLow
            Dim oRangeLowStyle As CellStyle = Me.GridRange.Styles.Add("RangeColLow")
            oRangeLowStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            oRangeLowStyle.BackColor = GridStyle.CellBackColor
            oRangeLowStyle.ForeColor = GridStyle.GridForeColor
            oRangeLowStyle.TextAlign = TextAlignEnum.RightCenter
            oRangeLowStyle.Border.Color = GridStyle.GridBorderColor
            oRangeLowStyle.Border.Direction = BorderDirEnum.Horizontal
            oRangeLowStyle.Border.Style = BorderStyleEnum.Flat
            oRangeLowStyle.Border.Width = 1
            ' Format "n" shows the bounds as numbers with group separators and the culture's
            ' default decimals, e.g. 1234.5 as 1,234.50 under an English culture.
            oRangeLowStyle.Format = "n"

            'ColorCol
            Dim oColorStyle As CellStyle = Me.GridRange.Styles.Add("ColorCol")
            oColorStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            ' This positive back color is only the column default; each range row's color cell
            ' gets the range's own style.
            oColorStyle.BackColor = DisplaySettings.BackColorPositive
            oColorStyle.ForeColor = GridStyle.GridForeColor
            oColorStyle.TextAlign = TextAlignEnum.CenterCenter
            oColorStyle.DataType = Type.GetType("System.Boolean")
            oColorStyle.ImageAlign = ImageAlignEnum.CenterCenter

            'RangeColHigh
            Dim oRangeHighStyle As CellStyle = Me.GridRange.Styles.Add("RangeColHigh")
            oRangeHighStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            oRangeHighStyle.BackColor = GridStyle.CellBackColor
            oRangeHighStyle.ForeColor = GridStyle.GridForeColor
            oRangeHighStyle.TextAlign = TextAlignEnum.RightCenter
            oRangeHighStyle.Border.Color = GridStyle.GridBorderColor
            oRangeHighStyle.Border.Direction = BorderDirEnum.Horizontal
            oRangeHighStyle.Border.Style = BorderStyleEnum.Flat
            oRangeHighStyle.Border.Width = 1
            oRangeHighStyle.Format = "n"

            'BooleanCol
            Dim oBooleanStyle As CellStyle = Me.GridRange.Styles.Add("BooleanCol")
            oBooleanStyle.Font = New Font(Me.GridRange.Font, FontStyle.Regular)
            oBooleanStyle.BackColor = GridStyle.CellBackColor
            oBooleanStyle.ForeColor = GridStyle.GridForeColor
            oBooleanStyle.TextAlign = TextAlignEnum.RightCenter
            oBooleanStyle.Border.Color = GridStyle.GridBorderColor
            oBooleanStyle.Border.Direction = BorderDirEnum.Horizontal
            oBooleanStyle.Border.Style = BorderStyleEnum.Flat
            oBooleanStyle.Border.Width = 1

            With Me.GridRange
                .BeginUpdate()
                ' Counts drop to zero before Clear and the new layout, so rows and their user data
                ' from an earlier call don't survive.
                .Rows.Count = 0
                .Rows.Fixed = 0
                .Cols.Count = 0
                .Cols.Fixed = 0

                .Clear()
                .Styles.Normal.BackColor = GridStyle.GridBackColor(Me.ColorSchema)

                ' One fixed header row and one fixed number column; columns 1 to 4 hold Low,
                ' Color, High and the cell count.
                .Rows.Count = 1
                .Cols.Count = 5
                .Rows.Fixed = 1
                .Cols.Fixed = 1

                ' These widths are starting values; the AutoSizeCol pass at the end resizes each
                ' column to its content.
                .Cols(0).Width = 30
                .Cols(1).Width = 130
                .Cols(2).Width = 120
                .Cols(3).Width = 130
                .Cols(4).Width = 50

                .Rows(0).Style = oRowHeaderStyle

                .Cols(0).Style = oColumnHeaderStyle
                ' The corner cell gets the column header style directly, so it doesn't depend on
                ' whether row 0's or column 0's style applies there.
                .SetCellStyle(0, 0, oColumnHeaderStyle)
                .Cols(1).Style = oRangeLowStyle
                .Cols(2).Style = oColorStyle
                .Cols(3).Style = oRangeHighStyle
                .Cols(4).Style = oBooleanStyle

                .SetData(0, 0, "No")
                .SetData(0, 1, "Low")
                .SetData(0, 2, "Color")
                .SetData(0, 3, "High")
                .SetData(0, 4, "Cells")
                .AllowMerging = AllowMergingEnum.Free

                oDistribution = Me.DistributionAnalysis
                oPivotTable = Me.PivotTable

                ' Range rows are added only when the distribution, the pivot table and the
                ' selected measure distribution are all present and there is at least one range.
                ' Otherwise the grid keeps just its header row.
                If Not oDistribution Is Nothing AndAlso Not oPivotTable Is Nothing AndAlso Not oDistribution.SelectedMeasureDistribution Is Nothing Then

                    If oDistribution.Ranges.Count > 0 Then

                        oOffset = 1

                        ' Each range adds one row at the end. With three ranges, rows 1 to 3 get
                        ' the numbers 1, 2 and 3, and Rows.Count ends at 4.
                        For Each oDistributionRange In oDistribution.Ranges
                            .Rows.Count += 1
                            .SetData(.Rows.Count - 1, 0, oOffset)
                            .SetData(.Rows.Count - 1, 1, oDistributionRange.Low)
                            .SetData(.Rows.Count - 1, 3, oDistributionRange.High)
                            ' Column 4 shows how many cells fall in the range, not their values.
                            .SetData(.Rows.Count - 1, 4, oDistributionRange.Cells.Count)
                            ' The color cell takes the range's own style, so it shows that in
                            ' place of the ColorCol column style.
                            .SetCellStyle(.Rows.Count - 1, 2, oDistributionRange.Style)
                            ' The range itself is kept in the row's UserData, so code reading a
                            ' row can reach its DistributionRange.
                            .Rows(.Rows.Count - 1).UserData = oDistributionRange
                            oOffset += 1

                        Next

                        SchemeColors.UpdateOrRestoreBackColors(Me, oDistribution)

                    End If
                End If

                ' Column 0 is the only column marked for merging under the grid's free merging.
                .Cols(0).AllowMerging = True

                ' oOffset is reused here as a column index over all five columns.
                For oOffset = 0 To .Cols.Count - 1
                    .AutoSizeCol(oOffset)
                Next

                .EndUpdate()
            End With

        Catch ex As Exception
        End Try

        ' This sits outside the Try, so it runs whether or not anything above threw.
        UnlockForm()

    End Sub


End Class
