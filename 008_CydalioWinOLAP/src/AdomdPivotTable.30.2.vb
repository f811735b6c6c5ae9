' Builds the spanned column headers of a pivot grid from a hierarchy of column levels. A one-level
' hierarchy only gets a trailing "Total" column. For deeper hierarchies, each level's cells are
' scanned from the first data column, and runs of a repeated member are recorded as ranges on that
' level. Extra columns are inserted after each run start and filled with parent, own and child
' captions, while ranges already held in SpanedLevels are shifted by the inserted count. A final
' "Total" column spanning every row is then appended and registered in SpanedLevels.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Rendering Grid"
    ''' <summary>
    ''' Create a column span row with spanned columns, 
    ''' based on PivotHierarchy column level.
    ''' new column level will be added at the top
    ''' </summary>
    ''' <param name="MyPivotHierarchy"></param>
    ''' <remarks></remarks>
    Private Sub CreateSpanColumns(ByVal MyPivotHierarchy As PivotHierarchy)

        Dim iEndRange, iChildLevel, iPrevLevel, iTopLevel, iSpanedLevels, iRange As Integer
        Dim rngLevelColumnSpan, rngLevelRowSpan As PivotRange
        Dim rngLevel As PivotRange


        Dim iRow As Integer
        Dim flxColumns As C1.Win.C1FlexGrid.ColumnCollection

        ' TOP LEVEL
        If MyPivotHierarchy.Count = 1 Then
            ' Raising Count on the grid's concrete column collection appends one column at the
            ' right edge, and SetColumnLevel then marks that new column as a level column.
            flxColumns = DirectCast(Me.Columns, C1.Win.C1FlexGrid.ColumnCollection)
            flxColumns.Count = flxColumns.Count + 1

            Me.SetColumnLevel(Me.Columns.Count - 1)

            ' When the grid has no columns beyond the header level columns, the caption and value
            ' writes are skipped.
            If Me.Columns.Count <= Me.ColumnLevelCount Then Exit Sub

            Me.SetColumnLevelCaption(0, Me.Columns.Count - 1, "Total")
            ' The total column reuses the value that row 0 holds at the first data column, whose
            ' index is ColumnLevelCount.
            Me.SetColumnLevelValue(0, Me.Columns.Count - 1, Me.GetColumnLevelValue(0, Me.ColumnLevelCount))
            Exit Sub
        End If

        If MyPivotHierarchy.Count <= 1 Then Exit Sub

        ' Scanning begins after the level columns counted by ColumnLevels, so header columns are
        ' never read as members.
        iPrevLevel = Me.ColumnLevels.GetCount(True)
        iEndRange = 0
        ' Each spanned run gets exactly one inserted column, so stored ranges are also shifted by
        ' one.
        iSpanedLevels = 1
        iTopLevel = LevelIndex(MyPivotHierarchy(0))
        iChildLevel = LevelIndex(MyPivotHierarchy(MyPivotHierarchy.Count - 1))

        For Each MyLevel As PivotLevel In MyPivotHierarchy

            MyLevel.Ranges.Clear()

            ' The upper bound is effectively unbounded and the Columns.Count check ends the loop;
            ' because inserts raise Columns.Count, newly added columns are visited too.
            For iRange = iPrevLevel To Integer.MaxValue - 1

                ' The scan stops before reaching the last column.
                If iRange + 1 >= Me.Columns.Count Then Exit For

                Dim objMember As Object = Nothing
                objMember = Me.GetColumnLevelMember(LevelIndex(MyLevel), iRange)
                If objMember Is Nothing Then Continue For

                iEndRange = 0

                ' The comparison is on the exact runtime type, so only PivotMember instances, not
                ' subclasses, are spanned.
                If objMember.GetType() Is GetType(PivotMember) Then

                    If Not Me.SpanedLevels.Contains(LevelIndex(MyLevel), iRange) Then

                        If Not MyLevel.Ranges.Contains(LevelIndex(MyLevel), iRange) Then

                            'Get total of members for current row/col
                            iEndRange = GetEndRangeMember(LevelIndex(MyLevel), iRange)

                        End If

                    ElseIf Not MyLevel.Ranges.Contains(LevelIndex(MyLevel), iRange) Then

                        iEndRange = GetEndRangeMember(LevelIndex(MyLevel), iRange)

                    End If

                    ' A run of length 1 needs no span. For example, a member repeated over columns
                    ' 5, 6 and 7 gives iEndRange 3 and a range of 5 to 7.
                    If iEndRange > 1 Then

                        rngLevel = New PivotRange(LevelIndex(MyLevel), LevelIndex(MyLevel), iRange, iRange + iEndRange - 1)
                        rngLevel.Value = GetColumnLevelCaption(LevelIndex(MyLevel), iRange)

                        rngLevel.Tag = objMember
                        MyLevel.Ranges.Add(rngLevel)

                        ' Inserting at Start + 1 pushes the rest of the run, and every later
                        ' column, to the right.
                        Me.Columns.InsertRange(rngLevel.Start + 1, iSpanedLevels)

                        If Me.SpanedLevels.Count > 0 Then
                            ' Ranges stored for this range are moved by the inserted count so they
                            ' still point at the same cells after the insert.
                            Dim iSpanlevelGroup As PivotRanges = Me.SpanedLevels(rngLevel)

                            If iSpanlevelGroup.Count > 0 Then

                                For Each rngSpanLevel As PivotRange In iSpanlevelGroup

                                    rngSpanLevel.End = rngSpanLevel.End + iSpanedLevels
                                    rngSpanLevel.Start = rngSpanLevel.Start + iSpanedLevels

                                Next

                            End If
                        End If

                        'DUPLICATE MEMBER VALUES FOR coLUMN SPAN EMPTY VALUES
                        For RealEndRange As Integer = rngLevel.Start + 1 To rngLevel.Start + iSpanedLevels

                            Me.SetColumnLevelRange(rngLevel, RealEndRange)

                            ' Parent levels above this one copy caption, value and member from the
                            ' run's first column, so the new column stays under the same parent.
                            If LevelIndex(MyLevel) > iTopLevel Then

                                For iParent As Integer = iTopLevel To LevelIndex(MyLevel) - 1

                                    Me.SetColumnLevelCaption(iParent, RealEndRange, Me.GetColumnLevelData(iParent, rngLevel.Start))
                                    Me.SetColumnLevelValue(iParent, RealEndRange, Me.GetColumnLevelValue(iParent, rngLevel.Start))
                                    Me.SetColumnLevelMember(iParent, RealEndRange, Me.GetColumnLevelMember(iParent, rngLevel.Start))

                                Next
                            End If

                            Me.SetColumnLevelCaption(LevelIndex(MyLevel), RealEndRange, rngLevel.Value)
                            Me.SetColumnLevelValue(LevelIndex(MyLevel), RealEndRange, Me.GetColumnLevelValue(LevelIndex(MyLevel), RealEndRange))

                            'SPANED LEVELS DISPLAY ALL ROWS
                            If iChildLevel > LevelIndex(MyLevel) Then

                                For iChild As Integer = LevelIndex(MyLevel) + 1 To iChildLevel

                                    Me.SetColumnLevelCaption(iChild, RealEndRange, DirectCast(objMember, PivotMember).Caption)

                                    ' Paint Column Value
                                    Me.SetColumnLevelValue(iChild, RealEndRange, Me.GetColumnLevelValue(LevelIndex(MyLevel), RealEndRange))

                                Next

                                ' A vertical span is recorded only when two or more child levels
                                ' lie below; a single child cell needs no span.
                                If iChildLevel - LevelIndex(MyLevel) > 1 Then

                                    rngLevelColumnSpan = New PivotRange(LevelIndex(MyLevel) + 1, iChildLevel,
                                                    rngLevel.Start + 1, rngLevel.Start + iSpanedLevels)
                                    rngLevelColumnSpan.Value = DirectCast(objMember, PivotMember).Caption
                                    Me.SpanedLevels.Add(rngLevelColumnSpan)
                                End If

                            End If

                        Next RealEndRange

                    End If

                ElseIf objMember.GetType() Is GetType(Member) Then

                End If
            Next
        Next

        ' Same guard as for the one-level case: without data columns no total column is added.
        If Me.Columns.Count <= Me.ColumnLevelCount Then Exit Sub

        flxColumns = DirectCast(Me.Columns, C1.Win.C1FlexGrid.ColumnCollection)
        flxColumns.Count = flxColumns.Count + 1

        Me.SetColumnLevel(Me.Columns.Count - 1)

        ' The row index is passed as the level index, so every grid row gets "Total" in the new
        ' column.
        For iRow = 0 To Me.Rows.Count - 1

            Me.SetColumnLevelCaption(iRow, Me.Columns.Count - 1, "Total")
            Me.SetColumnLevelValue(iRow, Me.Columns.Count - 1, Me.GetColumnLevelValue(0, Me.ColumnLevelCount))

        Next

        ' The range covers all rows but only the last column, so the total header spans
        ' vertically.
        rngLevelRowSpan = New PivotRange(0, Me.Rows.Count - 1, Me.Columns.Count - 1, Me.Columns.Count - 1)
        rngLevelRowSpan.Value = "Total"
        Me.SpanedLevels.Add(rngLevelRowSpan)

    End Sub

#End Region


End Class
