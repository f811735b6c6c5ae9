' Extends the column header of the pivot grid: for every level of each expanded hierarchy it finds
' members whose header cells span several columns and inserts extra columns right after each span.
' Each new column copies the header rows above the level from the span's last column, repeats the
' member label at the level row and, below it, writes the member caption down to the last fixed
' row. Merge ranges held in tb_PivotCells and in each level's PivotRanges are shifted or widened
' so they stay aligned with the inserted columns. Because insertions move every later column, the
' column scan rereads the grid's column count on each pass.
Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server
Imports Cydalio.Common.IO
Imports Cydalio.Common.Data
Imports Cydalio.Olap.Server.Adomd
Imports Cydalio.Common.Interfaces
Imports Cydalio.Solutions.Data
Imports C1.Win.C1InputPanel

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Private Methods "

    ''' <summary>
    ''' Walks MyPivotHierarchies in order and changes COLUMNGRID, tb_PivotCells and each level's
    ''' PivotRanges in place; nothing is returned. Levels are visited in list order within a
    ''' hierarchy, so columns inserted while handling one level are already present when the next
    ''' level is scanned. Every non-collapsed hierarchy needs at least one entry in PivotLevels,
    ''' since index 0 and Count - 1 are read without a check.
    ''' </summary>
    Private Sub CreateSpanColumns2(ByVal MyPivotHierarchies As PivotHierarchies)
        Dim r1 As Integer
        Dim c1 As Integer
        Dim c2 As Integer
        Dim SelectedRange As PivotRange

        ' c1 is used as the number of header rows (rows 0 to c1 - 1) and r1 as the first column
        ' the scan inspects. c2 is how many columns get inserted after each span, so with c2 = 1 a
        ' span over columns 5 to 7 gets one new column at 8.
        c1 = GridSettings.GetFixedRows(True)
        r1 = GridSettings.GetFixedCols(True)
        Dim colindex As Integer = 0
        c2 = 1

        For Each h As PivotHierarchy In MyPivotHierarchies
            Dim MinVisibleLevel As Integer
            Dim MaxVisibleLevel As Integer

            ' Collapsed hierarchies keep their header layout untouched.
            If h.IsCollapsed Then
                Continue For
            End If
            ' The first and last entries of PivotLevels give the shallowest and deepest visible
            ' level rows for this hierarchy. Rows above MinVisibleLevel are copied together with
            ' their tb_PivotCells bands, and rows below the current level are filled with the
            ' member caption when MaxVisibleLevel allows it.
            MinVisibleLevel = h.PivotLevels(0).Level
            MaxVisibleLevel = h.PivotLevels(h.PivotLevels.Count - 1).Level

            For Each l As PivotLevel In h.PivotLevels
                Dim PreviousPivotRange As PivotRange
                Dim PreviousLevelMemberValue As Object
                Dim HierarchyStart As Integer

                ' Level ranges are rebuilt from scratch on each call; below they also serve as the
                ' record of columns already spanned at this level.
                l.PivotRanges.Clear()
                HierarchyStart = h.Start
                ' The upper bound only makes the loop open-ended: it stops through the Exit For.
                ' COLUMNGRID.Cols.Count is reread on each pass, so columns added by earlier
                ' insertions are scanned too. The last grid column is never examined, because y +
                ' 1 must stay below the count.
                For y As Integer = r1 To Integer.MaxValue - 1
                    If y + 1 >= COLUMNGRID.Cols.Count Then Exit For
                    PreviousLevelMemberValue = Nothing
                    ' The row index is the level number, so each level reads its own header row of
                    ' the column grid. Empty cells are skipped.
                    PreviousLevelMemberValue = GetCellData(l.Level, y)
                    If PreviousLevelMemberValue Is Nothing Then
                        Continue For
                    End If
                    ' Reset so that a span found at an earlier column never carries over to this
                    ' one.
                    colindex = 0
                    If PreviousLevelMemberValue.GetType Is GetType(PivotMember) Then
                        ' Both branches do the same thing: a span is measured only when this cell
                        ' is not yet inside a range recorded for the level. For columns 6 and 7 of
                        ' a span that starts at 5, Contains is true, colindex stays 0 and the
                        ' check below skips them.
                        If Not tb_PivotCells.Contains(l.Level, y) Then
                            If Not l.PivotRanges.Contains(l.Level, y) Then
                                colindex = GetSpanCount(l.Level, y)
                            End If
                        Else
                            If Not l.PivotRanges.Contains(l.Level, y) Then
                                colindex = GetSpanCount(l.Level, y)
                            End If
                        End If

                        ' A member that occupies a single column needs no extra column.
                        If colindex <= 1 Then Continue For

                        ' PivotRange arguments run top row, bottom row, left column, right column.
                        ' A span count of 3 at y = 5 gives row l.Level, columns 5 to 7.
                        Dim colrange As New PivotRange(l.Level, l.Level, y, y + colindex - 1)
                        colrange.Hierarchy = GetMemberHierarchy(l.Level, y)
                        colrange.LabelText = PreviousLevelMemberValue
                        l.PivotRanges.Add(colrange)
                        ' Inserting moves every later column right by c2, which is why the merge
                        ' ranges below must be moved as well.
                        COLUMNGRID.Cols.InsertRange(colrange.Right + 1, c2)
                        ' Merge ranges returned for this span are moved right by c2 on both edges,
                        ' so they keep covering the same cells after the insertion.
                        If tb_PivotCells.Count > 0 Then
                            Dim mycols As PivotRanges = tb_PivotCells.GetPivotCells(colrange)

                            If mycols.Count > 0 Then
                                For Each pr As PivotRange In mycols
                                    SelectedRange = pr
                                    SelectedRange.SetLeft(SelectedRange.Left + c2)
                                    SelectedRange = pr
                                    SelectedRange.SetRight(SelectedRange.Right + c2)
                                Next
                            End If
                        End If
                        ' Each inserted column is built from the span's last column,
                        ' colrange.Right, which the insertion did not move.
                        For y1 As Integer = colrange.Right + 1 To colrange.Right + c2
                            InitSpanColumn(colrange, y1)
                            If MinVisibleLevel > 0 Then
                                For x2 As Integer = 0 To MinVisibleLevel - 1
                                    Dim band As PivotRange

                                    SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                    SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                    SetCellData(x2, y1, GetCellData(x2, colrange.Right))

                                    ' A band merged across colrange.Right in a row above the
                                    ' visible levels is widened by one for each inserted column.
                                    ' After c2 passes it has grown by c2 and covers the new
                                    ' columns too.
                                    band = tb_PivotCells.Item(x2, colrange.Right)
                                    If Not band Is Nothing Then
                                        SelectedRange = band
                                        SelectedRange.SetRight(SelectedRange.Right + 1)
                                    End If
                                Next
                            End If
                            ' Rows between the first visible level and the current one are copied
                            ' without touching bands.
                            If l.Level > MinVisibleLevel Then
                                For x2 As Integer = MinVisibleLevel To l.Level - 1
                                    SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                    SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                    SetCellData(x2, y1, GetCellData(x2, colrange.Right))
                                Next
                            End If

                            ' The level row of the new column repeats the span's label, and its
                            ' style name is read back from the new column's own cell.
                            SetCellValue(l.Level, y1, colrange.LabelText)
                            SetCellStyle(l.Level, y1, GetCellStyleName(l.Level, y1))

                            'If column contains blank member then fixed the members of the column
                            If MaxVisibleLevel > l.Level AndAlso MaxVisibleLevel <= c1 - 1 Then
                                ' This runs only when deeper levels are shown and the deepest one
                                ' lies within the header rows. With l.Level = 0 and c1 = 3, rows 1
                                ' and 2 get the caption and the label range covers rows 1 to 2 of
                                ' the new column. That is two cells, so the range is stored.
                                For j1 As Integer = l.Level + 1 To c1 - 1
                                    SetCellValue(j1, y1, CType(PreviousLevelMemberValue, PivotMember).Caption)
                                    SetCellStyle(j1, y1, GetCellStyleName(l.Level, y))
                                Next
                                Dim LabelCellRange As New PivotRange(l.Level + 1, c1 - 1, colrange.Right + 1, colrange.Right + c2)
                                LabelCellRange.Hierarchy = CType(PreviousLevelMemberValue, PivotMember).Caption
                                ' Single-cell label ranges are not stored, since there is nothing
                                ' to merge.
                                If LabelCellRange.Count > 1 Then
                                    tb_PivotCells.Add(LabelCellRange)
                                End If
                            End If
                        Next

                    ElseIf PreviousLevelMemberValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                        ' For an ADOMD member the span is taken from an existing merge range in
                        ' tb_PivotCells at this cell rather than measured with GetSpanCount.
                        PreviousPivotRange = tb_PivotCells.Item(l.Level, y)

                        If Not PreviousPivotRange Is Nothing Then
                            ' Only a range that spans more than one cell and is not yet recorded
                            ' for this level is processed; otherwise the column is left as it is.
                            If PreviousPivotRange.Count > 1 Then
                                If Not l.PivotRanges.Contains(l.Level, y) Then
                                    ' The new level range copies the bounds of the existing merge
                                    ' range, so it can cover several rows as well as several
                                    ' columns.
                                    Dim colrange As New PivotRange(PreviousPivotRange.Top, PreviousPivotRange.Bottom, PreviousPivotRange.Left, PreviousPivotRange.Right)
                                    colrange.Hierarchy = GetMemberHierarchy(l.Level, y)
                                    colrange.LabelText = PreviousLevelMemberValue
                                    l.PivotRanges.Add(colrange)
                                    COLUMNGRID.Cols.InsertRange(colrange.Right + 1, c2)

                                    Dim mycols As PivotRanges = tb_PivotCells.GetPivotCells(colrange)
                                    If mycols.Count > 0 Then
                                        For Each pr As PivotRange In mycols
                                            SelectedRange = pr
                                            SelectedRange.SetLeft(SelectedRange.Left + c2)
                                            SelectedRange = pr
                                            SelectedRange.SetRight(SelectedRange.Right + c2)
                                        Next
                                    End If

                                    ' The member's own merge range is widened by c2 so that it
                                    ' spans the inserted column. For that reason no label is
                                    ' written at the level row below.
                                    SelectedRange = PreviousPivotRange
                                    SelectedRange.SetRight(SelectedRange.Right + c2)

                                    For y1 As Integer = colrange.Right + 1 To colrange.Right + c2
                                        InitSpanColumn(colrange, y1)
                                        If MinVisibleLevel > 0 Then
                                            For x2 As Integer = 0 To MinVisibleLevel - 1
                                                Dim band As PivotRange

                                                SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                                SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                                SetCellData(x2, y1, GetCellData(x2, colrange.Right))

                                                band = tb_PivotCells.Item(x2, colrange.Right)
                                                If Not band Is Nothing Then
                                                    SelectedRange = band
                                                    SelectedRange.SetRight(SelectedRange.Right + 1)
                                                End If
                                            Next
                                        End If
                                        ' Copying the intermediate rows depends on the merge range
                                        ' starting below the first visible level, while the upper
                                        ' bound of the copy is still l.Level - 1.
                                        If PreviousPivotRange.Top > MinVisibleLevel Then
                                            For x2 As Integer = MinVisibleLevel To l.Level - 1
                                                SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                                SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                                SetCellData(x2, y1, GetCellData(x2, colrange.Right))
                                            Next
                                        End If

                                        ' The caption fill starts under the bottom row of the
                                        ' member's merge range and runs to the last header row. It
                                        ' happens only when that range ends above row c1 - 1 and
                                        ' MaxVisibleLevel is not above its bottom row.
                                        If MaxVisibleLevel >= PreviousPivotRange.Bottom AndAlso PreviousPivotRange.Bottom < c1 - 1 Then
                                            For j1 As Integer = PreviousPivotRange.Bottom + 1 To c1 - 1
                                                SetCellValue(j1, y1, CType(PreviousLevelMemberValue, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                SetCellStyle(j1, y1, GetCellStyleName(l.Level, y))
                                            Next
                                            ' colrange.Bottom equals PreviousPivotRange.Bottom
                                            ' here. This branch checks CellCount rather than Count
                                            ' before storing the label range.
                                            Dim LabelCellRange As New PivotRange(colrange.Bottom + 1, c1 - 1, colrange.Right + 1, colrange.Right + c2)
                                            LabelCellRange.Hierarchy = CType(PreviousLevelMemberValue, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                            If LabelCellRange.CellCount > 1 Then
                                                tb_PivotCells.Add(LabelCellRange)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Else
                            ' No merge range exists at this cell yet, so the span is measured as
                            ' in the PivotMember case. It is applied only to levels above the last
                            ' header row.
                            If Not l.PivotRanges.Contains(l.Level, y) Then
                                colindex = GetSpanCount(l.Level, y)
                                If colindex > 1 AndAlso l.Level < c1 - 1 Then
                                    Dim colrange As New PivotRange(l.Level, l.Level, y, y + colindex - 1)
                                    colrange.Hierarchy = GetMemberHierarchy(l.Level, y)
                                    colrange.LabelText = PreviousLevelMemberValue
                                    l.PivotRanges.Add(colrange)
                                    COLUMNGRID.Cols.InsertRange(colrange.Right + 1, c2)
                                    If tb_PivotCells.Count > 0 Then
                                        Dim mycols As PivotRanges = tb_PivotCells.GetPivotCells(colrange)

                                        If mycols.Count > 0 Then
                                            For Each pr As PivotRange In mycols
                                                SelectedRange = pr
                                                SelectedRange.SetLeft(SelectedRange.Left + c2)
                                                SelectedRange = pr
                                                SelectedRange.SetRight(SelectedRange.Right + c2)
                                            Next
                                        End If
                                    End If

                                    For y1 As Integer = colrange.Right + 1 To colrange.Right + c2
                                        InitSpanColumn(colrange, y1)
                                        If MinVisibleLevel > 0 Then
                                            For x2 As Integer = 0 To MinVisibleLevel - 1
                                                Dim band As PivotRange

                                                SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                                SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                                SetCellData(x2, y1, GetCellData(x2, colrange.Right))

                                                band = tb_PivotCells.Item(x2, colrange.Right)
                                                If Not band Is Nothing Then
                                                    SelectedRange = band
                                                    SelectedRange.SetRight(SelectedRange.Right + 1)
                                                End If
                                            Next
                                        End If
                                        If l.Level > MinVisibleLevel Then
                                            For x2 As Integer = MinVisibleLevel To l.Level - 1
                                                SetCellValue(x2, y1, GetCellValue(x2, colrange.Right))
                                                SetCellStyle(x2, y1, GetCellStyleName(x2, colrange.Right))
                                                SetCellData(x2, y1, GetCellData(x2, colrange.Right))
                                            Next
                                        End If

                                        SetCellValue(l.Level, y1, colrange.LabelText)
                                        ' Unlike the PivotMember case, the label's style is taken
                                        ' from the span's first cell (l.Level, y).
                                        SetCellStyle(l.Level, y1, GetCellStyleName(l.Level, y))

                                        ' MaxVisibleLevel equal to l.Level also qualifies here, so
                                        ' the caption rows below the level are filled even when
                                        ' this is the deepest visible level.
                                        If MaxVisibleLevel >= l.Level AndAlso MaxVisibleLevel <= c1 - 1 Then
                                            For j1 As Integer = l.Level + 1 To c1 - 1
                                                SetCellValue(j1, y1, CType(PreviousLevelMemberValue, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                SetCellStyle(j1, y1, GetCellStyleName(l.Level, y))
                                            Next
                                            Dim LabelCellRange As New PivotRange(l.Level + 1, c1 - 1, colrange.Right + 1, colrange.Right + c2)
                                            LabelCellRange.Hierarchy = CType(PreviousLevelMemberValue, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                            If LabelCellRange.CellCount > 1 Then
                                                tb_PivotCells.Add(LabelCellRange)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Else
                        ' Cells that hold any other kind of value are left alone.
                        Continue For
                    End If
                Next
            Next
        Next
    End Sub

#End Region

End Class
