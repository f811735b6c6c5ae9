' Adds extra measure columns after each column-header member that spans several columns, and
' records merged header ranges for those members. It walks every visible hierarchy, each of its
' levels, and each column from a start column taken from the settings, reading the data member
' stored in each header cell. When a member's span is wider than one column and wider than the
' measure count, the code does four things: it records a merged range, inserts one column per
' measure right after the span, moves or stretches the label ranges already recorded, and fills
' the header cells of the new columns level by level. Members of type PivotMember and of type
' Member take separate branches, and these fill different header rows.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' myMeasureCount sets how many columns are inserted after each qualifying span. Results go
    ''' into two places: each level's own PivotColumnLabels, where that level's merged ranges are
    ''' tracked, and the table-wide PivotColumnLabels, whose existing ranges are moved or stretched
    ''' after every insertion. MyPivotTable grows while the scan runs.
    ''' </summary>
    Private Sub CreateSpanColumns2(ByVal MyPivotHierarchies As PivotHierarchies, ByVal myMeasureCount As Integer)
        Dim startColumnToUseForEndColumn As Integer
        Dim KeyFieldLevel As Integer
        Dim SpanColumnCount As Integer
        Dim MeasureCounter As Integer
        Dim FirstLevelPosition As Integer
        Dim LastLevelPosition As Integer
        Dim HierarchyPosition As Integer
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotLevel As PivotLevel
        Dim ColumnCounter As Integer
        Dim myMember As Object
        Dim MeasureIndex As Integer
        Dim measureCounter2 As Integer
        Dim LevelCounter As Integer
        Dim InnerLevel As Integer
        Dim MyPivotRange As PivotRange
        Dim myParentRange As PivotRange
        Dim LabelRange As PivotRange
        Dim ExistingRange As PivotRange
        Dim ThisPivotRange As PivotRange
        Dim ThisPivotRanges As PivotRanges
        Dim ThisPivotRangeByMeasures As PivotRange
        Dim WidthAddedByChildMembers As PivotRange
        Dim MyMeasureToUse As PivotMeasure

        Dim LevelCellToMerge As Integer = 1

        ' KeyFieldLevel - 1 is the header row that receives measure display labels. The
        ' inner-level fills below stop at KeyFieldLevel - 2 for PivotMember cells and at
        ' KeyFieldLevel - 1 for Member cells.
        KeyFieldLevel = GetKeyFieldLevel(PivotTableSettings, True)
        ' The column scan for every level starts at this column rather than at 0, so header
        ' columns to its left are never examined or widened.
        startColumnToUseForEndColumn = GetPivotXToUseForHierarchyMerge(PivotTableSettings, True)
        SpanColumnCount = 0

        ' claculating the number of measures.
        MeasureCounter = myMeasureCount

        ' A hidden hierarchy falls into the empty If branch, so its levels get no spans and no
        ' inserted columns.
        For Each MyPivotHierarchy In MyPivotHierarchies

            If MyPivotHierarchy.Hierarchy.IsHidden Then

            Else

                ' Reading PivotLevels(0) and the last entry requires each visible hierarchy to
                ' have at least one level. The two positions bound which header rows are copied
                ' from the outer levels and which inner rows get the member caption.
                FirstLevelPosition = MyPivotHierarchy.PivotLevels(0).Position

                ' we need to get the most inner row, which tells us what the max column is. 
                LastLevelPosition = MyPivotHierarchy.PivotLevels(MyPivotHierarchy.PivotLevels.Count - 1).Position

                ' Levels are handled outer to inner in collection order. Columns inserted while
                ' processing one level are already in the table when the next level is scanned.
                For Each MyPivotLevel In MyPivotHierarchy.PivotLevels

                    ' while creating the columns, we need to keep track of the last used range for each member in every level.
                    ' but we first need to reset it. 
                    MyPivotLevel.PivotColumnLabels.Reset()
                    HierarchyPosition = MyPivotHierarchy.Position

                    ' The upper bound is only a ceiling. The real stop is the ColumnCount test
                    ' below, which reads the live count on every pass. Because InsertColumns makes
                    ' the table wider during the loop, the scan also reaches the newly inserted
                    ' columns.
                    For ColumnCounter = startColumnToUseForEndColumn To Integer.MaxValue - 1

                        ' if we are past the last column, there is no more need to search anymore for ranges. 
                        If ColumnCounter + 1 >= MyPivotTable.ColumnCount Then Exit For

                        myMember = Nothing
                        ' A cell may hold nothing, a PivotMember or an ADOMD Member. The branches
                        ' compare exact runtime types with GetType Is, so any subclass of either
                        ' type matches neither branch and is skipped.
                        myMember = GetDataPivotColumnMember(MyPivotLevel.Position, ColumnCounter)

                        If myMember Is Nothing Then

                        Else

                            SpanColumnCount = 0

                            ' SpanColumnCount was reset to 0 just above. If neither membership
                            ' check below calls GetSpanColumnCount, the column is skipped by the
                            ' "<= 1" test, which stops the same member being widened twice.
                            If myMember.GetType Is GetType(PivotMember) Then

                                ' The table-wide labels and the level's own labels are both
                                ' consulted. A column not yet in the table-wide labels needs a
                                ' span only if this level has not claimed it either; otherwise it
                                ' needs one only if it does not continue the level's previous
                                ' member.
                                If Not PivotColumnLabels.IsPresentColumnMember(MyPivotLevel.Position, ColumnCounter) Then
                                    If Not MyPivotLevel.PivotColumnLabels.IsPresentColumnMember(MyPivotLevel.Position, ColumnCounter) Then SpanColumnCount = GetSpanColumnCount(MyPivotLevel.Position, ColumnCounter)
                                Else
                                    ' for the present column, we could have a previous value
                                    If Not MyPivotLevel.PivotColumnLabels.IsPreviousColumnMember(MyPivotLevel.Position, ColumnCounter) Then SpanColumnCount = GetSpanColumnCount(MyPivotLevel.Position, ColumnCounter)
                                End If

                                ' we don't bother about spaning only 1 column. 
                                If SpanColumnCount <= 1 Then Continue For

                                ' A member whose span is no wider than the measure count gets no
                                ' extra columns. With 3 measures, a span of 3 is skipped, and a
                                ' span of 4 at column 5 produces a range over columns 5..8.
                                If SpanColumnCount <= MeasureCounter Then Continue For

                                ' The range lies on this single level, from ColumnCounter to
                                ' ColumnCounter + SpanColumnCount - 1. Registering it in the
                                ' level's labels lets later columns of the same member be
                                ' recognised and skipped.
                                MyPivotRange = New PivotRange(MyPivotLevel.Position, MyPivotLevel.Position, ColumnCounter, ColumnCounter + SpanColumnCount - 1)
                                MyPivotRange.CreateMergedLabelRangeForAColumn(GetPivotColumnLabel(MyPivotLevel.Position, ColumnCounter))
                                MyPivotRange.AddPivotDataColumnMember(myMember)
                                MyPivotLevel.PivotColumnLabels.AddPivotLabelRange(MyPivotRange)

                                ' One column per measure is inserted directly after the span. In
                                ' the span-4 example the new columns are 9 and 10 with 2 measures.
                                ' Every column to their right moves over by MeasureCounter.
                                MyPivotTable.InsertColumns(MyPivotRange.EndColumn + 1, MeasureCounter)

                                ' Ranges that GetRanges returns for the new range are moved right
                                ' by MeasureCounter, so recorded label positions stay aligned with
                                ' the columns that InsertColumns moved.
                                If PivotColumnLabels.Count > 0 Then
                                    ThisPivotRanges = CType(PivotColumnLabels.GetRanges(MyPivotRange), PivotRanges)

                                    If ThisPivotRanges.Count > 0 Then
                                        For Each ExistingRange In ThisPivotRanges
                                            ThisPivotRange = ExistingRange
                                            ThisPivotRange.StartColumn = ThisPivotRange.StartColumn + MeasureCounter
                                            ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + MeasureCounter
                                        Next
                                    End If

                                End If

                                ' MeasureIndex starts at -1 and is incremented before use, so the
                                ' first inserted column gets PivotMeasures(0), the second
                                ' PivotMeasures(1), and so on.
                                MeasureIndex = -1

                                For measureCounter2 = MyPivotRange.EndColumn + 1 To MyPivotRange.EndColumn + MeasureCounter

                                    ' A separate measure is used per column only when there is
                                    ' more than one and the settings list has exactly
                                    ' myMeasureCount entries. Otherwise every inserted column
                                    ' shows the first measure's label and gets a column label with
                                    ' no measure attached.
                                    If MeasureCounter > 1 AndAlso PivotTableSettings.PivotMeasures.Count = myMeasureCount Then
                                        MeasureIndex = MeasureIndex + 1
                                        MyMeasureToUse = PivotTableSettings.PivotMeasures(MeasureIndex)
                                        If Not MyMeasureToUse Is Nothing Then
                                            AddColumn(KeyFieldLevel - 1, measureCounter2, MyMeasureToUse.DisplayLabel)
                                            AddPivotColumnLabel(MyPivotRange, measureCounter2, MyMeasureToUse)
                                        End If
                                    Else
                                        AddColumn(KeyFieldLevel - 1, measureCounter2, PivotTableSettings.PivotMeasures(0).DisplayLabel)
                                        AddPivotColumnLabel(MyPivotRange, measureCounter2)
                                    End If

                                    ' Header rows above this hierarchy's first level are copied
                                    ' from the span's last column, so the new columns carry the
                                    ' same outer values, pivot members and data members.
                                    If FirstLevelPosition > 0 Then
                                        For LevelCounter = 0 To FirstLevelPosition - 1
                                            AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, MyPivotRange.EndColumn))
                                            SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, MyPivotRange.EndColumn))
                                            SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, MyPivotRange.EndColumn))

                                            ' An outer-level label range that covers the span's
                                            ' last column is stretched by one column per inserted
                                            ' column. A range ending at column 8 ends at 10 after
                                            ' two measures.
                                            LabelRange = CType(PivotColumnLabels.GetRange(LevelCounter, MyPivotRange.EndColumn), PivotRange)
                                            If Not LabelRange Is Nothing Then
                                                ThisPivotRange = LabelRange
                                                ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + 1
                                            End If
                                        Next LevelCounter
                                    End If

                                    ' Rows of this hierarchy above the current level are copied
                                    ' the same way, but their label ranges are not stretched here.
                                    If MyPivotLevel.Position > FirstLevelPosition Then
                                        For LevelCounter = FirstLevelPosition To MyPivotLevel.Position - 1
                                            AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, MyPivotRange.EndColumn))
                                            SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, MyPivotRange.EndColumn))
                                            SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, MyPivotRange.EndColumn))
                                        Next LevelCounter
                                    End If

                                    ' The current level shows the merged range's label in each new
                                    ' column, and the column takes the pivot member of the span's
                                    ' first column.
                                    AddColumn(MyPivotLevel.Position, measureCounter2, MyPivotRange.Label)
                                    SetPivotMember(MyPivotLevel.Position, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))

                                    ' we might need to create merged ranges in the inner levels if the width between this column and
                                    ' was more than 1 wide
                                    If LastLevelPosition > MyPivotLevel.Position AndAlso LastLevelPosition <= KeyFieldLevel - 1 Then

                                        ' Both branches of this test run the same steps, so the
                                        ' measure count does not change the result here.
                                        If myMeasureCount > 1 Then
                                            For InnerLevel = MyPivotLevel.Position + 1 To KeyFieldLevel - 2
                                                AddColumn(InnerLevel, measureCounter2, CType(myMember, PivotMember).Caption)
                                                SetPivotMember(InnerLevel, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))
                                            Next InnerLevel

                                            ' A merged range is built over the inner rows between
                                            ' this level and the measure row, covering just the
                                            ' inserted columns. It is stored only when Width
                                            ' exceeds 1, so with a single measure, where start and
                                            ' end columns coincide, nothing is added.
                                            ThisPivotRangeByMeasures = New PivotRange(MyPivotLevel.Position + 1, KeyFieldLevel - 2, MyPivotRange.EndColumn + 1, MyPivotRange.EndColumn + MeasureCounter)
                                            ThisPivotRangeByMeasures.CreateMergedLabelRangeForAColumn(CType(myMember, PivotMember).Caption)
                                            If ThisPivotRangeByMeasures.Width > 1 Then PivotColumnLabels.AddPivotLabelRange(ThisPivotRangeByMeasures)

                                        Else

                                            For InnerLevel = MyPivotLevel.Position + 1 To KeyFieldLevel - 2
                                                AddColumn(InnerLevel, measureCounter2, CType(myMember, PivotMember).Caption)
                                                SetPivotMember(InnerLevel, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))
                                            Next InnerLevel

                                            ThisPivotRangeByMeasures = New PivotRange(MyPivotLevel.Position + 1, KeyFieldLevel - 2, MyPivotRange.EndColumn + 1, MyPivotRange.EndColumn + MeasureCounter)
                                            ThisPivotRangeByMeasures.CreateMergedLabelRangeForAColumn(CType(myMember, PivotMember).Caption)
                                            If ThisPivotRangeByMeasures.Width > 1 Then PivotColumnLabels.AddPivotLabelRange(ThisPivotRangeByMeasures)

                                        End If

                                    End If

                                Next measureCounter2

                            ElseIf myMember.GetType Is GetType(Member) Then

                                ' For an ADOMD Member, the code first looks for a table-wide range
                                ' already covering this cell, for example one created while a
                                ' level processed earlier was handled. Its bounds decide the width
                                ' of the new columns.
                                WidthAddedByChildMembers = CType(PivotColumnLabels.GetRange(MyPivotLevel.Position, ColumnCounter), PivotRange)

                                If Not WidthAddedByChildMembers Is Nothing Then

                                    ' The existing range qualifies only when it is wider than both
                                    ' one column and the measure count, the same threshold the
                                    ' other branches use for span counts.
                                    If WidthAddedByChildMembers.Width > 1 AndAlso WidthAddedByChildMembers.Width > MeasureCounter Then

                                        If Not MyPivotLevel.PivotColumnLabels.IsPresentColumnMember(MyPivotLevel.Position, ColumnCounter) Then
                                            ' The parent range copies the existing range's levels
                                            ' and columns rather than computing a new span, and it
                                            ' is registered in this level's labels so the cell is
                                            ' not handled again.
                                            myParentRange = New PivotRange(WidthAddedByChildMembers.StartLevel, WidthAddedByChildMembers.EndLevel, WidthAddedByChildMembers.StartColumn, WidthAddedByChildMembers.EndColumn)
                                            myParentRange.CreateMergedLabelRangeForAColumn(GetPivotColumnLabel(MyPivotLevel.Position, ColumnCounter))
                                            myParentRange.AddPivotDataColumnMember(myMember)
                                            MyPivotLevel.PivotColumnLabels.AddPivotLabelRange(myParentRange)

                                            MyPivotTable.InsertColumns(myParentRange.EndColumn + 1, MeasureCounter)

                                            ThisPivotRanges = CType(PivotColumnLabels.GetRanges(myParentRange), PivotRanges)

                                            If ThisPivotRanges.Count > 0 Then
                                                For Each ExistingRange In ThisPivotRanges
                                                    ThisPivotRange = ExistingRange
                                                    ThisPivotRange.StartColumn = ThisPivotRange.StartColumn + MeasureCounter
                                                    ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + MeasureCounter
                                                Next
                                            End If

                                            ' The existing range is stretched by MeasureCounter so
                                            ' it also covers the newly inserted measure columns.
                                            ThisPivotRange = WidthAddedByChildMembers
                                            ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + MeasureCounter

                                            MeasureIndex = -1

                                            ' Unlike the PivotMember branch, this loop writes no
                                            ' measure display label into the KeyFieldLevel - 1
                                            ' row; it only adds column labels.
                                            For measureCounter2 = myParentRange.EndColumn + 1 To myParentRange.EndColumn + MeasureCounter

                                                If MeasureCounter > 1 AndAlso PivotTableSettings.PivotMeasures.Count = myMeasureCount Then
                                                    MeasureIndex = MeasureIndex + 1
                                                    MyMeasureToUse = PivotTableSettings.PivotMeasures(MeasureIndex)
                                                    If Not MyMeasureToUse Is Nothing Then AddPivotColumnLabel(myParentRange, measureCounter2, MyMeasureToUse)
                                                Else
                                                    AddPivotColumnLabel(myParentRange, measureCounter2)
                                                End If

                                                If FirstLevelPosition > 0 Then
                                                    For LevelCounter = 0 To FirstLevelPosition - 1
                                                        AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, myParentRange.EndColumn))
                                                        SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, myParentRange.EndColumn))
                                                        SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, myParentRange.EndColumn))

                                                        LabelRange = CType(PivotColumnLabels.GetRange(LevelCounter, myParentRange.EndColumn), PivotRange)
                                                        If Not LabelRange Is Nothing Then
                                                            ThisPivotRange = LabelRange
                                                            ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + 1
                                                        End If
                                                    Next LevelCounter
                                                End If

                                                ' The test uses the existing range's start level,
                                                ' but the rows copied run from the hierarchy's first
                                                ' level up to the current level.
                                                If WidthAddedByChildMembers.StartLevel > FirstLevelPosition Then
                                                    For LevelCounter = FirstLevelPosition To MyPivotLevel.Position - 1
                                                        AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, myParentRange.EndColumn))
                                                        SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, myParentRange.EndColumn))
                                                        SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, myParentRange.EndColumn))
                                                    Next LevelCounter
                                                End If

                                                ' Inner rows below the existing range, down to and
                                                ' including KeyFieldLevel - 1, receive the member
                                                ' caption. A merged range over the inserted columns
                                                ' is stored for them when its Width exceeds 1.
                                                If LastLevelPosition >= WidthAddedByChildMembers.EndLevel AndAlso WidthAddedByChildMembers.EndLevel < KeyFieldLevel - 1 Then
                                                    For InnerLevel = WidthAddedByChildMembers.EndLevel + 1 To KeyFieldLevel - 1
                                                        AddColumn(InnerLevel, measureCounter2, CType(myMember, Member).Caption)
                                                        SetPivotMember(InnerLevel, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))
                                                    Next InnerLevel

                                                    ThisPivotRangeByMeasures = New PivotRange(WidthAddedByChildMembers.EndLevel + 1, KeyFieldLevel - 1, myParentRange.EndColumn + 1, myParentRange.EndColumn + MeasureCounter)
                                                    ThisPivotRangeByMeasures.CreateMergedLabelRangeForAColumn(CType(myMember, Member).Caption)
                                                    If ThisPivotRangeByMeasures.Width > 1 Then PivotColumnLabels.AddPivotLabelRange(ThisPivotRangeByMeasures)
                                                End If

                                            Next measureCounter2

                                        End If

                                    Else

                                        ' With no existing range, the span is counted here, unless
                                        ' this column continues the member this level last
                                        ' recorded.
                                        If Not MyPivotLevel.PivotColumnLabels.IsPreviousColumnMember(MyPivotLevel.Position, ColumnCounter) Then

                                            SpanColumnCount = GetSpanColumnCount(MyPivotLevel.Position, ColumnCounter)

                                            ' Besides the width thresholds, the level must lie
                                            ' above the measure row at KeyFieldLevel - 1. A span
                                            ' on the measure row itself never gets extra columns.
                                            If SpanColumnCount > 1 AndAlso SpanColumnCount > MeasureCounter AndAlso MyPivotLevel.Position < KeyFieldLevel - 1 Then

                                                myParentRange = New PivotRange(MyPivotLevel.Position, MyPivotLevel.Position, ColumnCounter, ColumnCounter + SpanColumnCount - 1)
                                                myParentRange.CreateMergedLabelRangeForAColumn(GetPivotColumnLabel(MyPivotLevel.Position, ColumnCounter))
                                                myParentRange.AddPivotDataColumnMember(myMember)
                                                MyPivotLevel.PivotColumnLabels.AddPivotLabelRange(myParentRange)

                                                ' From here on, the steps match the PivotMember
                                                ' branch: insert the columns, move the recorded
                                                ' ranges, then fill each new column.
                                                MyPivotTable.InsertColumns(myParentRange.EndColumn + 1, MeasureCounter)

                                                If PivotColumnLabels.Count > 0 Then
                                                    ThisPivotRanges = CType(PivotColumnLabels.GetRanges(myParentRange), PivotRanges)

                                                    If ThisPivotRanges.Count > 0 Then
                                                        For Each ExistingRange In ThisPivotRanges
                                                            ThisPivotRange = ExistingRange
                                                            ThisPivotRange.StartColumn = ThisPivotRange.StartColumn + MeasureCounter
                                                            ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + MeasureCounter
                                                        Next
                                                    End If
                                                End If

                                                MeasureIndex = -1

                                                For measureCounter2 = myParentRange.EndColumn + 1 To myParentRange.EndColumn + MeasureCounter

                                                    If MeasureCounter > 1 AndAlso PivotTableSettings.PivotMeasures.Count = myMeasureCount Then
                                                        MeasureIndex = MeasureIndex + 1
                                                        MyMeasureToUse = PivotTableSettings.PivotMeasures(MeasureIndex)
                                                        If Not MyMeasureToUse Is Nothing Then AddPivotColumnLabel(myParentRange, measureCounter2, MyMeasureToUse)
                                                    Else
                                                        AddPivotColumnLabel(myParentRange, measureCounter2)
                                                    End If

                                                    If FirstLevelPosition > 0 Then
                                                        For LevelCounter = 0 To FirstLevelPosition - 1
                                                            AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, myParentRange.EndColumn))
                                                            SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, myParentRange.EndColumn))
                                                            SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, myParentRange.EndColumn))

                                                            LabelRange = CType(PivotColumnLabels.GetRange(LevelCounter, myParentRange.EndColumn), PivotRange)
                                                            If Not LabelRange Is Nothing Then
                                                                ThisPivotRange = LabelRange
                                                                ThisPivotRange.EndColumn = ThisPivotRange.EndColumn + 1
                                                            End If
                                                        Next LevelCounter
                                                    End If

                                                    If MyPivotLevel.Position > FirstLevelPosition Then
                                                        For LevelCounter = FirstLevelPosition To MyPivotLevel.Position - 1
                                                            AddColumn(LevelCounter, measureCounter2, GetPivotColumnValue(LevelCounter, myParentRange.EndColumn))
                                                            SetPivotMember(LevelCounter, measureCounter2, GetPivotMember(LevelCounter, myParentRange.EndColumn))
                                                            SetDataPivotColumnMember(LevelCounter, measureCounter2, GetDataPivotColumnMember(LevelCounter, myParentRange.EndColumn))
                                                        Next LevelCounter
                                                    End If

                                                    ' The current level shows the parent range's label,
                                                    ' and the column takes the pivot member of the
                                                    ' span's first column.
                                                    AddColumn(MyPivotLevel.Position, measureCounter2, myParentRange.Label)
                                                    SetPivotMember(MyPivotLevel.Position, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))

                                                    ' we might need to create merged ranges in the inner levels if the width between this column and
                                                    ' was more than 1 wide
                                                    If LastLevelPosition >= MyPivotLevel.Position AndAlso LastLevelPosition < KeyFieldLevel - 1 Then
                                                        ' Inner rows from just below this level through
                                                        ' KeyFieldLevel - 1 receive the member caption. This
                                                        ' includes the measure row, which this branch leaves
                                                        ' without a measure label.
                                                        For InnerLevel = MyPivotLevel.Position + 1 To KeyFieldLevel - 1
                                                            AddColumn(InnerLevel, measureCounter2, CType(myMember, Member).Caption)
                                                            SetPivotMember(InnerLevel, measureCounter2, GetPivotMember(MyPivotLevel.Position, ColumnCounter))
                                                        Next InnerLevel

                                                        ' The inner merged range spans the inserted columns.
                                                        ' As elsewhere, it is stored only when its Width is
                                                        ' greater than 1.
                                                        ThisPivotRangeByMeasures = New PivotRange(MyPivotLevel.Position + 1, KeyFieldLevel - 1, myParentRange.EndColumn + 1, myParentRange.EndColumn + MeasureCounter)
                                                        ThisPivotRangeByMeasures.CreateMergedLabelRangeForAColumn(CType(myMember, Member).Caption)
                                                        If ThisPivotRangeByMeasures.Width > 1 Then PivotColumnLabels.AddPivotLabelRange(ThisPivotRangeByMeasures)
                                                    End If

                                                Next measureCounter2

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    Next ColumnCounter

                Next

            End If

        Next

    End Sub

End Class
