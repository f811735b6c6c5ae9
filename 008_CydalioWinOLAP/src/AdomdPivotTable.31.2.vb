' Inserts a total row after each group of repeated members in the non-measure hierarchy columns of
' the pivot grid, records each group as a PivotRange on its level, and fills the new row's cells.
' CreateSpanColumns2 walks the hierarchies and then their levels in collection order, scanning the
' grid rows for the cell in each level's column, and chooses a path by member type: Cydalio
' PivotMember, ADOMD Member with an existing range, or ADOMD Member without one. The Rows
' collection, the table-wide PivotRanges and each level's own PivotRanges are shared state: rows
' are inserted during the scan, so existing ranges are shifted or stretched to stay aligned, and
' later levels scan the grown grid. Each level's ranges are cleared before its scan, so they are
' rebuilt on each call.
Imports Cydalio
Imports Cydalio.Olap
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Only hierarchies whose IsMeasures is False are processed, and each level's PivotRanges are
    ''' replaced. Rows, ColSum2, ColSummariesByCol, UniqueMember and the table-wide PivotRanges are
    ''' changed in place.
    ''' </summary>
    Private Sub CreateSpanColumns2(ByVal MyPivotHierarchies As Cydalio.Olap.Data.PivotHierarchies)

        Dim intspancolstartRow As Integer = 0
        Dim intspancolstopRow As Integer = 0
        Dim intspancolstartCol As Integer = 0
        Dim intmsrcount As Integer = 0
        ' The ColFooterRow(True) value is used below as a column bound, not a row: columns after
        ' the current level up to this value minus one receive the member key or caption.
        intspancolstopRow = Me.ColFooterRow(True)
        intspancolstartRow = Me.ColStartsRow(True)

        ' Number of total rows inserted per group, and the shift applied to ranges below the
        ' insert point. All insert, shift and fill loops scale with it.
        intmsrcount = 1


        For Each OneHierarchy As Cydalio.Olap.Data.PivotHierarchy In MyPivotHierarchies
            If OneHierarchy.IsMeasures Then

            Else
                Dim intHierStartCol As Integer = 0
                Dim intHierStopCol As Integer = 0

                ' The hierarchy occupies grid columns from its first level's Index to its last
                ' level's Index. Columns before intHierStartCol belong to earlier hierarchies and
                ' are copied into each new row so that the row stays inside their spans.
                intHierStartCol = OneHierarchy.Levels.Item(0).Index
                intHierStopCol = OneHierarchy.Levels.Item(OneHierarchy.Levels.Count - 1).Index


                For Each OneLevel As Cydalio.Olap.Data.PivotLevel In OneHierarchy.Levels
                    ' Each level's ranges are cleared before the scan, so IsMemberExpanded on them
                    ' only reflects groups found earlier in this same pass.
                    OneLevel.PivotRanges.Clear()
                    'Perform group totals
                    Dim x As Integer = OneHierarchy.Index
                    ' The upper bound is never reached. The loop ends through the Rows.Count
                    ' check, which is re-read every pass because InsertRange grows the grid while
                    ' it runs.
                    For c As Integer = intspancolstartRow To Int32.MaxValue - 1

                        ' The final grid row is never examined. This test also stops the scan once
                        ' c reaches the end of a grid that has grown.
                        If c + 1 >= Me.Rows.Count Then
                            Exit For
                        End If

                        Dim UniqueMember As Object = Nothing
                        UniqueMember = Me.UniqueMember(OneLevel.Index, c)

                        ' Empty cells in the level column, including rows the code leaves unset,
                        ' are skipped.
                        If UniqueMember Is Nothing Then
                            Continue For
                        End If


                        'Perform group totals
                        Dim ioffset As Integer = 0
                        ' GetType is compared exactly, so subclasses of either member type fall
                        ' through both branches and are ignored.
                        If UniqueMember.GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then

                            ' The outer test does not change the result. ioffset comes from
                            ' ColSummary only when this level has not yet recorded the member as
                            ' expanded; otherwise it stays 0 and no group is made.
                            If Me.PivotRanges.IsMemberExpanded(OneLevel.Index, c) Then
                                If OneLevel.PivotRanges.IsMemberExpanded(OneLevel.Index, c) = False Then
                                    ioffset = Me.ColSummary(OneLevel.Index, c)
                                End If
                            Else
                                If OneLevel.PivotRanges.IsMemberExpanded(OneLevel.Index, c) = False Then

                                    ioffset = Me.ColSummary(OneLevel.Index, c)
                                End If
                            End If

                            ' A group needs at least two rows. For example, with c = 5 and
                            ' ColSummary returning 3, the range spans rows 5 to 7 and the total
                            ' row is inserted at row 8.
                            If ioffset > 1 Then

                                Dim PivotRange1 As New Cydalio.Olap.Data.PivotRange(OneLevel.Index, OneLevel.Index, c, c + ioffset - 1)
                                PivotRange1.RangeName = Me.RangeName(OneLevel.Index, c)

                                PivotRange1.Object = UniqueMember
                                OneLevel.PivotRanges.Add(PivotRange1)

                                ' Rows are inserted directly after the group's last row. In the
                                ' example, one row is added at index 8 and everything from 8 down
                                ' moves by one.
                                Me.Rows.InsertRange(PivotRange1.ToRow + 1, intmsrcount)
                                If Me.PivotRanges.Count > 0 Then
                                    Dim PivotRanges As Cydalio.Olap.Data.PivotRanges
                                    ' The table-wide ranges that GetByRow reports for the new
                                    ' group are moved down by intmsrcount so they keep covering
                                    ' the same data. For example, a range over rows 9 to 12
                                    ' becomes 10 to 13.
                                    PivotRanges = Me.PivotRanges.GetByRow(PivotRange1)
                                    If PivotRanges.Count > 0 Then


                                        For Each OnePivotRange As Cydalio.Olap.Data.PivotRange In PivotRanges
                                            OnePivotRange.FromRow += intmsrcount
                                            OnePivotRange.ToRow += intmsrcount
                                        Next

                                    End If

                                End If


                                ' With intmsrcount = 1, this visits only the new row. In the
                                ' example, d = 8, and PivotRange1.ToRow still reads 7 throughout.
                                For d As Integer = PivotRange1.ToRow + 1 To PivotRange1.ToRow + intmsrcount
                                    Me.SetColSummary(PivotRange1, d)

                                    If intHierStartCol > 0 Then

                                        ' Outer-hierarchy columns are copied from the group's last
                                        ' row. A span that ends on that row is stretched by one,
                                        ' so it now also covers the inserted row.
                                        For j As Integer = 0 To intHierStartCol - 1

                                            Me.SetColSum2(j, d, Me.ColSum2(j, PivotRange1.ToRow))
                                            Me.SetColSummariesByCol(j, d, Me.ColSummariesByCol(j, PivotRange1.ToRow))
                                            Me.SetUniqueMember(j, d, Me.UniqueMember(j, PivotRange1.ToRow))

                                            Dim tempPivotRange As Cydalio.Olap.Data.PivotRange
                                            tempPivotRange = Me.PivotRanges.GetByRange(j, PivotRange1.ToRow)

                                            If tempPivotRange Is Nothing = False Then
                                                tempPivotRange.ToRow += 1
                                            End If

                                        Next
                                    End If


                                    ' Outer levels of the same hierarchy are copied from the
                                    ' group's last row but, unlike the loop above, their spans are
                                    ' not stretched here.
                                    If OneLevel.Index > intHierStartCol Then


                                        For so As Integer = intHierStartCol To OneLevel.Index - 1

                                            Me.SetColSum2(so, d, Me.ColSum2(so, PivotRange1.ToRow))
                                            Me.SetColSummariesByCol(so, d, Me.ColSummariesByCol(so, PivotRange1.ToRow))
                                            Me.SetUniqueMember(so, d, Me.UniqueMember(so, PivotRange1.ToRow))

                                        Next

                                    End If


                                    ' The level's own cell in the total row gets the group's
                                    ' Summary, and it keeps the aggregation setting read at the
                                    ' group's first row c.
                                    Me.SetColSum2(OneLevel.Index, d, PivotRange1.Summary)
                                    Me.SetColSummariesByCol(OneLevel.Index, d, Me.ColSummariesByCol(OneLevel.Index, c))


                                    'aggregation januari 2008 test
                                    If intHierStopCol > OneLevel.Index Then
                                        ' Columns to the right of the level, up to the
                                        ' ColFooterRow bound, are filled with the member key. This
                                        ' runs only when the hierarchy has deeper levels and the
                                        ' hierarchy ends before that bound.
                                        If intHierStopCol <= intspancolstopRow - 1 Then
                                            For s As Integer = OneLevel.Index + 1 To intspancolstopRow - 1
                                                Me.SetColSum2(s, d, CType(UniqueMember, Cydalio.Olap.Data.PivotMember).Key)
                                                Me.SetColSummariesByCol(s, d, Me.ColSummariesByCol(OneLevel.Index, c))
                                            Next

                                            'add new range
                                            Dim PivotRangeTemp As New Cydalio.Olap.Data.PivotRange(OneLevel.Index + 1, intspancolstopRow - 1, PivotRange1.ToRow + 1, PivotRange1.ToRow + intmsrcount)
                                            ' The filled cells become a range named after the
                                            ' member key. It is added only when its Rows value
                                            ' exceeds 1.
                                            PivotRangeTemp.RangeName = CType(UniqueMember, Cydalio.Olap.Data.PivotMember).Key
                                            If PivotRangeTemp.Rows > 1 Then
                                                Me.PivotRanges.Add(PivotRangeTemp)
                                            End If
                                        End If
                                    End If


                                Next

                            End If

                        ElseIf UniqueMember.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                            'first calculate the aggregation for the old level
                            Dim PivotRange1 As Cydalio.Olap.Data.PivotRange = Me.PivotRanges.GetByRange(OneLevel.Index, c)
                            ' For an ADOMD member, the range the earlier pass built at this cell
                            ' is reused, so its column and row bounds decide the group rather than
                            ' ColSummary.
                            If PivotRange1 Is Nothing = False Then
                                If PivotRange1.Rows > 1 Then
                                    'calculate the aggregations for the member level and add the column aggregations for expanded rows

                                    If OneLevel.PivotRanges.IsMemberExpanded(OneLevel.Index, c) = False Then
                                        ' The copy keeps the original bounds and is stored on the
                                        ' level. PivotRange1, which stays in the table-wide
                                        ' collection, is widened separately below.
                                        Dim PivotRangeMembers As New Cydalio.Olap.Data.PivotRange(PivotRange1.FromCol, PivotRange1.ToCol, PivotRange1.FromRow, PivotRange1.ToRow)

                                        PivotRangeMembers.RangeName = Me.RangeName(OneLevel.Index, c)
                                        PivotRangeMembers.Object = UniqueMember
                                        OneLevel.PivotRanges.Add(PivotRangeMembers)

                                        ' One total row goes directly after the existing range's
                                        ' last row, and the ranges that GetByRow reports for the
                                        ' copy are moved down.
                                        Me.Rows.InsertRange(PivotRangeMembers.ToRow + 1, intmsrcount)

                                        'check if there is an expanded row where we need to aggregate
                                        Dim PivotRangesMemberExpanded As Cydalio.Olap.Data.PivotRanges = Me.PivotRanges.GetByRow(PivotRangeMembers)
                                        If PivotRangesMemberExpanded.Count > 0 Then

                                            For Each OnePivotrange As Cydalio.Olap.Data.PivotRange In PivotRangesMemberExpanded
                                                OnePivotrange.FromRow += intmsrcount
                                                OnePivotrange.ToRow += intmsrcount
                                            Next

                                        End If


                                        ' The table-wide range is stretched to include the new
                                        ' total row, while PivotRangeMembers keeps the old ToRow,
                                        ' which the loop below uses as its base.
                                        PivotRange1.ToRow += intmsrcount
                                        For c1 As Integer = PivotRangeMembers.ToRow + 1 To PivotRangeMembers.ToRow + intmsrcount
                                            Me.SetColSummary(PivotRangeMembers, c1)

                                            If intHierStartCol > 0 Then

                                                For j As Integer = 0 To intHierStartCol - 1

                                                    Me.SetColSum2(j, c1, Me.ColSum2(j, PivotRangeMembers.ToRow))
                                                    Me.SetColSummariesByCol(j, c1, Me.ColSummariesByCol(j, PivotRangeMembers.ToRow))
                                                    Me.SetUniqueMember(j, c1, Me.UniqueMember(j, PivotRangeMembers.ToRow))

                                                    Dim tempPivotRange As Cydalio.Olap.Data.PivotRange
                                                    tempPivotRange = Me.PivotRanges.GetByRange(j, PivotRangeMembers.ToRow)
                                                    If tempPivotRange Is Nothing = False Then
                                                        tempPivotRange.ToRow += 1

                                                    End If

                                                Next
                                            End If

                                            ' Columns from the hierarchy start up to the level are
                                            ' copied only when the range does not start at the
                                            ' hierarchy's first column.
                                            If PivotRange1.FromCol > intHierStartCol Then
                                                For io As Integer = intHierStartCol To OneLevel.Index - 1
                                                    Me.SetColSum2(io, c1, Me.ColSum2(io, PivotRangeMembers.ToRow))
                                                    Me.SetColSummariesByCol(io, c1, Me.ColSummariesByCol(io, PivotRangeMembers.ToRow))
                                                    Me.SetUniqueMember(io, c1, Me.UniqueMember(io, PivotRangeMembers.ToRow))
                                                Next
                                            End If

                                            ' The member caption is written into every column
                                            ' after the range's last column, up to the
                                            ' ColFooterRow bound. A range over those cells is
                                            ' added only when its Rows value exceeds 1.
                                            If intHierStopCol >= PivotRange1.ToCol Then
                                                If PivotRange1.ToCol < intspancolstopRow - 1 Then
                                                    For helper As Integer = PivotRange1.ToCol + 1 To intspancolstopRow - 1
                                                        Me.SetColSum2(helper, c1, CType(UniqueMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                        Me.SetColSummariesByCol(helper, c1, Me.ColSummariesByCol(OneLevel.Index, c))
                                                    Next

                                                    Dim PivotRangeAggregated As New Cydalio.Olap.Data.PivotRange(PivotRangeMembers.ToCol + 1, intspancolstopRow - 1, PivotRangeMembers.ToRow + 1, PivotRangeMembers.ToRow + intmsrcount)
                                                    PivotRangeAggregated.RangeName = CType(UniqueMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                                    If PivotRangeAggregated.Rows > 1 Then
                                                        Me.PivotRanges.Add(PivotRangeAggregated)
                                                    End If
                                                End If
                                            End If
                                        Next

                                    End If
                                End If

                            Else
                                ' With no prior range at this cell, the code uses the same
                                ' ColSummary-based grouping as the PivotMember branch, but writes
                                ' the caption instead of a key.
                                If OneLevel.PivotRanges.IsMemberExpanded(OneLevel.Index, c) = False Then
                                    ioffset = Me.ColSummary(OneLevel.Index, c)
                                    If ioffset > 1 Then
                                        ' Groups are built only for levels before the last column
                                        ' that the ColFooterRow bound allows.
                                        If OneLevel.Index < intspancolstopRow - 1 Then

                                            Dim PivotRangeLevel As New Cydalio.Olap.Data.PivotRange(OneLevel.Index, OneLevel.Index, c, c + ioffset - 1)
                                            PivotRangeLevel.RangeName = Me.RangeName(OneLevel.Index, c)

                                            PivotRangeLevel.Object = UniqueMember
                                            OneLevel.PivotRanges.Add(PivotRangeLevel)

                                            ' The steps here mirror the PivotMember branch: one
                                            ' total row goes after the group, and the reported
                                            ' ranges are shifted by intmsrcount.
                                            Me.Rows.InsertRange(PivotRangeLevel.ToRow + 1, intmsrcount)
                                            If Me.PivotRanges.Count > 0 Then
                                                Dim PivotRanges As Cydalio.Olap.Data.PivotRanges
                                                PivotRanges = Me.PivotRanges.GetByRow(PivotRangeLevel)
                                                If PivotRanges.Count > 0 Then
                                                    For Each OnePivotRange As Cydalio.Olap.Data.PivotRange In PivotRanges
                                                        OnePivotRange.FromRow += intmsrcount
                                                        OnePivotRange.ToRow += intmsrcount
                                                    Next
                                                End If
                                            End If


                                            ' For each inserted row, the outer columns are copied
                                            ' and their spans stretched, the inner columns are
                                            ' copied, and the level's cell gets the group's
                                            ' Summary.
                                            For d As Integer = PivotRangeLevel.ToRow + 1 To PivotRangeLevel.ToRow + intmsrcount
                                                Me.SetColSummary(PivotRangeLevel, d)

                                                If intHierStartCol > 0 Then

                                                    For j As Integer = 0 To intHierStartCol - 1

                                                        Me.SetColSum2(j, d, Me.ColSum2(j, PivotRangeLevel.ToRow))
                                                        Me.SetColSummariesByCol(j, d, Me.ColSummariesByCol(j, PivotRangeLevel.ToRow))
                                                        Me.SetUniqueMember(j, d, Me.UniqueMember(j, PivotRangeLevel.ToRow))

                                                        Dim tempPivotRange As Cydalio.Olap.Data.PivotRange
                                                        tempPivotRange = Me.PivotRanges.GetByRange(j, PivotRangeLevel.ToRow)

                                                        If tempPivotRange Is Nothing = False Then
                                                            tempPivotRange.ToRow += 1
                                                        End If

                                                    Next
                                                End If


                                                If OneLevel.Index > intHierStartCol Then


                                                    For z As Integer = intHierStartCol To OneLevel.Index - 1

                                                        Me.SetColSum2(z, d, Me.ColSum2(z, PivotRangeLevel.ToRow))
                                                        Me.SetColSummariesByCol(z, d, Me.ColSummariesByCol(z, PivotRangeLevel.ToRow))
                                                        Me.SetUniqueMember(z, d, Me.UniqueMember(z, PivotRangeLevel.ToRow))

                                                    Next

                                                End If


                                                Me.SetColSum2(OneLevel.Index, d, PivotRangeLevel.Summary)
                                                Me.SetColSummariesByCol(OneLevel.Index, d, Me.ColSummariesByCol(OneLevel.Index, c))

                                                If intHierStopCol >= OneLevel.Index Then
                                                    ' Here the hierarchy may end on this level itself,
                                                    ' because of the ≥ test above. It must end before
                                                    ' the ColFooterRow bound for the trailing columns to
                                                    ' be filled with the caption.
                                                    If intHierStopCol < intspancolstopRow - 1 Then

                                                        For ia As Integer = OneLevel.Index + 1 To intspancolstopRow - 1
                                                            Me.SetColSum2(ia, d, CType(UniqueMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                            Me.SetColSummariesByCol(ia, d, Me.ColSummariesByCol(OneLevel.Index, c))
                                                        Next


                                                        'add new range
                                                        Dim PivotRangeTemp As New Cydalio.Olap.Data.PivotRange(OneLevel.Index + 1, intspancolstopRow - 1, PivotRangeLevel.ToRow + 1, PivotRangeLevel.ToRow + intmsrcount)

                                                        ' The range is named after the caption and added
                                                        ' only when its Rows value exceeds 1, the same rule
                                                        ' used for the key-based range.
                                                        PivotRangeTemp.RangeName = CType(UniqueMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                                        If PivotRangeTemp.Rows > 1 Then
                                                            Me.PivotRanges.Add(PivotRangeTemp)
                                                        End If
                                                    End If

                                                End If


                                            Next
                                        End If
                                    End If
                                End If
                            End If

                        End If

                    Next
                Next
            End If
        Next

    End Sub

End Class
