' Builds a summary grid from a Segmentation, with one row per segment carrying a letter (A to J)
' chosen by its cell type, a matching style, and its display name, value and percentage. After the
' rows are filled, the grid's built-in subtotalling inserts a grand-total node and one node for
' each run of letters. The captions of those nodes are then matched so their cells can be
' overwritten with figures from the segmentation's Total object. FixedRowHeaderStyle and the
' SegmentStyle entries must already exist in the grid's Styles collection, while the subtotal
' styles are recreated on every call.
Imports Cydalio.Common
Imports Cydalio.Common.ListUtilities
Imports Cydalio.Olap.Data
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Cydalio.Olap
Imports Cydalio.Common.Analysis

Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IColorSchema

    ''' <summary>
    ''' Rebuilds the whole grid in place from MySegmentation, replacing any rows, subtotal nodes and
    ''' subtotal styles left by an earlier call.
    ''' </summary>
    Private Sub InitialiseMembers(ByVal MySegmentation As Segmentation)

        ' Column whose figures are summed, also used as a bound for the subtotal and merging
        ' loops. With 3, only column 3 is summed, grouping uses columns 0 and 1, and columns 0 to
        ' 2 may merge.
        Dim UniverseColumnNo As Integer = 3

        ' Any exception raised while building is caught and dropped, so the method returns with
        ' the grid as far as the build got.
        Try

            ' Each guard exits before the grid is touched, so a missing segmentation, universe or
            ' total, or an empty segment list, leaves the previous contents showing.
            If MySegmentation Is Nothing Then
                Exit Sub

            End If

            If MySegmentation.Universe Is Nothing Then
                Exit Sub

            End If

            If MySegmentation.Segments.Count <= 0 Then
                Exit Sub

            End If

            If MySegmentation.Total Is Nothing Then
                Exit Sub

            End If

            ' Column 0 is the fixed tree column that receives subtotal captions; columns 1 to 4
            ' hold letter, display name, value and percentage.
            Me.Cols.Count = 5
            ' Existing subtotal rows are removed first so the row count set next holds only the
            ' header and the segments, for example 5 rows for 4 segments.
            Me.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Clear)
            Me.Rows.Count = MySegmentation.Segments.Count + 1
            Me.Cols.Fixed = 1
            Me.Rows.Fixed = 1

            ' Value column uses the numeric format with thousands separators.
            Me.Cols(3).Format = "n"
            SetData(0, 1, "Segment")
            SetData(0, 2, "Display Name")
            SetData(0, 3, "Value")
            SetData(0, 4, "Percentage")
            SetCellStyle(0, 1, Me.Styles("FixedRowHeaderStyle"))
            SetCellStyle(0, 2, Me.Styles("FixedRowHeaderStyle"))
            SetCellStyle(0, 3, Me.Styles("FixedRowHeaderStyle"))
            SetCellStyle(0, 4, Me.Styles("FixedRowHeaderStyle"))

            ' Counts segments from zero; each segment is written to RowNumber + 1 because row 0 is
            ' the header.
            Dim RowNumber As Integer = 0

            For Each SelectedCell As ISegmentationCell In MySegmentation.Segments

                ' The letter cell is blanked first; every branch below then writes its own letter.
                SetData(RowNumber + 1, 1, "")

                ' Each cell type maps to one letter and a pair of styles: the Display style for
                ' the letter and name columns, the plain style for value and percentage. Any type
                ' not listed falls to J. The letter written here is what the second level of
                ' subtotals groups on.
                If SelectedCell.CellType = SegementationCellEnum.SetAttitude Then
                    SetData(RowNumber + 1, 1, "A")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleADisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleADisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleA"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleA"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Index Then
                    SetData(RowNumber + 1, 1, "B")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleBDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleBDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleB"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleB"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.OffPoint Then
                    SetData(RowNumber + 1, 1, "C")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleCDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleCDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleC"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleC"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.SubTotal Then
                    SetData(RowNumber + 1, 1, "D")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleDDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleDDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleD"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleD"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Extension Then
                    SetData(RowNumber + 1, 1, "E")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleEDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleEDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleE"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleE"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Chart Then
                    SetData(RowNumber + 1, 1, "F")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleFDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleFDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleF"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleF"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Span Then
                    SetData(RowNumber + 1, 1, "G")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleGDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleGDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleG"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleG"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Character Then
                    SetData(RowNumber + 1, 1, "H")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleHDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleHDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleH"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleH"))

                ElseIf SelectedCell.CellType = SegementationCellEnum.Heading Then
                    SetData(RowNumber + 1, 1, "I")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleIDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleIDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleI"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleI"))

                Else
                    SetData(RowNumber + 1, 1, "J")
                    SetCellStyle(RowNumber + 1, 1, Me.Styles("SegmentStyleJDisplay"))
                    SetCellStyle(RowNumber + 1, 2, Me.Styles("SegmentStyleJDisplay"))
                    SetCellStyle(RowNumber + 1, 3, Me.Styles("SegmentStyleJ"))
                    SetCellStyle(RowNumber + 1, 4, Me.Styles("SegmentStyleJ"))

                End If

                ' Column 3 gets the segment value, the figure the grid sums; column 4 gets the
                ' percentage, which totals later overwrite on node rows.
                SetData(RowNumber + 1, 2, SelectedCell.DisplayName)
                SetData(RowNumber + 1, 3, SelectedCell.Value)
                SetData(RowNumber + 1, 4, SelectedCell.Percentage)

                RowNumber = RowNumber + 1

            Next

            ' Sorting is turned off so the row order that the subtotals group on stays as written,
            ' and free merging lets equal neighbouring cells merge in the columns enabled further
            ' down.
            Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free


            ' Styles from an earlier call are removed so the Add calls below create them afresh
            ' from the current FixedRowHeaderStyle.
            If Me.Styles("SSubtotal0") IsNot Nothing Then
                Me.Styles.Remove("SSubtotal0")
            End If

            If Me.Styles("SSubtotal1") IsNot Nothing Then
                Me.Styles.Remove("SSubtotal1")
            End If

            If Me.Styles("NumStyle") IsNot Nothing Then
                Me.Styles.Remove("NumStyle")
            End If

            ' Total rows sit above their group, and the outline tree is drawn in column 0, where
            ' Subtotal writes its captions.
            Me.SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.AboveData
            Me.Tree.Column = 0

            ' SSubtotal0 is left-aligned for text cells, and NumStyle is right-aligned for the
            ' numeric columns 3 and 4 on total rows.
            Dim GeneralSubtotalStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles.Add("SSubtotal0")
            GeneralSubtotalStyle.MergeWith(Me.Styles("FixedRowHeaderStyle"))
            GeneralSubtotalStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            Dim GeneralNumStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles.Add("NumStyle")
            GeneralNumStyle.MergeWith(Me.Styles("FixedRowHeaderStyle"))
            GeneralNumStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            Me.Cols(0).Style = GeneralSubtotalStyle

            ' Range spanning column 0 from the header to the last row; its style is only
            ' reassigned if it differs.
            Dim Rng As C1.Win.C1FlexGrid.CellRange = Nothing
            If Me.Rows.Count > 0 AndAlso UniverseColumnNo > 0 Then
                Rng = Me.GetCellRange(0, 0, Me.Rows.Count - 1, 0)
            End If
            If Not Rng.StyleNew.Equals(GeneralSubtotalStyle) Then
                Rng.Style = GeneralSubtotalStyle

            End If

            ' RowNumber is reused here as a column index. With 5 columns the loop runs once, for
            ' column 3. The first call groups on column 0 and gives the level-0 grand total, and
            ' the inner loop runs only for column 1 and gives level-1 totals per letter run. The
            ' captions become "Total " plus the group value, which the matching below relies on.
            For RowNumber = UniverseColumnNo To Me.Cols.Count - 2
                Me.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 0, 0, RowNumber, "Total {0}")
                For ColumnNo As Integer = 1 To UniverseColumnNo - 2
                    Me.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, ColumnNo, ColumnNo, RowNumber, "Total {0}")
                Next
            Next

            ' Rows.Count now includes the inserted nodes. For example, letters A, A, B, C give one
            ' grand-total node and three letter nodes, so 9 rows in all.
            For RowNumber = 1 To Me.Rows.Count - 1
                If Me.Rows(RowNumber).IsNode Then
                    If MySegmentation.Total IsNot Nothing Then

                        ' The node's data is the caption Subtotal wrote in the tree column. The
                        ' grand total expects an empty group value there, which produces "Total ".
                        Dim Str As String = CStr(Me.Rows(RowNumber).Node.Data)
                        ' The grand-total node shows Total.Value in the percentage column, "Total"
                        ' in the letter column, and the universe count followed by ValueName in
                        ' the name column. The summed column 3 keeps the grid's own sum.
                        If Str = "Total " Then

                            SetData(RowNumber, 4, MySegmentation.Total.Value)
                            SetData(RowNumber, 1, "Total")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCount.ToString + " " + ValueName)

                        ElseIf Str = "Total A" Then
                            ' Each letter node takes its figures from the matching lettered
                            ' members of Total. A caption that matches no case keeps the grid's
                            ' computed values.
                            SetData(RowNumber, 4, MySegmentation.Total.ValueA)
                            SetData(RowNumber, 1, "A")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountA.ToString + " " + ValueName)

                        ElseIf Str = "Total B" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueB)
                            SetData(RowNumber, 1, "B")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountB.ToString + " " + ValueName)

                        ElseIf Str = "Total C" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueC)
                            SetData(RowNumber, 1, "C")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountC.ToString + " " + ValueName)

                        ElseIf Str = "Total D" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueD)
                            SetData(RowNumber, 1, "D")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountD.ToString + " " + ValueName)

                        ElseIf Str = "Total E" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueE)
                            SetData(RowNumber, 1, "E")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountE.ToString + " " + ValueName)

                        ElseIf Str = "Total F" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueF)
                            SetData(RowNumber, 1, "F")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountF.ToString + " " + ValueName)

                        ElseIf Str = "Total G" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueG)
                            SetData(RowNumber, 1, "G")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountG.ToString + " " + ValueName)

                        ElseIf Str = "Total H" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueH)
                            SetData(RowNumber, 1, "H")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountH.ToString + " " + ValueName)

                        ElseIf Str = "Total I" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueI)
                            SetData(RowNumber, 1, "I")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountI.ToString + " " + ValueName)

                        ElseIf Str = "Total J" Then
                            SetData(RowNumber, 4, MySegmentation.Total.ValueJ)
                            SetData(RowNumber, 1, "J")
                            SetData(RowNumber, 2, MySegmentation.Total.UniverseCountJ.ToString + " " + ValueName)

                        End If
                    End If


                    ' SSubtotal1 is created at the first node row, and GeneralSubtotalStyle then
                    ' keeps referring to it for all later nodes, while column 0 keeps SSubtotal0.
                    If Me.Styles("SSubtotal1") Is Nothing Then
                        GeneralSubtotalStyle = Me.Styles.Add("SSubtotal1")
                        GeneralSubtotalStyle.MergeWith(Me.Styles("FixedRowHeaderStyle"))
                        GeneralSubtotalStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    End If


                    ' On node rows the numeric columns 3 and 4 are right-aligned, and every other
                    ' data column is left-aligned.
                    For ColumnNo As Integer = 1 To Me.Cols.Count - 1
                        Select Case ColumnNo
                            Case 3, 4
                                SetCellStyle(RowNumber, ColumnNo, GeneralNumStyle)

                            Case Else
                                SetCellStyle(RowNumber, ColumnNo, GeneralSubtotalStyle)

                        End Select
                    Next

                End If

            Next

            ' RowNumber is reused as a column index, so columns 0 to 2 allow merging of equal
            ' neighbours and columns 3 and 4 never merge.
            For RowNumber = 0 To UniverseColumnNo - 1
                Me.Cols(RowNumber).AllowMerging = True

            Next

            ' Column widths are sized only after every header, segment and total text has been
            ' written.
            For ColumnNo As Integer = 0 To Me.Cols.Count - 1
                AutoSizeCol(ColumnNo)

            Next

            ' Displays the outline down to level 1, that is, the grand-total node and the
            ' per-letter total nodes.
            Me.Tree.Show(1)

        Catch ex As Exception

        End Try

    End Sub

End Class
