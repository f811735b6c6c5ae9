' Inserts total columns into a pivot sheet after each member whose header spans several columns,
' one new column per measure. For each non-measure hierarchy, every level's header row is scanned
' left to right. A member that spans more columns than there are measures gets a PivotRange
' recorded on its level, followed by myMeasureCount inserted columns. Those columns are filled
' with captions, values, styles and span cells, and the shared SpanedRanges collection is moved or
' widened to fit. A member's own PivotMember or AdomdClient Member type decides which of three
' branches builds its range.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Columns are sheet columns and header rows are level indexes, so SetCellValueName(rindex, HL,
    ''' ...) writes column rindex, row HL. myMeasureCount is the number of columns inserted after
    ''' each qualifying span, and also the minimum width a span must exceed.
    ''' </summary>
    Private Sub CreateSpanRows2(ByVal MyPivotHierarchies As PivotHierarchies, ByVal myMeasureCount As Integer)
        Dim MeasureColCount As Integer, FirstColIndex As Integer, ColIndex As Integer
        Dim measureLineCount As Integer
        Dim mySpanedRange As PivotRange
        ' Scanning starts at this column, so leading columns before it are never examined.
        FirstColIndex = Me.PivotLayout.GetColumnHeaderCount(True)
        ' Number of header rows; row MeasureColCount - 1 is the last header row, which holds the
        ' measure name when several measures are written.
        MeasureColCount = Me.PivotLayout.GetRowHeaderCount(True)
        ColIndex = 0
        measureLineCount = myMeasureCount
        For Each myHierarchy As PivotHierarchy In MyPivotHierarchies
            If Not myHierarchy.IsMeasure Then
                ' Rows below CurrentLevelIndex belong to hierarchies laid out before this one, and
                ' rows from CurrentLevelIndex up to NextLevelIndex belong to this hierarchy.
                Dim CurrentLevelIndex As Integer = myHierarchy.Levels(0).Index
                Dim NextLevelIndex As Integer = myHierarchy.Levels(myHierarchy.Levels.Count - 1).Index
                For Each myLevel As PivotLevel In myHierarchy.Levels
                    ' Ranges are rebuilt from scratch for each level, so the LevelIsLocked checks
                    ' below only see ranges recorded during this pass.
                    myLevel.MemberRanges.Clear()
                    ' The upper bound is never reached; the loop ends on the ColumnCount test.
                    ' ColumnCount is read again on every pass, so columns inserted by
                    ' AddValueColumns are scanned too. The last sheet column is never visited,
                    ' because L + 1 >= ColumnCount exits first.
                    For L As Integer = FirstColIndex To Integer.MaxValue - 1
                        If L + 1 >= Me.Sheet.ColumnCount Then Exit For
                        Dim myMember As Object = Nothing
                        myMember = Me.GetMember(L, myLevel.Index)
                        If Not myMember Is Nothing Then
                            ' Reset for each member, so a locked member leaves ColIndex at 0 and
                            ' is skipped by the width test.
                            ColIndex = 0
                            ' GetType Is compares exact runtime types, so a subclass of
                            ' PivotMember or Member matches neither branch and is ignored.
                            If myMember.GetType Is GetType(PivotMember) Then
                                ' Both branches of this test run the same code. In either case the
                                ' span width is measured only when the level's own ranges do not
                                ' already lock the cell.
                                If Not Me.SpanedRanges.LevelIsLocked(L, myLevel.Index) Then
                                    If Not myLevel.MemberRanges.LevelIsLocked(L, myLevel.Index) Then
                                        ColIndex = Me.GetColSheetLevelCount(L, myLevel.Index)
                                    End If
                                Else
                                    If Not myLevel.MemberRanges.LevelIsLocked(L, myLevel.Index) Then
                                        ColIndex = Me.GetColSheetLevelCount(L, myLevel.Index)
                                    End If

                                End If
                                ' The span must be wider than one column and wider than the
                                ' measure count. Example: with 2 measures, a span of 2 columns is
                                ' skipped and a span of 3 columns gets totals.
                                If ColIndex <= 1 OrElse ColIndex <= myMeasureCount Then Continue For
                                ' Example: L = 5 and ColIndex = 3 give columns 5 to 7 on the
                                ' level's row. With 2 measures, the new columns are 8 and 9.
                                Dim myRange As New PivotRange(L, L + ColIndex - 1, myLevel.Index, myLevel.Index)
                                myRange.Member = Me.GetChildMember(L, myLevel.Index)
                                myRange.TheMember = myMember
                                myLevel.MemberRanges.Add(myRange)
                                ' Columns are added right after the span. Everything recorded to
                                ' the right must shift by myMeasureCount, which the next block
                                ' does for the ranges that GetSpanedRangeByHeaderColumnIndex
                                ' returns.
                                Me.Sheet.AddValueColumns(myRange.LastColumn + 1, myMeasureCount)
                                If Me.SpanedRanges.Count > 0 Then
                                    Dim mySpanedRanges As PivotRanges = Me.SpanedRanges.GetSpanedRangeByHeaderColumnIndex(myRange)
                                    If mySpanedRanges.Count > 0 Then
                                        For Each aSpanedRange As PivotRange In mySpanedRanges
                                            mySpanedRange = aSpanedRange
                                            mySpanedRange.FirstColumn = mySpanedRange.FirstColumn + myMeasureCount
                                            mySpanedRange.LastColumn = mySpanedRange.LastColumn + myMeasureCount
                                        Next
                                    End If
                                End If
                                ' TempCount walks cMeasures from index 0, one measure per inserted
                                ' column, in layout order.
                                Dim TempCount As Integer = -1
                                Dim rindex As Integer
                                For rindex = myRange.LastColumn + 1 To myRange.LastColumn + myMeasureCount
                                    ' Per-measure cells are written only when several measures are
                                    ' requested and the count equals cMeasures.Count. Otherwise
                                    ' each column gets a span cell with no measure, and no measure
                                    ' name is written.
                                    If myMeasureCount <= 1 OrElse Me.PivotLayout.cMeasures.Count <> myMeasureCount Then
                                        CreateSpanCell(myRange, rindex)
                                    Else
                                        TempCount = TempCount + 1
                                        Dim myMeasure As PivotMeasure = Me.PivotLayout.cMeasures(TempCount)
                                        If Not myMeasure Is Nothing Then
                                            ' The measure name goes in the last header row, which
                                            ' is why the multi-measure fill below stops at
                                            ' MeasureColCount - 2.
                                            SetCellValueName(rindex, MeasureColCount - 1, myMeasure.Name)
                                            CreateSpanCell(myRange, rindex, myMeasure)
                                        End If
                                    End If
                                    ' Rows of earlier hierarchies repeat the captions, values and
                                    ' styles of the span's last column. The spanned range at each
                                    ' of those rows grows by one column per inserted column, so an
                                    ' outer header keeps covering the new totals.
                                    If CurrentLevelIndex > 0 Then
                                        For HL As Integer = 0 To CurrentLevelIndex - 1
                                            SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                            Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                            Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                            Dim aFirstRange As PivotRange
                                            aFirstRange = Me.SpanedRanges.GetMemberRangeByLevelIndex(myRange.LastColumn, HL)
                                            If Not aFirstRange Is Nothing Then
                                                mySpanedRange = aFirstRange
                                                mySpanedRange.LastColumn = mySpanedRange.LastColumn + 1
                                            End If
                                        Next
                                    End If
                                    ' Higher levels of this hierarchy are copied from the span's
                                    ' last column but their ranges are not widened. Only rows
                                    ' below CurrentLevelIndex get that treatment.
                                    If myLevel.Index > CurrentLevelIndex Then
                                        For HL As Integer = CurrentLevelIndex To myLevel.Index - 1
                                            SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                            Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                            Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                        Next
                                    End If
                                    ' The level's own row shows the child member taken from the
                                    ' span's first column, as set on myRange.Member.
                                    SetCellValueName(rindex, myLevel.Index, myRange.Member)
                                    Me.SetMemberValue(rindex, myLevel.Index, Me.GetMemberValue(L, myLevel.Index))
                                    ' Rows below the level are filled only when the hierarchy has
                                    ' deeper levels and the last level falls within the header
                                    ' rows.
                                    If NextLevelIndex > myLevel.Index AndAlso NextLevelIndex <= MeasureColCount - 1 Then
                                        If myMeasureCount > 1 Then
                                            ' With several measures the fill stops one row short,
                                            ' leaving the last header row for the measure names
                                            ' written above.
                                            For tI As Integer = myLevel.Index + 1 To MeasureColCount - 2
                                                SetCellValueName(rindex, tI, CType(myMember, PivotMember).Caption)
                                                Me.SetMemberValue(rindex, tI, Me.GetMemberValue(L, myLevel.Index))
                                            Next
                                            ' One range covers all inserted columns and the rows
                                            ' below the level. Example: columns 8 to 9, rows level
                                            ' + 1 to MeasureColCount - 2. It carries the member
                                            ' caption so those rows read as a single merged
                                            ' header.
                                            Dim mySpanedRange3 As PivotRange = New PivotRange(myRange.LastColumn + 1, myRange.LastColumn + myMeasureCount, myLevel.Index + 1, MeasureColCount - 2)
                                            ' add one new spanrange (dimension ranges)
                                            mySpanedRange3.Member = CType(myMember, PivotMember).Caption
                                            ' The range is added once, on the last inserted
                                            ' column, and only if it spans more than one row.
                                            If mySpanedRange3.RowCount > 1 AndAlso rindex = myRange.LastColumn + myMeasureCount Then Me.SpanedRanges.Add(mySpanedRange3)
                                        Else
                                            ' With a single measure the loop above runs at most
                                            ' once, so the range below is added at most once even
                                            ' without the last-column test.
                                            For tI As Integer = myLevel.Index + 1 To MeasureColCount - 1
                                                SetCellValueName(rindex, tI, CType(myMember, PivotMember).Caption)
                                                Me.SetMemberValue(rindex, tI, Me.GetMemberValue(L, myLevel.Index))
                                            Next
                                            Dim mySpanedRange3n As PivotRange = New PivotRange(myRange.LastColumn + 1, myRange.LastColumn + myMeasureCount, myLevel.Index + 1, MeasureColCount - 1)
                                            ' add one new spanrange (dimension ranges)
                                            mySpanedRange3n.Member = CType(myMember, PivotMember).Caption
                                            If mySpanedRange3n.RowCount > 1 Then Me.SpanedRanges.Add(mySpanedRange3n)
                                        End If
                                    End If
                                Next
                            ElseIf myMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                ' For an AdomdClient member, the existing spanned range at this
                                ' cell defines the span, including its row extent, instead of
                                ' GetColSheetLevelCount.
                                Dim mySheetRange As PivotRange = Me.SpanedRanges.GetMemberRange(L, myLevel.Index)
                                If Not mySheetRange Is Nothing Then
                                    ' The same width rule as for PivotMember applies: wider than
                                    ' one column and wider than the measure count.
                                    If mySheetRange.ColumnCount > 1 AndAlso mySheetRange.ColumnCount > myMeasureCount Then
                                        If Not myLevel.MemberRanges.LevelIsLocked(L, myLevel.Index) Then
                                            ' The range copies the existing range's rows as well
                                            ' as columns, so it may cover several header rows.
                                            Dim myRange As New PivotRange(mySheetRange.FirstColumn, mySheetRange.LastColumn, mySheetRange.FirstRow, mySheetRange.LastRow)
                                            myRange.Member = Me.GetChildMember(L, myLevel.Index)
                                            myRange.TheMember = myMember
                                            myLevel.MemberRanges.Add(myRange)
                                            ' Columns are added after the span. The ranges
                                            ' returned by GetSpanedRangeByHeaderColumnIndex are
                                            ' shifted right by myMeasureCount even when
                                            ' SpanedRanges is otherwise empty.
                                            Me.Sheet.AddValueColumns(myRange.LastColumn + 1, myMeasureCount)
                                            Dim mySpanedRanges As PivotRanges = Me.SpanedRanges.GetSpanedRangeByHeaderColumnIndex(myRange)
                                            If mySpanedRanges.Count > 0 Then
                                                For Each aSpanedRange As PivotRange In mySpanedRanges
                                                    mySpanedRange = aSpanedRange
                                                    mySpanedRange.FirstColumn = mySpanedRange.FirstColumn + myMeasureCount
                                                    mySpanedRange.LastColumn = mySpanedRange.LastColumn + myMeasureCount
                                                Next
                                            End If
                                            ' The existing range is widened over the inserted
                                            ' columns, so this member's own header rows cover the
                                            ' totals. For that reason the loop below writes no
                                            ' caption at the level's row.
                                            mySpanedRange = mySheetRange
                                            mySpanedRange.LastColumn = mySpanedRange.LastColumn + myMeasureCount
                                            Dim TempCount As Integer = -1
                                            Dim rindex As Integer
                                            For rindex = myRange.LastColumn + 1 To myRange.LastColumn + myMeasureCount
                                                If myMeasureCount <= 1 OrElse Me.PivotLayout.cMeasures.Count <> myMeasureCount Then
                                                    CreateSpanCell(myRange, rindex)
                                                Else
                                                    TempCount = TempCount + 1
                                                    Dim myMeasure As PivotMeasure = Me.PivotLayout.cMeasures(TempCount)
                                                    ' This branch writes no measure name into the last
                                                    ' header row, unlike the PivotMember branch.
                                                    If Not myMeasure Is Nothing Then CreateSpanCell(myRange, rindex, myMeasure)
                                                End If
                                                If CurrentLevelIndex > 0 Then
                                                    For HL As Integer = 0 To CurrentLevelIndex - 1
                                                        SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                                        Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                                        Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                                        Dim mSpanedRange2 As PivotRange
                                                        mSpanedRange2 = Me.SpanedRanges.GetMemberRangeByLevelIndex(myRange.LastColumn, HL)
                                                        If Not mSpanedRange2 Is Nothing Then
                                                            mySpanedRange = mSpanedRange2
                                                            mySpanedRange.LastColumn = mySpanedRange.LastColumn + 1
                                                        End If
                                                    Next
                                                End If
                                                ' Intermediate rows are copied only when the
                                                ' existing range starts below this hierarchy's first
                                                ' level.
                                                If mySheetRange.FirstRow > CurrentLevelIndex Then
                                                    For HL As Integer = CurrentLevelIndex To myLevel.Index - 1
                                                        SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                                        Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                                        Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                                    Next
                                                End If
                                                ' Rows below the existing range's last row, through
                                                ' the final header row, get the member caption. They
                                                ' are merged once on the last inserted column if
                                                ' they span more than one row.
                                                If NextLevelIndex >= mySheetRange.LastRow AndAlso mySheetRange.LastRow < MeasureColCount - 1 Then
                                                    For tI As Integer = mySheetRange.LastRow + 1 To MeasureColCount - 1
                                                        SetCellValueName(rindex, tI, CType(myMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                        Me.SetMemberValue(rindex, tI, Me.GetMemberValue(L, myLevel.Index))
                                                    Next
                                                    ' The measure-name row is not reserved here, so the
                                                    ' range reaches MeasureColCount - 1 even with
                                                    ' several measures.
                                                    Dim mySpanedRange3 As PivotRange = New PivotRange(myRange.LastColumn + 1, myRange.LastColumn + myMeasureCount, mySheetRange.LastRow + 1, MeasureColCount - 1)
                                                    ' add one new spanrange (dimension ranges)
                                                    mySpanedRange3.Member = CType(myMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                                    If mySpanedRange3.RowCount > 1 AndAlso rindex = myRange.LastColumn + myMeasureCount Then Me.SpanedRanges.Add(mySpanedRange3)
                                                End If
                                            Next
                                        End If
                                    End If
                                Else
                                    ' The cell holds a Member but no spanned range exists yet, so
                                    ' the width is measured as in the PivotMember branch. This
                                    ' happens only when no range for this level locks it.
                                    If Not myLevel.MemberRanges.LevelIsLocked(L, myLevel.Index) Then
                                        ColIndex = Me.GetColSheetLevelCount(L, myLevel.Index)
                                        ' The extra bound skips members on the last header row,
                                        ' since no row would remain below them to fill.
                                        If ColIndex > 1 AndAlso ColIndex > myMeasureCount AndAlso myLevel.Index < MeasureColCount - 1 Then
                                            Dim myRange As New PivotRange(L, L + ColIndex - 1, myLevel.Index, myLevel.Index)
                                            myRange.Member = Me.GetChildMember(L, myLevel.Index)
                                            myRange.TheMember = myMember
                                            myLevel.MemberRanges.Add(myRange)
                                            Me.Sheet.AddValueColumns(myRange.LastColumn + 1, myMeasureCount)
                                            If Me.SpanedRanges.Count > 0 Then
                                                Dim mySpanedRanges As PivotRanges = Me.SpanedRanges.GetSpanedRangeByHeaderColumnIndex(myRange)
                                                If mySpanedRanges.Count > 0 Then
                                                    For Each aSpanedRange As PivotRange In mySpanedRanges
                                                        mySpanedRange = aSpanedRange
                                                        mySpanedRange.FirstColumn = mySpanedRange.FirstColumn + myMeasureCount
                                                        mySpanedRange.LastColumn = mySpanedRange.LastColumn + myMeasureCount
                                                    Next
                                                End If
                                            End If
                                            Dim TempCount As Integer = -1
                                            Dim rindex As Integer
                                            For rindex = myRange.LastColumn + 1 To myRange.LastColumn + myMeasureCount
                                                If myMeasureCount <= 1 OrElse Me.PivotLayout.cMeasures.Count <> myMeasureCount Then
                                                    CreateSpanCell(myRange, rindex)
                                                Else
                                                    TempCount = TempCount + 1
                                                    Dim myMeasure As PivotMeasure = Me.PivotLayout.cMeasures(TempCount)
                                                    If Not myMeasure Is Nothing Then CreateSpanCell(myRange, rindex, myMeasure)
                                                End If
                                                If CurrentLevelIndex > 0 Then
                                                    For HL As Integer = 0 To CurrentLevelIndex - 1
                                                        SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                                        Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                                        Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                                        Dim mSpanedRange2 As PivotRange
                                                        mSpanedRange2 = Me.SpanedRanges.GetMemberRangeByLevelIndex(myRange.LastColumn, HL)
                                                        If Not mSpanedRange2 Is Nothing Then
                                                            mySpanedRange = mSpanedRange2
                                                            mySpanedRange.LastColumn = mySpanedRange.LastColumn + 1
                                                        End If
                                                    Next
                                                End If
                                                If myLevel.Index > CurrentLevelIndex Then
                                                    For HL As Integer = CurrentLevelIndex To myLevel.Index - 1
                                                        SetCellValueName(rindex, HL, Me.GetMemberCaption(myRange.LastColumn, HL))
                                                        Me.SetMemberValue(rindex, HL, Me.GetMemberValue(myRange.LastColumn, HL))
                                                        Me.SetStyleMember(rindex, HL, Me.GetMember(myRange.LastColumn, HL))
                                                    Next
                                                End If
                                                SetCellValueName(rindex, myLevel.Index, myRange.Member)
                                                Me.SetMemberValue(rindex, myLevel.Index, Me.GetMemberValue(L, myLevel.Index))
                                                ' The last level must lie above the final header row
                                                ' before the rows below this level are filled and
                                                ' merged.
                                                If NextLevelIndex >= myLevel.Index AndAlso NextLevelIndex < MeasureColCount - 1 Then
                                                    For tI As Integer = myLevel.Index + 1 To MeasureColCount - 1
                                                        SetCellValueName(rindex, tI, CType(myMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption)
                                                        Me.SetMemberValue(rindex, tI, Me.GetMemberValue(L, myLevel.Index))
                                                    Next
                                                    ' The merged range covers the inserted columns from
                                                    ' the row below the level to the last header row. It
                                                    ' is added only on the final inserted column.
                                                    Dim mySpanedRange3 As PivotRange = New PivotRange(myRange.LastColumn + 1, myRange.LastColumn + myMeasureCount, myLevel.Index + 1, MeasureColCount - 1)
                                                    ' add one new spanrange (dimension ranges)
                                                    mySpanedRange3.Member = CType(myMember, Microsoft.AnalysisServices.AdomdClient.Member).Caption
                                                    If mySpanedRange3.RowCount > 1 AndAlso rindex = myRange.LastColumn + myMeasureCount Then Me.SpanedRanges.Add(mySpanedRange3)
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
