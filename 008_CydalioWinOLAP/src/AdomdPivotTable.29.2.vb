Imports Cydalio.Solutions.Olap.Server

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Results
Imports Cydalio.Win.OLAP.Settings


''' <summary>
''' Pivot table whose row area is built from ADOMD.NET members. It adds span ranges and
''' connector rows on top of the base PivotTable layout.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Span levels and member properties are created first, and the walk starts at the row
    ''' index returned for the levels. For each unprocessed hierarchy, level by level, every
    ''' member covering several rows gets plusRow new rows. Those rows copy connector cells from
    ''' the columns to the left and trailing cells from the right, and ranges are registered for
    ''' the new block. PivotRows grows during the walk, so Count-based positions shift as it
    ''' goes.
    ''' </summary>
    Private Sub CreateSpanRows2(ByVal MyPivotHierarchies As PivotHierarchies)
        '--------------------------------------------------------------
        Dim i As Integer
        Dim q As Integer
        Dim row As Integer
        ' This is the number of rows inserted per span. Every insertion loop and row offset
        ' below scales with it, so with 1 each insertion loop runs once.
        Dim plusRow As Integer = 1
        Dim PaneRow As Integer
        Dim PaneCol As Integer
        Dim TempPaneRange As PivotRange
        Dim TempPaneRange2 As PivotRange
        Dim NewPaneRange As PivotRange

        Dim spn As Integer
        Dim e As Integer

        Dim PaneSpanRowStart As Integer
        Dim PaneSpanRowEnd As Integer

        ' go through each row in RowSets
        ' the number of Pivot rows with span Rows = number of items in rowsets

        PaneSpanRowStart = CreateRowSpanLevels(Me, True)
        PaneSpanRowEnd = CreateRowSpanMemberProperties(Me, True)
        '----------------------------------------------------------------------------------
        ' start from paneCol starting paneRow,0; use named sets

        PaneCol = 0


        Dim MyPivotHierarchy As PivotHierarchy
        Dim HierarchyStart As Integer
        Dim HierarchyEnd As Integer

        'plusrow represents the newrowstart based on span rows for the each loop level
        For Each MyPivotHierarchy In MyPivotHierarchies


            ' Hierarchies already flagged Processed are skipped entirely.
            If Not MyPivotHierarchy.Processed Then
                ' Each hierarchy must have at least one level. The RowIndex of its first and
                ' last level marks its first and last column in the row area.
                HierarchyStart = MyPivotHierarchy.PivotLevels(0).RowIndex
                HierarchyEnd = MyPivotHierarchy.PivotLevels(MyPivotHierarchy.PivotLevels.Count - 1).RowIndex


                For Each MyPivotLevel As PivotLevel In MyPivotHierarchy.PivotLevels

                    ' The level is flagged before its rows are walked, even if none of them
                    ' yields a member.
                    MyPivotLevel.Processed = True
                    q = MyPivotHierarchy.Index

                    ' The bound is Integer.MaxValue - 1. The last increment of i and the i + 1
                    ' test below therefore cannot overflow. In practice the loop ends at the
                    ' ColumnCount check.
                    For i = PaneSpanRowStart To 2147483646

                        ' The loop stops once i + 1 reaches ColumnCount, so the last i handled
                        ' is ColumnCount - 2. With ColumnCount 6 and PaneSpanRowStart 2, i
                        ' runs from 2 to 4. If PaneSpanRowStart + 1 is already at ColumnCount,
                        ' this level adds nothing.
                        If i + 1 >= Me.AnalysisServicesPivotCube.ColumnCount Then
                            Exit For
                        End If

                        Dim obj As Object = Nothing

                        obj = Me.GetMemberByPosition(i, MyPivotLevel.Index)
                        ' on the first column there will not be a member, ex. month for date 

                        If obj Is Nothing Then
                            ' Positions without a member, such as the first column, are
                            ' skipped without touching the layout.
                            Continue For
                        End If

                        spn = 0

                        ' The type test is exact. A subclass of PivotMember does not match
                        ' here and falls to the Else branch, where only an exact
                        ' AdomdClient.Member is handled and any other type is passed over.
                        If obj.GetType Is GetType(PivotMember) Then

                            ' On the first pane row spn stays 0, and it also stays 0 when
                            ' there is no previous member. In both cases the member goes to
                            ' the Else branch instead of getting a span.
                            If Not Me.IsFirstPaneRowIndex(i, MyPivotLevel.Index) Then
                                ' check the previous members, when they are same;  then add member span
                                If Not PreviousMember(i, MyPivotLevel.Index) Is Nothing Then
                                    ' spn counts the rows this member covers. With i 4 and spn
                                    ' 3, the span range below covers rows 4 to 6, in this
                                    ' level's column only.
                                    spn = Me.GetMemberSpan(i, MyPivotLevel.Index)

                                End If
                            End If

                            ' if spans column, then create a new pane and insert sub members or use the existing paneRange of curr member

                            If spn > 1 Then
                                ' temp pane range- entire member range, spans pivotrows
                                TempPaneRange = New PivotRange(i, i + spn - 1, MyPivotLevel.Index,
                                                               MyPivotLevel.Index)
                                TempPaneRange.HierarchyName = Me.GetPivotHierarchyName(i, MyPivotLevel.Index)
                                TempPaneRange.Text = GetMemberCaption(obj)


                                CreateLevelNewRowAt(MyPivotLevel.Index, TempPaneRange)

                                ' create new pivot rows
                                CreateNewPivotRows(PivotRows.Count, plusRow) 'number and type of rows  based on the LoopID


                                ' also check any row set has expand below property is set
                                ' in this case insert the new rows after the classes in this hierarchy
                                ExpandRowsBelow(MyPivotHierarchy)



                                ' ----------------------------------------------------------------------
                                ' create prow set data for the member span
                                Dim targetTempPaneRanges As PivotRanges = Me.GetTempPaneRanges(MyPivotLevel.Index)

                                '------------------------------------------------------------
                                ' this member spans more than one column, create new span
                                ' create sub members under the span area


                                If (targetTempPaneRanges.Count > 0) Then

                                    Dim targetTempPaneRange As PivotRange
                                    For Each targetTempPaneRange In targetTempPaneRanges
                                        '----------------------------------------
                                        ' if a range already exists then create it in addition to this range. 
                                        If Me.GetRangeSpan(targetTempPaneRange) > 0 Then
                                            ' A target range that already spans rows has its
                                            ' start moved to EndIndex + plusRow, so this span's
                                            ' rows go after it. EndIndex 7 with plusRow 1 gives
                                            ' StartIndex 8.
                                            targetTempPaneRange.StartIndex = targetTempPaneRange.EndIndex + plusRow
                                        End If
                                    Next

                                End If

                                ' Inserted rows start right below the span's first row. With
                                ' StartIndex 4 and plusRow 1, that is row 5 only.
                                For PaneRow = TempPaneRange.StartIndex + 1 To _
                                    TempPaneRange.StartIndex + plusRow

                                    ' add new connector rows
                                    Me.CreatePivotRow(Me.PivotRows.Count - 1, plusRow)


                                    ' Columns left of HierarchyStart belong to hierarchies
                                    ' further left. Each new row takes the range found by
                                    ' TempPaneRange's name at that column, so those cells join
                                    ' the outer member.
                                    If HierarchyStart > 0 Then
                                        ' only if the hierarchy is not connected
                                        For PaneCol = 0 To HierarchyStart - 1

                                            ' find the connector range
                                            ' the span paneRange and only editable if the first item in the hierarchy
                                            Me.PivotRows(PaneRow).PivotRanges.Add(
                                                Me.PivotRanges(TempPaneRange.Name, PaneCol), PaneCol)
                                        Next

                                    End If

                                    ' Levels of the same hierarchy left of the current one are
                                    ' filled the same way. Together with the loop above, this
                                    ' covers columns 0 to the current level index - 1.
                                    If MyPivotLevel.Index > HierarchyStart Then
                                        For PaneCol = HierarchyStart To MyPivotLevel.Index - 1
                                            ' find the connector range
                                            ' the span paneRange and only editable if the first item in the hierarchy
                                            Me.PivotRows(PaneRow).PivotRanges.Add(
                                                Me.PivotRanges(TempPaneRange.Name, PaneCol), PaneCol)
                                        Next

                                    End If

                                    ' add the members
                                    Me.PivotRows(PaneRow).PivotRanges.Add(TempPaneRange, MyPivotLevel.Index)
                                    Me.PivotRows(PaneRow).PivotRanges.Add(Me.GetPivotRange(i, MyPivotLevel.Index),
                                                                          MyPivotLevel.Index)


                                    ' Trailing columns are filled only when the hierarchy has
                                    ' levels to the right of this one and its last level lies
                                    ' inside the cube's columns. The loop still runs to the
                                    ' last column, not just to HierarchyEnd.
                                    If HierarchyEnd > MyPivotLevel.Index _
                                        AndAlso HierarchyEnd <= Me.AnalysisServicesPivotCube.ColumnCount - 1 Then
                                        ' Columns to the right take the ranges of row i, so
                                        ' the inserted row repeats the values of the member's
                                        ' row.
                                        For PaneCol = MyPivotLevel.Index + 1 To Me.AnalysisServicesPivotCube.ColumnCount - 1
                                            Me.PivotRows(PaneRow).PivotRanges.Add(Me.GetPivotRange(i, PaneCol),
                                                                                  PaneCol)
                                        Next

                                        ' add the lowest level
                                        NewPaneRange =
                                            New PivotRange(TempPaneRange.StartIndex + 1,
                                                           TempPaneRange.StartIndex + plusRow,
                                                           MyPivotLevel.Index + 1, Me.AnalysisServicesPivotCube.ColumnCount - 1)

                                        NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)

                                        ' The trailing range covers the new rows from the next
                                        ' level's column to the last column. It is registered
                                        ' only when its Span exceeds 1.
                                        If NewPaneRange.Span > 1 Then
                                            Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                        End If
                                    End If
                                Next

                            Else
                                TempPaneRange = Nothing
                                If Not Me.IsFirstPaneRowIndex(i, MyPivotLevel.Index) Then
                                    ' it is not the first column, get the connector pivot ranges
                                    e = GetPaneRowCount(i, MyPivotLevel.Index)
                                    ' e is the row count of this pane from row i. With i 4 and
                                    ' e 2, the range covers rows 4 to 5. A count of 1 needs no
                                    ' span.
                                    If e > 1 Then
                                        ' The last column has no columns to its right, so no
                                        ' span or trailing range is built for it.
                                        If MyPivotLevel.Index < Me.AnalysisServicesPivotCube.ColumnCount - 1 Then
                                            ' get the current member and subtract 1 span
                                            TempPaneRange = New PivotRange(i, i + e - 1, MyPivotLevel.Index,
                                                                           MyPivotLevel.Index)
                                            TempPaneRange.HierarchyName = Me.GetPivotHierarchyName(i,
                                                                                                   MyPivotLevel.Index)
                                            TempPaneRange.Text = GetMemberCaption(obj)
                                            CreateLevelNewRowAt(MyPivotLevel.Index, TempPaneRange)

                                            ' create new pivot rows
                                            CreateNewPivotRows(Me.PivotRows.Count, plusRow)


                                            ' new column pane range
                                            ' get the current pane range that starts at this pane row
                                            NewPaneRange =
                                                New PivotRange(TempPaneRange.StartIndex + 1,
                                                               TempPaneRange.StartIndex + plusRow,
                                                               MyPivotLevel.Index + 1,
                                                               Me.AnalysisServicesPivotCube.ColumnCount - 1)

                                            NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)

                                            If NewPaneRange.Span > 1 Then
                                                ' add a range at the end of the new pane range
                                                Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                            End If
                                        End If
                                    End If

                                End If
                                '----------------------------------------------------------------------
                                ' create prow set data for the member
                                If TempPaneRange IsNot Nothing Then
                                Me.PivotRows.LastRow = TempPaneRange.EndIndex


                                ' Rows are added right after the member's last row. EndIndex 5
                                ' and plusRow 1 add row 6.
                                For PaneRow = TempPaneRange.EndIndex + 1 To _
                                       TempPaneRange.EndIndex + plusRow

                                    ' create a personalized paneRow for the member
                                    Me.CreatePivotRow(Me.PivotRows.Count, 1)


                                    ' Unlike the span branch, connector cells here are copied
                                    ' from row EndIndex, the member's last row, so the
                                    ' appended row continues the member.
                                    If HierarchyStart > 0 Then
                                        For PaneCol = 0 To HierarchyStart - 1
                                            ' find the connector range
                                            ' the span paneRange and only editable if the first item in the hierarchy
                                            Me.PivotRows(PaneRow).PivotRanges.Add(
                                                Me.PivotRows(TempPaneRange.EndIndex).PivotRanges(PaneCol), PaneCol)
                                        Next

                                    End If

                                    If MyPivotLevel.Index > HierarchyStart Then
                                        For PaneCol = HierarchyStart To MyPivotLevel.Index - 1
                                            ' find the connector range
                                            ' the span paneRange and only editable if the first item in the hierarchy
                                            Me.PivotRows(PaneRow).PivotRanges.Add(
                                                Me.PivotRows(TempPaneRange.EndIndex).PivotRanges(PaneCol), PaneCol)
                                        Next

                                    End If

                                    ' The member's own cell is also taken from row EndIndex,
                                    ' so the new row repeats the member.
                                    Me.PivotRows(PaneRow).PivotRanges.Add(Me.PivotRows(TempPaneRange.EndIndex).PivotRanges(MyPivotLevel.Index),
                                                                          MyPivotLevel.Index)


                                    ' Here the current level may itself be the hierarchy's
                                    ' last level (>=), unlike the strict test in the span
                                    ' branch. The last column is excluded because nothing lies
                                    ' to its right.
                                    If HierarchyEnd >= MyPivotLevel.Index AndAlso
                                       MyPivotLevel.Index < Me.AnalysisServicesPivotCube.ColumnCount - 1 Then
                                        'display members at upper level
                                        For PaneCol = MyPivotLevel.Index + 1 To Me.AnalysisServicesPivotCube.ColumnCount - 1
                                            ' if the value exists then the rows are repeating
                                            Me.PivotRows(PaneRow).PivotRanges.Add(Me.GetPivotRange(i, PaneCol),
                                                                                  PaneCol)
                                        Next

                                        NewPaneRange =
                                            New PivotRange(TempPaneRange.EndIndex + 1,
                                                           TempPaneRange.EndIndex + plusRow,
                                                           MyPivotLevel.Index + 1,
                                                           Me.AnalysisServicesPivotCube.ColumnCount - 1)
                                        NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)

                                        If NewPaneRange.Span > 1 Then
                                            Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                        End If
                                    End If


                                Next PaneRow
                                End If

                            End If
                        Else

                            ' This is an exact type test, as above. Any other object type
                            ' leaves this position unchanged.
                            If obj.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                                ' Get the previous member, if member is not nothing then check 
                                ' insert new row range else - just get the first row of paneRange
                                TempPaneRange = Me.GetPivotRange(i, MyPivotLevel.Index)


                                ' Nothing means no range exists yet at this position. That
                                ' case is handled in the Else branch, which builds one from
                                ' GetPaneRowCount.
                                If TempPaneRange IsNot Nothing Then

                                    ' Rows are inserted only below ranges whose Span exceeds
                                    ' 1.
                                    If TempPaneRange.Span > 1 Then
                                        ' A new level row is created only when this is not the
                                        ' first pane row. The rows below are inserted in
                                        ' either case.
                                        If Not Me.IsFirstPaneRowIndex(i, MyPivotLevel.Index) Then
                                            ' pane range of the current mem span
                                            TempPaneRange2 =
                                                New PivotRange(TempPaneRange.StartIndex, TempPaneRange.EndIndex,
                                                               TempPaneRange.StartLevelIndex,
                                                               TempPaneRange.StartLevelIndex)
                                            TempPaneRange2.HierarchyName = Me.GetPivotHierarchyName(i,
                                                                                                    MyPivotLevel.Index)
                                            TempPaneRange2.Text = GetMemberCaption(obj)
                                            CreateLevelNewRowAt(MyPivotLevel.Index, TempPaneRange2)

                                            ' create new pivot rows
                                            CreateNewPivotRows(Me.PivotRows.Count, plusRow)


                                            ' find pane range of the current member span
                                            NewPaneRange =
                                                New PivotRange(TempPaneRange2.StartIndex + 1,
                                                               TempPaneRange2.StartIndex + plusRow,
                                                               TempPaneRange2.StartLevelIndex + 1,
                                                               Me.AnalysisServicesPivotCube.ColumnCount - 1)

                                            NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)
                                            If NewPaneRange.Span > 1 Then
                                                Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                            End If

                                        End If

                                        ' add the new pane row start 
                                        ' all about changing the row start and spans.
                                        ' create the members for the span
                                        TempPaneRange2 = TempPaneRange

                                        ' create new pane rows
                                        For row = TempPaneRange.StartIndex + 1 To TempPaneRange.StartIndex + _
                                              plusRow

                                            ' increase the row start to i
                                            Me.CreatePivotRow(Me.PivotRows.Count - 1, plusRow)


                                            ' add connector pivotRows 
                                            If HierarchyStart > 0 Then
                                                ' Connector columns are copied from the range's
                                                ' first row, StartIndex, not from row i.
                                                For PaneCol = 0 To HierarchyStart - 1
                                                    Me.PivotRows(row).PivotRanges.Add(
                                                        Me.PivotRows(TempPaneRange.StartIndex).PivotRanges(PaneCol),
                                                        PaneCol)

                                                Next
                                            End If


                                            If MyPivotLevel.Index > HierarchyStart Then
                                                For PaneCol = HierarchyStart To MyPivotLevel.Index - 1
                                                    Me.PivotRows(row).PivotRanges.Add(
                                                        Me.PivotRows(TempPaneRange.StartIndex).PivotRanges(PaneCol),
                                                        PaneCol)

                                                Next
                                            End If
                                            ' add the span row paneRanges

                                            ' Add the range to the previous row
                                            If TempPaneRange2.StartLevelIndex > MyPivotLevel.Index Then
                                                ' When the range starts at a level to the right of
                                                ' the current one, the columns from this level up to
                                                ' that start are copied from the range's first row.
                                                For PaneCol = MyPivotLevel.Index To _
                                                    TempPaneRange2.StartLevelIndex - 1
                                                    Me.PivotRows(row).PivotRanges.Add(
                                                        Me.PivotRows(TempPaneRange.StartIndex).PivotRanges(PaneCol),
                                                        PaneCol)
                                                Next
                                            End If

                                            ' the last level
                                            If TempPaneRange2.StartLevelIndex >= MyPivotLevel.Index _
                                               AndAlso TempPaneRange2.StartLevelIndex <
                                               Me.AnalysisServicesPivotCube.ColumnCount - 1 Then

                                                ' Columns to the right of the range's level take the
                                                ' ranges found at the range's first row, so the new
                                                ' row repeats them.
                                                For PaneCol = TempPaneRange2.StartLevelIndex + 1 To _
                                                    Me.AnalysisServicesPivotCube.ColumnCount - 1
                                                    ' if the value exists then the rows are repeating
                                                    Me.PivotRows(row).PivotRanges.Add(
                                                        Me.GetPivotRange(TempPaneRange2.StartIndex, PaneCol), PaneCol)
                                                Next


                                                ' This range sits one block past the rows just
                                                ' inserted. With StartIndex 10 and plusRow 1 it
                                                ' covers row 12 only, while a range starting at
                                                ' StartIndex + 1 would cover row 11.
                                                NewPaneRange =
                                                    New PivotRange(TempPaneRange2.StartIndex + plusRow + 1,
                                                                   TempPaneRange2.StartIndex + plusRow * 2,
                                                                   TempPaneRange2.StartLevelIndex + 1,
                                                                   Me.AnalysisServicesPivotCube.ColumnCount - 1)

                                                NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)
                                                'if new pane range has span then add a new pane


                                                If NewPaneRange.Span > 1 Then
                                                    ' add a range at the end of the new pane range
                                                    Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                                End If
                                            End If
                                        Next
                                    End If
                                Else
                                    If Not Me.IsFirstPaneRowIndex(i, MyPivotLevel.Index) Then
                                        ' it is not the first span at current pane, get the connector pivot ranges
                                        e = GetPaneRowCount(i, MyPivotLevel.Index)
                                        ' As above, e 2 at row 4 gives rows 4 to 5. The last
                                        ' column is skipped because nothing lies to its right.
                                        If e > 1 Then
                                            If MyPivotLevel.Index < Me.AnalysisServicesPivotCube.ColumnCount - 1 Then
                                                Dim tempPaneRange3 As PivotRange

                                                ' get the previous member and subtract 1 span
                                                ' this is a non member 
                                                tempPaneRange3 = New PivotRange(i, i + e - 1, MyPivotLevel.Index,
                                                                                MyPivotLevel.Index)
                                                tempPaneRange3.HierarchyName = Me.GetPivotHierarchyName(i,
                                                                                                        MyPivotLevel.
                                                                                                            Index)
                                                tempPaneRange3.Text = GetMemberCaption(obj)
                                                CreateLevelNewRowAt(MyPivotLevel.Index, tempPaneRange3)


                                                ' create new pivot rows
                                                CreateNewPivotRows(Me.PivotRows.Count, plusRow)

                                                ' new column pane range
                                                ' get the current pane range that starts at this pane row
                                                NewPaneRange =
                                                    New PivotRange(tempPaneRange3.StartIndex + 1,
                                                                   tempPaneRange3.StartIndex + plusRow,
                                                                   MyPivotLevel.Index + 1,
                                                                   Me.AnalysisServicesPivotCube.ColumnCount - 1)
                                                NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)

                                                If NewPaneRange.Span > 1 Then
                                                    ' add a range at the end of the new pane range
                                                    Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                                End If

                                                ' create the rows of the new range
                                                For row = tempPaneRange3.StartIndex + 1 To tempPaneRange3.StartIndex + _
                                                plusRow

                                                    Me.CreatePivotRow(Me.PivotRows.Count - 1, plusRow)
                                                    '-------------------------------------------------------------------------------------------
                                                    ' add connector pivotrows from the left
                                                    If HierarchyStart > 0 Then
                                                        For PaneCol = 0 To HierarchyStart - 1
                                                            ' add connector pane Ranges

                                                            Me.PivotRows(row).PivotRanges.Add(
                                                                Me.PivotRows(tempPaneRange3.StartIndex).PivotRanges(PaneCol),
                                                                PaneCol)
                                                        Next
                                                    End If


                                                    If MyPivotLevel.Index > HierarchyStart Then
                                                        For PaneCol = HierarchyStart To MyPivotLevel.Index - 1
                                                            Me.PivotRows(row).PivotRanges.Add(
                                                                Me.PivotRows(tempPaneRange3.StartIndex).PivotRanges(PaneCol),
                                                                PaneCol)

                                                        Next
                                                    End If


                                                    Me.PivotRows(row).PivotRanges.Add(tempPaneRange3,
                                                                                      MyPivotLevel.Index)

                                                    ' In this branch, only the hierarchy's last level
                                                    ' fills the trailing columns.
                                                    If HierarchyEnd = MyPivotLevel.Index AndAlso
                                                       MyPivotLevel.Index < Me.AnalysisServicesPivotCube.ColumnCount - 1 Then

                                                        For PaneCol = MyPivotLevel.Index + 1 To Me.AnalysisServicesPivotCube.ColumnCount - _
                                                        1
                                                            ' if the value exists then the rows are repeating
                                                            Me.PivotRows(row).PivotRanges.Add(
                                                                Me.GetPivotRange(i, PaneCol), PaneCol)
                                                        Next


                                                        ' add the lowest level
                                                        NewPaneRange =
                                                            New PivotRange(tempPaneRange3.StartIndex + plusRow + 1,
                                                                           tempPaneRange3.StartIndex + plusRow * 2,
                                                                           MyPivotLevel.Index + 1,
                                                                           Me.AnalysisServicesPivotCube.ColumnCount - 1)

                                                        NewPaneRange.HierarchyName = Utilities.GetMemberHierarchyName(obj)
                                                        'if new pane range has span then add a new pane


                                                        If NewPaneRange.Span > 1 Then
                                                            ' add a range at the end of the new pane range
                                                            Me.CreatePivotRange(Me.PivotRows, NewPaneRange)
                                                        End If
                                                    End If
                                                Next
                                            End If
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
