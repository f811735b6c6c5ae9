' Lays out merged member cells for the row hierarchies of an Analysis Services pivot grid.
' CreateSpanRows2 walks the hierarchies up to the first measure and, in each, picks the first
' level that hides subtotals. It then scans that level's grid column row by row. Wherever a member
' covers more than one row, it records a PivotRange on the level, adds one row to the grid,
' stretches the VerticalGrid ranges that overlap, and fills the row just below the span with
' not-available cells through the PivotClass helpers. Each span is recorded and its overlaps
' stretched before the filler row is written, because the filler row positions are taken from the
' span's Bottom.
Imports System.Data.OleDb
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Common
Imports Cydalio.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "8. Position column fields"

    ''' <summary>
    ''' Reads and changes shared grid state as it goes: Me.Rows.Count, VerticalGrid.PivotRanges and
    ''' the PivotRanges list of each processed level. Ranges added for an earlier row are therefore
    ''' already present when IsPivotRange and GetPivotRange run for later rows. The cell's type
    ''' picks the path: an exact PivotMember, an exact AdomdClient Member, any other object, or an
    ''' empty cell, each with its own span source and limits.
    ''' </summary>
    Private Sub CreateSpanRows2(ByVal MyPivotHierarchies As PivotHierarchies)

        ' Number of filler rows added per span; every row1..row2 loop below covers exactly
        ' SpanCols rows, so each span gains one row, e.g. a span over rows 4..6 gets filler row 7.
        Dim SpanCols As Integer = 1
        Dim ColMax As Integer = Me.MaxColFields(True)

        ' First row index of the scan below; rows before it are never examined.
        Dim ColMin As Integer = Me.MinColFields(True)

        For Each MyPivotHierarchy As PivotHierarchy In MyPivotHierarchies
            ' Hierarchies are handled in collection order and the scan stops entirely at the first
            ' measure hierarchy, so any hierarchy listed after a measure is skipped as well.
            If MyPivotHierarchy.IsMeasure = True Then Exit For
            ' Ordinals of the hierarchy's first and last level, used as grid column indexes;
            ' columns 0..NumLevelsLow-1 are the ones to the left of this hierarchy whose captions
            ' get copied into filler rows. Levels must hold at least one entry for these reads.
            Dim NumLevelsLow As Integer = MyPivotHierarchy.Levels(0).Ordinal
            Dim NumLevelsHigh As Integer = MyPivotHierarchy.Levels(MyPivotHierarchy.Levels.Count - 1).Ordinal

            ' Only the first level whose IsShowLevelSubTotal is False is processed; the Exit For
            ' after its row scan leaves this loop, so later levels of the same hierarchy are not
            ' visited.
            For Each myPivotLevel As PivotLevel In MyPivotHierarchy.Levels
                '*******************************************************************************
                ' Tricky part!!!
                If myPivotLevel.IsShowLevelSubTotal = False Then

                    ' r is the row index into Cells and VerticalGrid, and the level ordinal is the
                    ' column. VB evaluates MaxCols() once when the loop starts, so rows appended
                    ' by Rows.Count += SpanCols during the scan do not lengthen it.
                    For r As Integer = ColMin To Me.MaxCols() - 1
                        Dim MyMem As Object = Nothing
                        ' PrevMember is never reassigned, so every SetNotAvailCellLevel call below
                        ' receives Nothing for it.
                        Dim PrevMember As Object = Nothing
                        MyMem = Me.Cells(r, myPivotLevel.Ordinal)
                        Dim SpanValue As Integer = 0
                        ' A non-empty cell is classified by its exact runtime type, so subclasses
                        ' of PivotMember or Member fall to the generic path in the innermost Else;
                        ' an empty cell goes to the final branch.
                        If MyMem IsNot Nothing Then
                            SpanValue = 0
                            If MyMem.GetType() Is GetType(PivotMember) Then
                                ' Both branches of the expansion test do the same work: a
                                ' non-total cell gets its span from GetSpan whether or not it is
                                ' expanded, and a total cell keeps SpanValue 0 and is skipped.
                                If Not Me.VerticalGrid.IsExpanded(r, myPivotLevel.Ordinal) Then
                                    If Me.VerticalGrid.IsTotal(r, myPivotLevel.Ordinal) = False Then
                                        SpanValue = Me.GetSpan(r, myPivotLevel.Ordinal)
                                    End If
                                Else
                                    If Me.VerticalGrid.IsTotal(r, myPivotLevel.Ordinal) = False Then
                                        SpanValue = Me.GetSpan(r, myPivotLevel.Ordinal)
                                    End If
                                End If

                                ' A span of 0 or 1 means the member sits on a single row and needs
                                ' no merge or filler row.
                                If SpanValue > 1 Then
                                    ' Covers rows r through r+SpanValue-1 in this level's column
                                    ' only, e.g. r=4 with SpanValue=3 gives Top 4 and Bottom 6.
                                    ' Its Bottom is not moved by the row growth below, so filler
                                    ' rows start at Bottom+1.
                                    Dim spanRange As New PivotRange(r, r + SpanValue - 1, myPivotLevel.Ordinal, myPivotLevel.Ordinal)
                                    spanRange.Caption = Me.GetRowValue(r, myPivotLevel.Ordinal)
                                    spanRange.DataValue = MyMem
                                    ' The span is kept in the level's own PivotRanges collection,
                                    ' separate from the VerticalGrid ranges handled next.
                                    myPivotLevel.PivotRanges.Add(spanRange)
                                    ' Rows.Count grows by SpanCols, so the grid keeps all of
                                    ' its rows and gains room for this group's placeholder rows.
                                    Me.Rows.Count += SpanCols

                                    ' The Count test skips the lookup while VerticalGrid has no
                                    ' ranges yet. Each range IsPivotRange returns for the span is
                                    ' lengthened by SpanCols so it reaches over the filler row,
                                    ' e.g. an outer range over rows 2..6 becomes 2..7.
                                    If Me.VerticalGrid.PivotRanges.Count > 0 Then
                                        Dim overlapRanges As PivotRanges = Me.VerticalGrid.IsPivotRange(spanRange)
                                        If overlapRanges.Count > 0 Then
                                            For Each overlapRange As PivotRange In overlapRanges
                                                overlapRange.Bottom += SpanCols
                                            Next

                                        End If
                                    End If

                                    ' Filler rows sit directly under the span: with Bottom 6 and
                                    ' SpanCols 1, row1 and row2 are both 7.
                                    Dim row1 As Integer = spanRange.Bottom + 1
                                    Dim row2 As Integer = spanRange.Bottom + SpanCols
                                    For notAvailRow As Integer = row1 To row2
                                        ' First pass over the filler rows. The level column is
                                        ' flagged not available and captioned with the member at
                                        ' row r. Each column left of the hierarchy copies the
                                        ' caption from spanRange.Top, so the outer labels match
                                        ' the span's first row.
                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                        PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, myPivotLevel.Ordinal, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                        ' each row create header
                                        For m As Integer = 0 To NumLevelsLow - 1
                                            PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, m, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                            PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, m, Me.GetRowValue(spanRange.Top, m))
                                            ' A range that starts at the span's top in a left-hand
                                            ' column is lengthened by one for each filler row
                                            ' written, keeping that outer merge aligned with the
                                            ' added row.
                                            Dim myPivotRange As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, m)
                                            If myPivotRange IsNot Nothing Then
                                                ' for complex display
                                                myPivotRange.Bottom += 1
                                            End If
                                        Next
                                    Next

                                    ' Second pass over the same rows; firstRow and lastRow equal
                                    ' row1 and row2 of the first pass.
                                    Dim firstRow As Integer = spanRange.Bottom + 1
                                    Dim lastRow As Integer = spanRange.Bottom + SpanCols
                                    ' Set header fixed cols
                                    For r1 As Integer = firstRow To lastRow
                                        ' SetPivotRange(r1) runs for each filler row before its
                                        ' cells are rewritten.
                                        Me.VerticalGrid.SetPivotRange(r1)
                                        If NumLevelsLow > 0 Then
                                            ' for complex display
                                            For lvl As Integer = 0 To NumLevelsLow - 1
                                                PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, lvl, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                PivotClass.SetNotAvailCellText(VerticalGrid, r1, lvl, Me.GetRowValue(spanRange.Top, lvl))
                                                ' Here the left-hand range is extended only as far
                                                ' as r1 through Math.Max, so a range the first pass
                                                ' already lengthened is not stretched again, e.g.
                                                ' Bottom 7 with r1 7 stays 7.
                                                Dim myPivotRange As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, lvl)
                                                If myPivotRange IsNot Nothing Then
                                                    ' for complex display
                                                    myPivotRange.Bottom = Math.Max(myPivotRange.Bottom, r1)
                                                End If
                                            Next
                                        End If

                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                        ' Overwrites the caption the first pass put in the level
                                        ' column, so the filler cell ends up blank while still
                                        ' flagged as not available.
                                        PivotClass.SetNotAvailCellText(VerticalGrid, r1, myPivotLevel.Ordinal, "")

                                        ' set for display all rows on screen
                                        If myPivotLevel.Ordinal > NumLevelsLow AndAlso myPivotLevel.Ordinal <= NumLevelsHigh - 1 Then

                                            ' Reached only when the ordinal is above NumLevelsLow
                                            ' and at most NumLevelsHigh-1, e.g. levels 0..3 admit
                                            ' ordinals 1 and 2. Columns to the right of the level,
                                            ' up to the last row field, take the member caption
                                            ' from row r.
                                            For a As Integer = myPivotLevel.Ordinal + 1 To Me.MaxRowFields() - 1
                                                PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, a, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                PivotClass.SetNotAvailCellText(VerticalGrid, r1, a, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                            Next
                                            ' for complex display
                                            Dim myPivotRange As New PivotRange(spanRange.Bottom + 1, spanRange.Bottom + SpanCols, myPivotLevel.Ordinal + 1, Me.MaxRowFields() - 1)
                                            ' This range covers the filler rows and every column
                                            ' right of the level through MaxRowFields()-1, carries
                                            ' the same member as the span, and is added to
                                            ' VerticalGrid.PivotRanges only when its Height
                                            ' exceeds 1.
                                            myPivotRange.DataValue = MyMem
                                            If myPivotRange.Height > 1 Then
                                                Me.VerticalGrid.PivotRanges.Add(myPivotRange)
                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                ' Exact AdomdClient Member cells take their extent from
                                ' IsDefinitionRange instead of GetSpan, so the merged block may
                                ' cover several rows and columns.
                                If MyMem.GetType() Is GetType(Member) Then
                                    ' CType to PivotRange leaves Nothing as Nothing, so a cell
                                    ' with no definition range fails the next test and is skipped.
                                    Dim OlapDef As PivotRange = CType(Me.IsDefinitionRange(r, myPivotLevel.Ordinal), PivotRange)
                                    If OlapDef IsNot Nothing Then
                                        If OlapDef.Height > 1 Then
                                            ' Only a multi-row definition range on a level that
                                            ' IsLastLevel does not report as last becomes a span.
                                            If Me.IsLastLevel(myPivotLevel.UniqueName, r, myPivotLevel.Ordinal) = False Then
                                                ' complex display
                                                Dim spanRange As New PivotRange(OlapDef.Top, OlapDef.Bottom, OlapDef.Left, OlapDef.Right)
                                                ' The span is a new object with OlapDef's four
                                                ' bounds, so its filler row starts at
                                                ' OlapDef.Bottom+1.
                                                spanRange.Caption = Me.GetRowValue(r, myPivotLevel.Ordinal)
                                                spanRange.DataValue = MyMem
                                                myPivotLevel.PivotRanges.Add(spanRange)
                                                ' As above, the grid grows by SpanCols.
                                                Me.Rows.Count += SpanCols

                                                If Me.VerticalGrid.PivotRanges.Count > 0 Then
                                                    Dim overlapRanges As PivotRanges = Me.VerticalGrid.IsPivotRange(spanRange)
                                                    If overlapRanges.Count > 0 Then
                                                        For Each overlapRange As PivotRange In overlapRanges
                                                            overlapRange.Bottom += SpanCols
                                                        Next

                                                    End If
                                                End If
                                                ' This path runs only the first filler pass: there
                                                ' is no SetPivotRange call, no blanking of the level
                                                ' column and no fill to the right, so the filler
                                                ' cell keeps the caption from row r.
                                                Dim row1 As Integer = spanRange.Bottom + 1
                                                Dim row2 As Integer = spanRange.Bottom + SpanCols
                                                For notAvailRow As Integer = row1 To row2
                                                    PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                    PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, myPivotLevel.Ordinal, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                                    ' each row create header
                                                    For m As Integer = 0 To NumLevelsLow - 1
                                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, m, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                        PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, m, Me.GetRowValue(spanRange.Top, m))
                                                        Dim myOlapDef As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, m)
                                                        If myOlapDef IsNot Nothing Then
                                                            ' for complex display
                                                            myOlapDef.Bottom += 1
                                                        End If
                                                    Next
                                                Next
                                            End If
                                        End If
                                    Else
                                        ' Generic path for any other non-empty cell type: the span
                                        ' comes from GetSpan, and a cell that IsLastLevel reports
                                        ' as last is never merged.
                                        If Not Me.IsLastLevel(myPivotLevel.UniqueName, r, myPivotLevel.Ordinal) Then
                                            SpanValue = Me.GetSpan(r, myPivotLevel.Ordinal)

                                            ' Besides a span above 1, the ordinal must be below
                                            ' NumLevelsHigh-1, which excludes the hierarchy's two
                                            ' deepest levels, e.g. with ordinals 0..3 only 0 and 1
                                            ' qualify.
                                            If SpanValue > 1 AndAlso myPivotLevel.Ordinal < NumLevelsHigh - 1 Then
                                                ' From here the steps match the PivotMember path:
                                                ' record the span, grow the grid, stretch overlaps,
                                                ' then run both filler passes.
                                                Dim spanRange As New PivotRange(r, r + SpanValue - 1, myPivotLevel.Ordinal, myPivotLevel.Ordinal)
                                                spanRange.Caption = Me.GetRowValue(r, myPivotLevel.Ordinal)
                                                spanRange.DataValue = MyMem
                                                myPivotLevel.PivotRanges.Add(spanRange)
                                                Me.Rows.Count += SpanCols
                                                If Me.VerticalGrid.PivotRanges.Count > 0 Then
                                                    Dim overlapRanges As PivotRanges = Me.VerticalGrid.IsPivotRange(spanRange)
                                                    If overlapRanges.Count > 0 Then
                                                        For Each overlapRange As PivotRange In overlapRanges
                                                            overlapRange.Bottom += SpanCols
                                                        Next

                                                    End If
                                                End If
                                                Dim row1 As Integer = spanRange.Bottom + 1
                                                Dim row2 As Integer = spanRange.Bottom + SpanCols
                                                For notAvailRow As Integer = row1 To row2
                                                    PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                    PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, myPivotLevel.Ordinal, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                                    For m As Integer = 0 To NumLevelsLow - 1
                                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, m, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                        PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, m, Me.GetRowValue(spanRange.Top, m))
                                                        Dim myOlapDef As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, m)
                                                        If myOlapDef IsNot Nothing Then
                                                            ' for complex display
                                                            myOlapDef.Bottom += 1
                                                        End If
                                                    Next
                                                Next

                                                ' The second pass reuses row1 and row2 as its
                                                ' bounds.
                                                For r1 As Integer = row1 To row2
                                                    Me.VerticalGrid.SetPivotRange(r1)
                                                    If NumLevelsLow > 0 Then
                                                        ' for complex display
                                                        For lvl As Integer = 0 To NumLevelsLow - 1
                                                            PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, lvl, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                            PivotClass.SetNotAvailCellText(VerticalGrid, r1, lvl, Me.GetRowValue(spanRange.Top, lvl))

                                                            Dim myPivotRange As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, lvl)
                                                            If myPivotRange IsNot Nothing Then
                                                                ' for complex display
                                                                myPivotRange.Bottom = Math.Max(myPivotRange.Bottom, r1)
                                                            End If
                                                        Next
                                                    End If
                                                    PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                    PivotClass.SetNotAvailCellText(VerticalGrid, r1, myPivotLevel.Ordinal, "")

                                                    ' set for display all rows on screen
                                                    If myPivotLevel.Ordinal > NumLevelsLow AndAlso myPivotLevel.Ordinal <= NumLevelsHigh - 1 Then

                                                        ' Combined with the earlier limit of ordinal below
                                                        ' NumLevelsHigh-1, the guard above leaves only
                                                        ' ordinals strictly between NumLevelsLow and
                                                        ' NumLevelsHigh-1 for this right-hand fill, e.g.
                                                        ' ordinals 0..3 leave only 1.
                                                        For a As Integer = myPivotLevel.Ordinal + 1 To Me.MaxRowFields() - 1
                                                            PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, a, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                            PivotClass.SetNotAvailCellText(VerticalGrid, r1, a, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                                        Next

                                                        ' for complex display
                                                        Dim myPivotRange As New PivotRange(spanRange.Bottom + 1, spanRange.Bottom + SpanCols, myPivotLevel.Ordinal + 1, Me.MaxRowFields() - 1)
                                                        myPivotRange.DataValue = MyMem
                                                        ' As in the PivotMember path, the right-hand range
                                                        ' is kept only when its Height exceeds 1.
                                                        If myPivotRange.Height > 1 Then
                                                            Me.VerticalGrid.PivotRanges.Add(myPivotRange)
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        Else
                            ' Empty cells follow the same steps as the generic path, but the span
                            ' limit is the grid's last row field rather than the hierarchy's
                            ' deepest level.
                            If Not Me.IsLastLevel(myPivotLevel.UniqueName, r, myPivotLevel.Ordinal) Then

                                SpanValue = Me.GetSpan(r, myPivotLevel.Ordinal)
                                ' For example, with MaxRowFields() equal to 4, a span on ordinal 3
                                ' is not merged, while spans on ordinals 0 to 2 are.
                                If SpanValue > 1 AndAlso myPivotLevel.Ordinal < Me.MaxRowFields() - 1 Then
                                    ' complex display
                                    Dim spanRange As New PivotRange(r, r + SpanValue - 1, myPivotLevel.Ordinal, myPivotLevel.Ordinal)
                                    spanRange.Caption = Me.GetRowValue(r, myPivotLevel.Ordinal)
                                    spanRange.DataValue = MyMem
                                    myPivotLevel.PivotRanges.Add(spanRange)
                                    Me.Rows.Count += SpanCols
                                    If Me.VerticalGrid.PivotRanges.Count > 0 Then
                                        Dim overlapRanges As PivotRanges = Me.VerticalGrid.IsPivotRange(spanRange)
                                        If overlapRanges.Count > 0 Then
                                            For Each overlapRange As PivotRange In overlapRanges
                                                overlapRange.Bottom += SpanCols
                                            Next

                                        End If
                                    End If
                                    ' Filler rows and the first pass follow the same rules as in
                                    ' the other paths.
                                    Dim row1 As Integer = spanRange.Bottom + 1
                                    Dim row2 As Integer = spanRange.Bottom + SpanCols
                                    For notAvailRow As Integer = row1 To row2
                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)

                                        PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, myPivotLevel.Ordinal, Me.GetRowValue(r, myPivotLevel.Ordinal))

                                        For m As Integer = 0 To NumLevelsLow - 1
                                            PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, notAvailRow, m, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                            PivotClass.SetNotAvailCellText(VerticalGrid, notAvailRow, m, Me.GetRowValue(spanRange.Top, m))
                                            Dim myOlapDef As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, m)
                                            If myOlapDef IsNot Nothing Then
                                                ' for complex display
                                                myOlapDef.Bottom += 1
                                            End If
                                        Next
                                    Next

                                    For r1 As Integer = row1 To row2
                                        Me.VerticalGrid.SetPivotRange(r1)
                                        If NumLevelsLow > 0 Then
                                            ' for complex display
                                            For lvl As Integer = 0 To NumLevelsLow - 1
                                                PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, lvl, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                PivotClass.SetNotAvailCellText(VerticalGrid, r1, lvl, Me.GetRowValue(spanRange.Top, lvl))

                                                Dim myOlapDef As PivotRange = Me.VerticalGrid.GetPivotRange(spanRange.Top, lvl)
                                                If myOlapDef IsNot Nothing Then
                                                    ' for complex display
                                                    myOlapDef.Bottom = Math.Max(myOlapDef.Bottom, r1)
                                                End If
                                            Next
                                        End If
                                        PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, myPivotLevel.Ordinal, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                        PivotClass.SetNotAvailCellText(VerticalGrid, r1, myPivotLevel.Ordinal, "")

                                        ' This guard uses a strict upper bound, unlike the <= in
                                        ' the other paths, so a level at ordinal NumLevelsHigh-1
                                        ' gets no right-hand fill here, e.g. ordinals 0..3 admit
                                        ' only 1, not 2.
                                        If myPivotLevel.Ordinal > NumLevelsLow AndAlso myPivotLevel.Ordinal < NumLevelsHigh - 1 Then
                                            For a As Integer = myPivotLevel.Ordinal + 1 To Me.MaxRowFields() - 1
                                                PivotClass.SetNotAvailCellLevel(VerticalGrid, CPivot, r1, a, MyMem, PrevMember, NumLevelsLow, NumLevelsHigh)
                                                PivotClass.SetNotAvailCellText(VerticalGrid, r1, a, Me.GetRowValue(r, myPivotLevel.Ordinal))
                                            Next
                                            ' complex display
                                            Dim myPivotRange As New PivotRange(spanRange.Bottom + 1, spanRange.Bottom + SpanCols, myPivotLevel.Ordinal + 1, Me.MaxRowFields() - 1)

                                            ' As elsewhere, the right-hand range is kept only when
                                            ' its Height exceeds 1.
                                            myPivotRange.DataValue = MyMem
                                            If myPivotRange.Height > 1 Then
                                                Me.VerticalGrid.PivotRanges.Add(myPivotRange)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    ' Leaves the level loop after the first subtotal-free level, whether or not
                    ' any span was found, and the hierarchy loop moves on to the next hierarchy.
                    Exit For

                End If

            Next

        Next

    End Sub

#End Region


End Class
