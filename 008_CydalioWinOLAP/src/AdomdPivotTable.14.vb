' Colours the data cells of one measure in the pivot grid by the value ranges of a distribution
' analysis. The sub first resets that measure's matching cells to a base data style. It then
' rebuilds one back-coloured style per range. Finally it places each cell's value in the first
' range whose bounds hold it, recording the cell there and applying the range's named style when
' it has one. Start and done notifications, plus ClearCellFormatting and DoCellFormatting, bracket
' the work. An exception inside the loops is swallowed, so formatting and the done notification
' still run.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ' Colours the cells of a measure by the distribution ranges of the analysis
    Private Sub RunDistributionAnalysis(ByVal MyObject As Object)
        Dim mycellstyle As CellStyle
        Dim da As DistributionAnalysis
        Dim jstart As Integer
        Dim istart As Integer
        Dim measpiv As PivotMeasure
        Dim searchkey As String
        Dim targetstyle As CellStyle
        Dim dr As DistributionRange
        Dim drs As DistributionRange
        Dim drx As DistributionRange
        Dim dcell As IDistributionCell
        Dim rangecell As IDistributionCell

        If MyObject Is Nothing Then Exit Sub
        ' Compares exact types, so an object of a class derived from DistributionAnalysis also
        ' leaves without doing anything.
        If MyObject.GetType IsNot GetType(DistributionAnalysis) Then Exit Sub

        da = CType(MyObject, DistributionAnalysis)
        measpiv = da.Measure
        ' Both scans below start at these indices inclusive and run to the last column and row of
        ' the grid.
        jstart = HeaderLastCol
        istart = Me.HeaderLastRow
        mycellstyle = Nothing
        ' For measure number 3 the key is "DA_DR_3". Range styles are named "DA_DR_3_0",
        ' "DA_DR_3_1" and so on, and cells whose findstring entry starts with the key are reset in
        ' the first pass.
        searchkey = "DA_DR_" & measpiv.MeasureNumber

        ' Reuses the shared DataStyle when it exists. Otherwise it builds the style and stores its
        ' string form in the layout settings.
        If Styles("DataStyle") IsNot Nothing Then
            mycellstyle = Styles("DataStyle")
        Else
            mycellstyle = Styles.Add("DataStyle")
            mycellstyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            mycellstyle.BackColor = SystemColors.Window
            mycellstyle.ForeColor = SystemColors.WindowText
            mycellstyle.TextAlign = TextAlignEnum.RightCenter
            mycellstyle.Border.Color = SystemColors.ControlDark
            mycellstyle.Border.Direction = BorderDirEnum.Both
            mycellstyle.Border.Style = BorderStyleEnum.Flat
            mycellstyle.Border.Width = 1
            Me.LayoutSettings.SetValue("DataStyle", GetType(String), mycellstyle.BuildString)
        End If

        OnPropertyChanged(Me, PivotTableEvents.DistributionAnalysisStart, MyObject)
        ' Called once before any cell is restyled; DoCellFormatting is called at the end even if
        ' the loops fail.
        ClearCellFormatting()

        Try
            Dim ia As Integer
            Dim ja As Integer
            Dim px As PivotMeasure

            ' First pass, column outer and row inner. Matching cells get the measure's own style
            ' when the measure has a Style and a style named by its number exists; otherwise they
            ' get DataStyle.
            For ja = jstart To Me.Cols.Count - 1
                For ia = istart To Me.Rows.Count - 1

                    px = CType(measurearray(ia, ja), PivotMeasure)
                    If px IsNot Nothing Then
                        If px.MeasureNumber = measpiv.MeasureNumber Then

                            ' if the measure is the base measure: = this cell belongs to the specified base measure
                            If findstring(ia, ja) IsNot Nothing Then
                                If findstring(ia, ja).ToString.StartsWith(searchkey) Then
                                    If String.IsNullOrEmpty(px.Style) = False AndAlso Styles(px.MeasureNumber) IsNot Nothing Then
                                        SetCellStyle(ia, ja, Styles(px.MeasureNumber))
                                    Else
                                        SetCellStyle(ia, ja, mycellstyle)
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
            Next

            If da.DistributionRanges Is Nothing = False AndAlso da.DistributionRanges.Count > 0 Then
                Dim ix As Integer

                ix = 0
                For Each dr In da.DistributionRanges
                    ' remove the style left over from an earlier run
                    If Styles(searchkey & "_" & ix.ToString) IsNot Nothing Then
                        Styles.Remove(searchkey & "_" & ix.ToString)
                    End If
                    ' Each range's Cleared flag and cell list are reset, so after the run they
                    ' reflect only this run's cells.
                    dr.Cleared = False
                    dr.Cells.Clear()
                    ix = ix + 1
                Next

                ix = 0
                For Each drs In da.DistributionRanges
                    ' build the cell style of the range
                    targetstyle = Styles.Add(searchkey & "_" & ix.ToString)
                    ' Merging the base style first keeps DataStyle's font, alignment and borders;
                    ' only the back colour differs per range.
                    targetstyle.MergeWith(mycellstyle)
                    targetstyle.BackColor = drs.BackColor
                    drs.CellStyle = targetstyle
                    ix = ix + 1
                Next

                For ja = jstart To Me.Cols.Count - 1
                    For ia = istart To Me.Rows.Count - 1

                        px = CType(measurearray(ia, ja), PivotMeasure)
                        If px IsNot Nothing Then
                            If px.MeasureNumber = measpiv.MeasureNumber Then

                                ' if the measure is the base measure: = this cell belongs to the specified base measure
                                ix = 0
                                Dim found As Boolean = False
                                ' ValueArray supplies the number compared with the limits. Each
                                ' matched cell stores its grid cell as TargetCell, so a range can
                                ' refer back to it.
                                Dim value As Double = ValueArray(ia, ja)
                                ' Ranges are tried in list order and both limits are inclusive.
                                ' With ranges 0–10 and 10–20, a value of 10 goes to the first. A
                                ' styled range whose named style is missing does not take the
                                ' value, so the next range is tried.
                                For Each drx In da.DistributionRanges

                                    ' checking whether value is within bottomlimit - toplimit boundaries for the cell given
                                    If drx.ApplyStyle AndAlso Not String.IsNullOrEmpty(drx.StyleName) Then
                                        targetstyle = Styles(drx.StyleName)
                                        If value >= CDbl(drx.BottomLimit) AndAlso value <= CDbl(drx.TopLimit) Then
                                            If targetstyle IsNot Nothing Then
                                                drx.Cleared = True
                                                found = True
                                                dcell = drx.AddRangeCell(ia, ja, value)
                                                dcell.TargetCell = cells(ia, ja)
                                                SetCellStyle(ia, ja, targetstyle)
                                            End If
                                        End If
                                    Else
                                        If value >= CDbl(drx.BottomLimit) AndAlso value <= CDbl(drx.TopLimit) Then
                                            drx.Cleared = True
                                            found = True
                                            rangecell = drx.AddRangeCell(ia, ja, value)
                                            rangecell.TargetCell = cells(ia, ja)
                                        End If
                                    End If
                                    If found Then Exit For
                                    ix = ix + 1
                                Next

                                ' no range took the value: the last range takes it if it carries a style

                                If found = False Then
                                    ' A value outside every range is placed only when it equals
                                    ' the measure's statistical maximum and the last range carries
                                    ' a style. Any other unplaced value keeps the style set in the
                                    ' first pass.
                                    If value = px.Statistics.Maximum Then
                                        Dim drz As IDistributionRange
                                        ' The list is known to be non-empty here because of the
                                        ' check before the range loops.
                                        drz = da.DistributionRanges(da.DistributionRanges.Count - 1)
                                        If drz.ApplyStyle AndAlso Not String.IsNullOrEmpty(drz.StyleName) Then
                                            drz.Cleared = True
                                            found = True
                                            Dim lastcell As IDistributionCell
                                            lastcell = drz.AddRangeCell(ia, ja, value)
                                            lastcell.TargetCell = cells(ia, ja)

                                            targetstyle = Styles(drz.StyleName)
                                            If targetstyle IsNot Nothing Then SetCellStyle(ia, ja, targetstyle)

                                        End If

                                    End If

                                End If

                            End If
                        End If

                    Next
                Next

            End If

        Catch ex As Exception
        End Try

        ' Runs after the try block whether or not the loops threw, applying the styles set above.
        DoCellFormatting()

        OnPropertyChanged(Me, PivotTableEvents.DistributionAnalysisDone, MyObject)

    End Sub

End Class
