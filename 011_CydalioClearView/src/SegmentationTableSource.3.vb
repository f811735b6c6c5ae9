' Fills this grid with one row per segmentation cell, then adds outline subtotal rows and rewrites
' them with segment totals. InitialiseContribution does all the work. It first clears old
' subtotals and rebuilds the rows and headers, with styles per segment letter. It then adds Sum
' subtotals grouped on column 0 and column 1, relabels each subtotal row from the
' SegmentationTable totals, and styles, merges, autosizes and collapses the outline. The styles it
' looks up by name, such as "FixedRowHeaderStyle" and "SegmentStyleA", must already exist in the
' grid's style collection.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.Analyse.Repositories
Imports Cydalio.Analyse.UAL
Imports Cydalio.Olap.Data

Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Returns without changing the grid if the segmentation, its ParentTable, its
    ''' SegmentationTable or a non-empty TableList is missing. Any exception later on is caught and
    ''' dropped, so the grid may stay partly built.
    ''' </summary>
    Private Sub InitialiseContribution(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        ' Index of the first aggregated column, also used as the bound for the grouping loop and
        ' the merge loop below.
        Dim LColNum As Integer = 3
        Try
            If MySegmentation Is Nothing Then Exit Sub
            If MySegmentation.ParentTable Is Nothing Then Exit Sub
            If MySegmentation.TableList.Count <= 0 Then Exit Sub
            If MySegmentation.SegmentationTable Is Nothing Then Exit Sub

            ' Five columns: 0 holds the outline and stays empty on data rows, 1 the segment
            ' letter, 2 the display name, 3 the value and 4 the percentage.
            Me.Cols.Count = 5
            ' Removes subtotal rows from an earlier call before the row count is reset, so old
            ' total rows do not carry over.
            Me.Subtotal(AggregateEnum.Clear)
            ' Plus one for the fixed header row, so four cells give five rows.
            Me.Rows.Count = MySegmentation.TableList.Count + 1

            Dim i, j As Integer

            Me.Cols.Fixed = 1
            Me.Rows.Fixed = 1
            Me.Cols(3).Format = "n"

            Me(0, 1) = "Segment"
            Me(0, 2) = "Display Name"
            Me(0, 3) = "Value"
            Me(0, 4) = "Percentage"

            Me.SetCellStyle(0, 1, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 2, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 3, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 4, Me.Styles("FixedRowHeaderStyle"))

            ' i is the zero-based position in TableList, so each cell's data row is i + 1, below
            ' the header.
            i = 0
            j = 0

            For Each MyCell As ISegmentationCell In MySegmentation.TableList
                j = j + 1
                ' The letter cell is cleared first; every branch below then writes a letter.
                Me(i + 1, 1) = ""

                If MyCell.Value = Analysis.SegementationCellEnum.A Then
                    Me(i + 1, 1) = "A"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleADisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleADisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleA"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleA"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.B Then
                    Me(i + 1, 1) = "B"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleBDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleBDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleB"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleB"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.C Then
                    Me(i + 1, 1) = "C"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleCDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleCDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleC"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleC"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.D Then
                    Me(i + 1, 1) = "D"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleDDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleDDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleD"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleD"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.E Then
                    Me(i + 1, 1) = "E"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleEDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleEDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleE"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleE"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.F Then
                    Me(i + 1, 1) = "F"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleFDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleFDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleF"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleF"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.G Then
                    Me(i + 1, 1) = "G"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleGDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleGDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleG"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleG"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.H Then
                    Me(i + 1, 1) = "H"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleHDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleHDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleH"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleH"))
                ElseIf MyCell.Value = Analysis.SegementationCellEnum.I Then
                    Me(i + 1, 1) = "I"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleIDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleIDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleI"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleI"))
                Else
                    Me(i + 1, 1) = "J"
                    Me.SetCellStyle(i + 1, 1, Me.Styles("SegmentStyleJDisplay"))
                    Me.SetCellStyle(i + 1, 2, Me.Styles("SegmentStyleJDisplay"))
                    Me.SetCellStyle(i + 1, 3, Me.Styles("SegmentStyleJ"))
                    Me.SetCellStyle(i + 1, 4, Me.Styles("SegmentStyleJ"))
                End If

                ' Column 3 takes UnitString, which is the column the Sum subtotals below
                ' aggregate.
                Me(i + 1, 2) = MyCell.DisplayText
                Me(i + 1, 3) = MyCell.UnitString
                Me(i + 1, 4) = MyCell.Percentage
                i = i + 1
            Next

            ' Sorting is turned off so the row order the subtotals are built on stays fixed.
            Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            Me.AllowMerging = AllowMergingEnum.Free

            ' The three styles are removed if present, so each call creates them again with the
            ' Add calls below.
            If Me.Styles("SSubtotal0") IsNot Nothing Then Me.Styles.Remove("SSubtotal0")
            If Me.Styles("SSubtotal1") IsNot Nothing Then Me.Styles.Remove("SSubtotal1")
            If Me.Styles("NumStyle") IsNot Nothing Then Me.Styles.Remove("NumStyle")

            ' Total rows go above the rows they summarise, and the outline tree is drawn in column
            ' 0.
            Me.SubtotalPosition = SubtotalPositionEnum.AboveData
            Me.Tree.Column = 0
            ' Left-aligned header-based style for column 0 and for the subtotal captions.
            Dim SSubtotal0 As CellStyle = Me.Styles.Add("SSubtotal0")
            SSubtotal0.Parent = Me.Styles("FixedRowHeaderStyle")
            SSubtotal0.TextAlign = TextAlignEnum.LeftCenter
            ' Right-aligned header-based style, applied to the value and percentage cells of
            ' subtotal rows.
            Dim SNum As CellStyle = Me.Styles.Add("NumStyle")
            SNum.Parent = Me.Styles("FixedRowHeaderStyle")
            SNum.TextAlign = TextAlignEnum.RightCenter

            Me.Cols(0).Style = SSubtotal0
            Dim r As CellRange = Nothing
            ' Spans column 0 from the header to the last row. The grid always has at least two
            ' rows here, because TableList is not empty.
            If Me.Rows.Count > 0 AndAlso LColNum > 0 Then
                r = Me.GetCellRange(0, 0, Me.Rows.Count - 1, 0)
            End If

            If r.StyleNew Is SSubtotal0 = False Then
                r.Style = SSubtotal0
            End If

            ' With five columns this loop runs once, for i = 3, and the inner loop runs once, for
            ' j = 1. The result is one grand total grouped on the empty column 0 and one total per
            ' run of equal letters in column 1.
            For i = LColNum To Me.Cols.Count - 2
                ' The caption "Total {0}" takes the group value, so the grand total reads "Total "
                ' with a trailing space. Per-letter totals read "Total A", "Total B" and so on.
                ' Rows with the same letter share one total row only when they are adjacent in
                ' TableList.
                Me.Subtotal(AggregateEnum.Sum, 0, 0, i, "Total {0}")

                For j = 1 To LColNum - 2
                    Me.Subtotal(AggregateEnum.Sum, j, j, i, "Total {0}")
                Next
            Next

            ' Every node row inserted by the subtotals is relabelled with the SegmentationTable
            ' figures, in place of the summed values.
            For i = 1 To Me.Rows.Count - 1
                If Me.Rows(i).IsNode Then
                    If Not MySegmentation.SegmentationTable Is Nothing Then
                        ' The caption is read back from column 0, and the checks below match it
                        ' against the exact caption strings built above.
                        Dim vl As String = CTypeDynamic(Of String)(Me.Rows(i)(0))
                        If vl = "Total " Then
                            ' Column 4 gets the table's unit string. Column 1 gets the label.
                            ' Column 2 gets the grand figure plus the default unit; for example, a
                            ' Grand of 1200 shows as "1200 " followed by the unit text.
                            Me(i, 4) = MySegmentation.SegmentationTable.UnitString
                            Me(i, 1) = "Total"
                            Me(i, 2) = MySegmentation.SegmentationTable.Grand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total A" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.AUnitString
                            Me(i, 1) = "A"
                            Me(i, 2) = MySegmentation.SegmentationTable.AGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total B" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.BUnitString
                            Me(i, 1) = "B"
                            Me(i, 2) = MySegmentation.SegmentationTable.BGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total C" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.CUnitString
                            Me(i, 1) = "C"
                            Me(i, 2) = MySegmentation.SegmentationTable.CGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total D" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.DUnitString
                            Me(i, 1) = "D"
                            Me(i, 2) = MySegmentation.SegmentationTable.DGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total E" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.EUnitString
                            Me(i, 1) = "E"
                            Me(i, 2) = MySegmentation.SegmentationTable.EGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total F" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.FUnitString
                            Me(i, 1) = "F"
                            Me(i, 2) = MySegmentation.SegmentationTable.FGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total G" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.GUnitString
                            Me(i, 1) = "G"
                            Me(i, 2) = MySegmentation.SegmentationTable.GGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total H" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.HUnitString
                            Me(i, 1) = "H"
                            Me(i, 2) = MySegmentation.SegmentationTable.HGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total I" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.IUnitString
                            Me(i, 1) = "I"
                            Me(i, 2) = MySegmentation.SegmentationTable.IGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        ElseIf vl = "Total J" Then
                            Me(i, 4) = MySegmentation.SegmentationTable.JUnitString
                            Me(i, 1) = "J"
                            Me(i, 2) = MySegmentation.SegmentationTable.JGrand.ToString() + " " + Analysis.Language.StringTable.DefaultUnit
                        End If
                    End If

                    ' Reuses "SSubtotal1" once the first node row has created it. Only the local
                    ' variable is reassigned; the style already set on column 0 is unchanged.
                    SSubtotal0 = If(Me.Styles("SSubtotal1"), Me.Styles.Add("SSubtotal1"))
                    SSubtotal0.Parent = Me.Styles("FixedRowHeaderStyle")
                    SSubtotal0.TextAlign = TextAlignEnum.LeftCenter

                    ' On node rows, columns 3 and 4 get the right-aligned numeric style and
                    ' columns 1 and 2 the left-aligned caption style.
                    For j = 1 To Me.Cols.Count - 1
                        Select Case j
                            Case Is = 3, 4
                                Me.SetCellStyle(i, j, SNum)
                            Case Else
                                Me.SetCellStyle(i, j, SSubtotal0)
                        End Select
                    Next
                End If
            Next

            ' Columns 0 to 2 may merge. With free merging set above, adjacent equal cells, such as
            ' repeated letters in column 1, display as one cell.
            For i = 0 To LColNum - 1
                Me.Cols(i).AllowMerging = True
            Next

            ' Columns are autosized after all text, including the relabelled totals, has been
            ' written.
            For i = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(i)
            Next
            ' Shows the outline down to level 1, so the per-letter totals are visible under the
            ' grand total.
            Me.Tree.Show(1)
        Catch ex As Exception
        End Try
    End Sub
End Class
