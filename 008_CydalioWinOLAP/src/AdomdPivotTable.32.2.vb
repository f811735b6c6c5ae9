' Inserts a block of extra columns after each column-header span in the pivot grid and fills the
' new columns with measure cells and copied header captions. Each non-shared hierarchy's levels
' are scanned row by row, and each level's PivotRanges is rebuilt from scratch. Each span is
' recorded in that level's PivotRanges, and merged header ranges are kept in step in
' FilteredFieldLeftRanges. The span comes from SpanCount for PivotMember cells and for Member
' cells without a range, or from an existing FilteredFieldLeftRanges entry for other Member cells.
' Columns are inserted in place while scanning, so every later column index and stored range
' shifts right as the loop runs.
#Region " Imports "

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Common.File
Imports Cydalio.Win.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.EnterpriseFramework
Imports Cydalio.OlapServer.Common.Denali
Imports Cydalio.OlapServer.OlapManagerLib


Imports Cydalio.OlapServer

Imports Microsoft.AnalysisServices.AdomdClient
#End Region

#Region " AdomdPivotTable "

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Creating Spanning Columns "

    ''' <summary>
    ''' myMeasureCount is the number of measure columns added after each qualifying span, and it is
    ''' also the minimum span width. A span must be strictly wider than myMeasureCount to get
    ''' columns, so with two measures a span of two columns is left alone.
    ''' </summary>
    Private Sub CreateSpanColumns2(ByVal MyPivotHierarchies As PivotHierarchies, ByVal myMeasureCount As Integer)
        Dim i, j, k As Integer

        Dim MyObj As Object

        Dim Range, NewRange, MyRange As PivotRange
        Dim NewRanges As PivotRanges

        Dim myFirstCol As Integer
        Dim myRowCount As Integer
        Dim myOverallCount As Integer
        Dim myColNo As Integer

        ' Rows 0 to myRowCount-1 are treated as column-header rows. Measure captions go in row
        ' myRowCount-1, and member captions fill the rows below the current level down to that
        ' limit.
        myRowCount = Me.Facts.LastColRangeCount(True)
        myFirstCol = Me.Facts.FirstColRangeCount(True)
        myOverallCount = 0
        ' myColNo never changes, so every span receives the same number of inserted columns.
        myColNo = myMeasureCount

        Dim myLevelRowNo, myLevelColNo As Integer

        For Each MyPivotHierarchy As PivotHierarchy In MyPivotHierarchies
            ' Shared dimensions are skipped entirely, and their header rows get no inserted
            ' columns.
            If MyPivotHierarchy.Dimension.IsShared Then
                Continue For
            End If

            ' The first and last level indexes of the hierarchy bound its header rows. Rows above
            ' myLevelRowNo belong to outer hierarchies and are copied unchanged into new columns.
            ' Rows below the current level and within myLevelColNo are filled with the member
            ' caption.
            myLevelRowNo = MyPivotHierarchy.PivotLevels(0).Index
            myLevelColNo = MyPivotHierarchy.PivotLevels(MyPivotHierarchy.PivotLevels.Count - 1).Index

            For Each MyPivotLevel As PivotLevel In MyPivotHierarchy.PivotLevels
                MyPivotLevel.PivotRanges.Clear()

                ' The upper bound is effectively unlimited because the real limit is tested inside
                ' the loop against Cols.Count. Cols.Count grows with each InsertRange, so columns
                ' added earlier in this pass are scanned too. The last grid column is never
                ' visited.
                For i = myFirstCol To Integer.MaxValue - 1
                    If i + 1 >= Me.Cols.Count Then
                        Exit For
                    End If

                    MyObj = Nothing

                    ' The user data in the level's header row decides what happens: Nothing skips
                    ' the column, a PivotMember or a Member may start a span, and any other type
                    ' is ignored.
                    MyObj = Me.GetUserData(MyPivotLevel.Index, i)

                    If MyObj Is Nothing Then
                        Continue For
                    End If

                    ' The count is reset for each column, so a column whose span is hidden keeps 0
                    ' and fails the width test below.
                    myOverallCount = 0

                    If MyObj.GetType() Is GetType(PivotMember) Then
                        ' If the cell is not inside a filtered merged range, the span is measured
                        ' only when this level has not already hidden the column. If it is inside
                        ' one, the span is measured unless the column is the first of a span
                        ' already recorded for this level.
                        If Not Me.FilteredFieldLeftRanges.IsHiddenColumn(MyPivotLevel.Index, i) Then
                            If Not MyPivotLevel.PivotRanges.IsHiddenColumn(MyPivotLevel.Index, i) Then
                                myOverallCount = Me.SpanCount(MyPivotLevel.Index, i)
                            End If
                        Else
                            If Not MyPivotLevel.PivotRanges.IsFirstSpanCol(MyPivotLevel.Index, i) Then
                                myOverallCount = Me.SpanCount(MyPivotLevel.Index, i)
                            End If
                        End If

                        ' Example: a span starting at i = 5 with SpanCount 3 and myColNo 2 passes,
                        ' because 3 > 1 and 3 > 2. It becomes Range 5..7, and two columns are
                        ' inserted at 8 and 9.
                        If myOverallCount > 1 AndAlso myOverallCount > myColNo Then
                            Range = New PivotRange(MyPivotLevel.Index, MyPivotLevel.Index, i, i + myOverallCount - 1)

                            Range.GroupCaption = Me.SpanCaption(MyPivotLevel.Index, i)
                            ' TotalCaption keeps the member object itself rather than its caption
                            ' text.
                            Range.TotalCaption = MyObj
                            MyPivotLevel.PivotRanges.Add(Range)

                            ' Columns are inserted directly after the span, which pushes all later
                            ' columns right by myColNo. That is why the ranges below must be
                            ' shifted.
                            Me.Cols.InsertRange(Range.ColTo + 1, myColNo)

                            ' Merged ranges that lie inside the span are moved right by myColNo,
                            ' so they keep pointing at the same cells after the insertion.
                            If Me.FilteredFieldLeftRanges.Count > 0 Then
                                NewRanges = CType(Me.FilteredFieldLeftRanges.GetRangesWithin(Range), PivotRanges)

                                If NewRanges.Count > 0 Then
                                    For Each NewRange In NewRanges
                                        NewRange.ColFrom = NewRange.ColFrom + myColNo
                                        NewRange.ColTo = NewRange.ColTo + myColNo
                                    Next
                                End If
                            End If

                            ' myMeasureIndex steps through Facts.Measures in order, so new column
                            ' Range.ColTo+1+n gets measure n.
                            Dim myMeasureIndex As Integer = -1
                            For k = Range.ColTo + 1 To Range.ColTo + myColNo
                                ' Per-measure columns are used only when there are several columns
                                ' and the measure collection size matches myMeasureCount.
                                ' Otherwise each new column shows the first measure's caption, and
                                ' CreateMeasureCells is called without a measure.
                                If Not myColNo > 1 OrElse Me.Facts.Measures.Count <> myMeasureCount Then
                                    Me.SetData(myRowCount - 1, k, Me.Facts.Measures(0).Caption)

                                    Me.CreateMeasureCells(Range, k)
                                Else
                                    myMeasureIndex = myMeasureIndex + 1
                                    Dim myMeasureObj As PivotMeasure
                                    myMeasureObj = Me.Facts.Measures(myMeasureIndex)

                                    If myMeasureObj IsNot Nothing Then
                                        Me.SetData(myRowCount - 1, k, myMeasureObj.Caption)

                                        Me.CreateMeasureCells(Range, k, myMeasureObj)
                                    End If
                                End If

                                ' Header rows of outer hierarchies are copied from the span's last
                                ' column (data, style and user data). Any merged range covering
                                ' that cell is widened by one for each new column, so after
                                ' myColNo passes it has grown by myColNo.
                                If myLevelRowNo > 0 Then
                                    For j = 0 To myLevelRowNo - 1
                                        Me.SetData(j, k, Me.GetData(j, Range.ColTo))
                                        Me.SetCellStyle(j, k, Me.GetCellStyle(j, Range.ColTo))
                                        Me.SetUserData(j, k, Me.GetUserData(j, Range.ColTo))

                                        MyRange = CType(Me.FilteredFieldLeftRanges.GetRange(j, Range.ColTo), PivotRange)

                                        If Not MyRange Is Nothing Then
                                            MyRange.ColTo = MyRange.ColTo + 1
                                        End If
                                    Next
                                End If

                                ' Rows between the hierarchy's first level and the current level
                                ' are copied the same way. The merged ranges at these rows are not
                                ' widened here.
                                If MyPivotLevel.Index > myLevelRowNo Then
                                    For j = myLevelRowNo To MyPivotLevel.Index - 1
                                        Me.SetData(j, k, Me.GetData(j, Range.ColTo))
                                        Me.SetCellStyle(j, k, Me.GetCellStyle(j, Range.ColTo))
                                        Me.SetUserData(j, k, Me.GetUserData(j, Range.ColTo))
                                    Next
                                End If

                                ' The current level's row in each new column repeats the span's
                                ' caption, styled like the cell at the start of the span.
                                Me.SetData(MyPivotLevel.Index, k, Range.GroupCaption)
                                Me.SetCellStyle(MyPivotLevel.Index, k, Me.GetCellStyle(MyPivotLevel.Index, i))

                                ' Only when deeper levels of this hierarchy lie within the header
                                ' rows are rows Index+1 to myRowCount-2 filled with the member
                                ' caption. Row myRowCount-1 keeps the measure caption set above.
                                If myLevelColNo > MyPivotLevel.Index AndAlso myLevelColNo <= myRowCount - 1 Then
                                    If myMeasureCount > 1 Then
                                        For myCount As Integer = MyPivotLevel.Index + 1 To myRowCount - 2
                                            Me.SetData(myCount, k, CType(MyObj, PivotMember).Caption)
                                            Me.SetCellStyle(myCount, k, Me.GetCellStyle(MyPivotLevel.Index, i))
                                        Next

                                        ' The vertical block over the filled rows is built on
                                        ' every pass, but it is added to FilteredFieldLeftRanges
                                        ' only once, on the last new column, and only if it spans
                                        ' more than one row.
                                        NewRange = New PivotRange(MyPivotLevel.Index + 1, myRowCount - 2, Range.ColTo + 1, Range.ColTo + myColNo)
                                        NewRange.GroupCaption = CType(MyObj, PivotMember).Caption

                                        If NewRange.RowCount > 1 AndAlso k = Range.ColTo + myColNo Then
                                            Me.FilteredFieldLeftRanges.Add(NewRange)
                                        End If
                                    Else
                                        For myCount As Integer = MyPivotLevel.Index + 1 To myRowCount - 2
                                            Me.SetData(myCount, k, CType(MyObj, PivotMember).Caption)
                                            Me.SetCellStyle(myCount, k, Me.GetCellStyle(MyPivotLevel.Index, i))
                                        Next

                                        NewRange = New PivotRange(MyPivotLevel.Index + 1, myRowCount - 2, Range.ColTo + 1, Range.ColTo + myColNo)
                                        NewRange.GroupCaption = CType(MyObj, PivotMember).Caption

                                        If NewRange.RowCount > 1 AndAlso k = Range.ColTo + myColNo Then
                                            Me.FilteredFieldLeftRanges.Add(NewRange)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    ElseIf MyObj.GetType() Is GetType(Member) Then

                        ' For a Member cell, an existing merged range at this cell defines the
                        ' span, so SpanCount is not used here.
                        Range = CType(Me.FilteredFieldLeftRanges.GetRange(MyPivotLevel.Index, i), PivotRange)

                        If Not Range Is Nothing Then
                            ' The same width rule applies. It uses the range's column count, and a
                            ' column this level has already hidden is skipped.
                            If Range.ColCount > 1 AndAlso Range.ColCount > myColNo Then
                                If Not MyPivotLevel.PivotRanges.IsHiddenColumn(MyPivotLevel.Index, i) Then
                                    ' A copy of the merged range is stored in the level's
                                    ' PivotRanges with its original bounds, before the original is
                                    ' widened below.
                                    NewRange = New PivotRange(Range.RowFrom, Range.RowTo, Range.ColFrom, Range.ColTo)
                                    NewRange.GroupCaption = Me.SpanCaption(MyPivotLevel.Index, i)
                                    NewRange.TotalCaption = MyObj
                                    MyPivotLevel.PivotRanges.Add(NewRange)

                                    ' The new columns go after the copy's last column. Ranges
                                    ' within the copy are shifted right by myColNo.
                                    Me.Cols.InsertRange(NewRange.ColTo + 1, myColNo)

                                    NewRanges = CType(Me.FilteredFieldLeftRanges.GetRangesWithin(NewRange), PivotRanges)

                                    If NewRanges.Count > 0 Then
                                        For Each MyNewRange As PivotRange In NewRanges
                                            MyNewRange.ColFrom = MyNewRange.ColFrom + myColNo
                                            MyNewRange.ColTo = MyNewRange.ColTo + myColNo
                                        Next
                                    End If

                                    ' The original merged range is widened over the inserted
                                    ' columns, so its caption spans the span plus the new columns.
                                    Range.ColTo = Range.ColTo + myColNo

                                    Dim myMeasureIndex As Integer = -1
                                    ' Measure cells are created as in the PivotMember case, but no
                                    ' measure caption is written to the last header row in this
                                    ' branch.
                                    For k = NewRange.ColTo + 1 To NewRange.ColTo + myColNo
                                        If Not myColNo > 1 OrElse Me.Facts.Measures.Count <> myMeasureCount Then
                                            Me.CreateMeasureCells(NewRange, k)
                                        Else
                                            myMeasureIndex = myMeasureIndex + 1
                                            Dim myMeasureObj As PivotMeasure
                                            myMeasureObj = Me.Facts.Measures(myMeasureIndex)

                                            If myMeasureObj IsNot Nothing Then
                                                Me.CreateMeasureCells(NewRange, k, myMeasureObj)
                                            End If
                                        End If

                                        If myLevelRowNo > 0 Then
                                            For j = 0 To myLevelRowNo - 1
                                                Me.SetData(j, k, Me.GetData(j, NewRange.ColTo))
                                                Me.SetCellStyle(j, k, Me.GetCellStyle(j, NewRange.ColTo))
                                                Me.SetUserData(j, k, Me.GetUserData(j, NewRange.ColTo))

                                                MyRange = CType(Me.FilteredFieldLeftRanges.GetRange(j, NewRange.ColTo), PivotRange)

                                                If Not MyRange Is Nothing Then
                                                    MyRange.ColTo = MyRange.ColTo + 1
                                                End If
                                            Next
                                        End If

                                        ' Intermediate rows are copied only when the merged range
                                        ' starts below the hierarchy's first level. The rows
                                        ' copied still run up to the current level's index.
                                        If Range.RowFrom > myLevelRowNo Then
                                            For j = myLevelRowNo To MyPivotLevel.Index - 1
                                                Me.SetData(j, k, Me.GetData(j, NewRange.ColTo))
                                                Me.SetCellStyle(j, k, Me.GetCellStyle(j, NewRange.ColTo))
                                                Me.SetUserData(j, k, Me.GetUserData(j, NewRange.ColTo))
                                            Next
                                        End If

                                        ' Below the merged range, rows RowTo+1 through the last
                                        ' header row (myRowCount-1 inclusive) get the member
                                        ' caption, provided the hierarchy's last level is not
                                        ' above the range's bottom row.
                                        If myLevelColNo >= Range.RowTo AndAlso Range.RowTo < myRowCount - 1 Then
                                            For myCount As Integer = Range.RowTo + 1 To myRowCount - 1
                                                Me.SetData(myCount, k, CType(MyObj, Member).Caption)
                                                Me.SetCellStyle(myCount, k, Me.GetCellStyle(MyPivotLevel.Index, i))
                                            Next

                                            MyRange = New PivotRange(Range.RowTo + 1, myRowCount - 1, NewRange.ColTo + 1, NewRange.ColTo + myColNo)
                                            MyRange.GroupCaption = CType(MyObj, Member).Caption
                                            ' As above, the new vertical block is registered once,
                                            ' on the final inserted column, and only if it covers
                                            ' more than one row.
                                            If MyRange.RowCount > 1 AndAlso k = NewRange.ColTo + myColNo Then
                                                Me.FilteredFieldLeftRanges.Add(MyRange)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        ElseIf Not MyPivotLevel.PivotRanges.IsFirstSpanCol(MyPivotLevel.Index, i) Then
                            ' A Member cell without a merged range falls back to SpanCount unless
                            ' its column begins a span already recorded for this level.
                            myOverallCount = Me.SpanCount(MyPivotLevel.Index, i)

                            ' This branch also requires the level not to be the last header row,
                            ' so a span in that row never gets columns inserted.
                            If myOverallCount > 1 AndAlso myOverallCount > myColNo AndAlso MyPivotLevel.Index < myRowCount - 1 Then

                                Range = New PivotRange(MyPivotLevel.Index, MyPivotLevel.Index, i, i + myOverallCount - 1)
                                Range.GroupCaption = Me.SpanCaption(MyPivotLevel.Index, i)
                                Range.TotalCaption = MyObj
                                MyPivotLevel.PivotRanges.Add(Range)

                                ' Insertion, range shifting and measure-cell creation follow the
                                ' PivotMember case. Unlike that case, row myRowCount-1 later
                                ' receives the member caption instead of a measure caption.
                                Me.Cols.InsertRange(Range.ColTo + 1, myColNo)

                                If Me.FilteredFieldLeftRanges.Count > 0 Then
                                    NewRanges = CType(Me.FilteredFieldLeftRanges.GetRangesWithin(Range), PivotRanges)

                                    If NewRanges.Count > 0 Then
                                        For Each MyNewRange As PivotRange In NewRanges
                                            MyNewRange.ColFrom = MyNewRange.ColFrom + myColNo
                                            MyNewRange.ColTo = MyNewRange.ColTo + myColNo
                                        Next
                                    End If
                                End If

                                Dim myMeasureIndex As Integer = -1
                                For k = Range.ColTo + 1 To Range.ColTo + myColNo
                                    If Not myColNo > 1 OrElse Me.Facts.Measures.Count <> myMeasureCount Then
                                        Me.CreateMeasureCells(Range, k)
                                    Else
                                        myMeasureIndex = myMeasureIndex + 1
                                        Dim myMeasureObj As PivotMeasure
                                        myMeasureObj = Me.Facts.Measures(myMeasureIndex)

                                        If myMeasureObj IsNot Nothing Then
                                            Me.CreateMeasureCells(Range, k, myMeasureObj)
                                        End If
                                    End If

                                    If myLevelRowNo > 0 Then
                                        For j = 0 To myLevelRowNo - 1
                                            Me.SetData(j, k, Me.GetData(j, Range.ColTo))
                                            Me.SetCellStyle(j, k, Me.GetCellStyle(j, Range.ColTo))
                                            Me.SetUserData(j, k, Me.GetUserData(j, Range.ColTo))

                                            MyRange = CType(Me.FilteredFieldLeftRanges.GetRange(j, Range.ColTo), PivotRange)

                                            If Not MyRange Is Nothing Then
                                                MyRange.ColTo = MyRange.ColTo + 1
                                            End If
                                        Next
                                    End If

                                    If MyPivotLevel.Index > myLevelRowNo Then
                                        For j = myLevelRowNo To MyPivotLevel.Index - 1
                                            Me.SetData(j, k, Me.GetData(j, Range.ColTo))
                                            Me.SetCellStyle(j, k, Me.GetCellStyle(j, Range.ColTo))
                                            Me.SetUserData(j, k, Me.GetUserData(j, Range.ColTo))
                                        Next
                                    End If

                                    Me.SetData(MyPivotLevel.Index, k, Range.GroupCaption)
                                    Me.SetCellStyle(MyPivotLevel.Index, k, Me.GetCellStyle(MyPivotLevel.Index, i))

                                    ' The caption fill here also reaches row myRowCount-1. It
                                    ' applies when the hierarchy's last level is at or below the
                                    ' current level and is not the last header row.
                                    If myLevelColNo >= MyPivotLevel.Index AndAlso myLevelColNo < myRowCount - 1 Then
                                        For myCount As Integer = MyPivotLevel.Index + 1 To myRowCount - 1
                                            Me.SetData(myCount, k, CType(MyObj, Member).Caption)
                                            Me.SetCellStyle(myCount, k, Me.GetCellStyle(MyPivotLevel.Index, i))
                                        Next

                                        NewRange = New PivotRange(MyPivotLevel.Index + 1, myRowCount - 1, Range.ColTo + 1, Range.ColTo + myColNo)
                                        NewRange.GroupCaption = CType(MyObj, Member).Caption
                                        ' The new block is added only after the last inserted
                                        ' column has been filled, and only when it covers more
                                        ' than one row.
                                        If NewRange.RowCount > 1 AndAlso k = Range.ColTo + myColNo Then
                                            Me.FilteredFieldLeftRanges.Add(NewRange)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            Next
        Next
    End Sub

#End Region

End Class

#End Region
