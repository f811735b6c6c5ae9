' Removes the calculated percent sets for one show mode from the pivot's set lists.
' Percent-in-column modes scan RowSets from FirstRowSetIndex, and percent-in-row modes scan
' ColSets from FirstColSetIndex. Matching positions are collected first and then removed. When
' disabled ranges exist, each removal is also recorded in the fixed pivot ranges. The matching
' sets are then refreshed and the mode's entry is dropped from mvarCalculatedRowCols.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Remove % In Column/Row Set"

    Private Sub OnRemovePercentInSet(ByVal MyMode As PivotShowMode)
        Dim firstC As Integer
        Dim firstG As Integer
        Dim tmp As List(Of Integer)
        Dim tmp2 As List(Of Integer)
        Dim I As Integer
        Dim G As Integer
        Dim c As Integer
        Dim k As Integer
        ' Sets before these start indices are never examined or removed.
        firstC = Me.FirstColSetIndex
        firstG = Me.FirstRowSetIndex
        Select Case MyMode
            Case PivotShowMode.PercentInColumn, PivotShowMode.PercentInColumn2
                If Me.RowSets.Count > firstG Then
                    tmp2 = New List(Of Integer)
                    For I = firstG To Me.RowSets.Count - 1
                        If Me.RowSets(I).First IsNot Nothing Then
                            ' GetType Is compares the exact runtime type, so instances of types
                            ' derived from CalculatedRowCol are not matched.
                            If Me.RowSets(I).First.GetType Is GetType(CalculatedRowCol) Then
                                If CType(Me.RowSets(I).First, CalculatedRowCol).ShowMode = MyMode Then
                                    tmp2.Add(I)
                                End If
                            End If
                        End If
                    Next
                    ' With one match the loop runs once. If nothing matched, neither branch runs,
                    ' so no refresh happens and the calculated entry is kept.
                    If tmp2.Count = 1 Then
                        For Each G In tmp2
                            If Me.DisabledRowPivotRanges.Count > 0 Then
                                ' The index is recorded while it still refers to the set's
                                ' position before removal. The returned collection replaces the
                                ' field.
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Add(G, MyMode, True), PivotRanges)
                            End If
                            Me.RowSets.RemoveAt(G)
                        Next
                        ' The refresh runs once after every matching set is gone, and only then is
                        ' the mode's calculated entry dropped.
                        Me.RefreshRowSets()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                    ElseIf tmp2.Count >= 1 Then
                        ' Removing from the highest index down keeps the stored indices valid. For
                        ' example, with matches at 3 and 5, removing 5 first leaves 3 in place,
                        ' whereas removing 3 first would shift 5 to 4.
                        For k = tmp2.Count - 1 To 0 Step -1
                            If Me.DisabledRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = CType(mvarFixedRowPivotRanges.Add(tmp2(k), MyMode, True), PivotRanges)
                            End If
                            Me.RowSets.RemoveAt(tmp2(k))
                        Next
                        Me.RefreshRowSets()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                    End If
                End If
            Case PivotShowMode.PercentInRow, PivotShowMode.PercentInRow2
                If Me.ColSets.Count > firstC Then
                    tmp = New List(Of Integer)
                    For I = firstC To Me.ColSets.Count - 1
                        If Me.ColSets(I).First IsNot Nothing Then
                            If Me.ColSets(I).First.GetType Is GetType(CalculatedRowCol) Then
                                If CType(Me.ColSets(I).First, CalculatedRowCol).ShowMode = MyMode Then
                                    tmp.Add(I)
                                End If
                            End If
                        End If
                    Next
                    ' This mirrors the row branch, acting on ColSets and the column range
                    ' collections.
                    If tmp.Count = 1 Then
                        For Each c In tmp
                            If Me.DisabledColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Add(c, MyMode, True), PivotRanges)
                            End If
                            Me.ColSets.RemoveAt(c)
                        Next
                        Me.RefreshColSets()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                    ElseIf tmp.Count > 1 Then
                        For k = tmp.Count - 1 To 0 Step -1
                            If Me.DisabledColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = CType(mvarFixedColPivotRanges.Add(tmp(k), MyMode, True), PivotRanges)
                            End If
                            Me.ColSets.RemoveAt(tmp(k))
                        Next
                        Me.RefreshColSets()
                        mvarCalculatedRowCols = CType(mvarCalculatedRowCols.Remove(MyMode), CalculatedRowCols)
                    End If
                End If
        End Select
    End Sub

#End Region
End Class
