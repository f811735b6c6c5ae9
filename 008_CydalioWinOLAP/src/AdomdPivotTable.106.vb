' Removes the calculated rank rows or columns that belong to one show mode from the pivot grid.
' Row modes and column modes take mirror-image branches. Each branch scans past the fixed header
' fields and collects the indexes whose UserData is a CalculatedRowCol with that mode. It then
' drops each index from the fixed pivot ranges and from the grid, refreshes, and removes the mode
' from mvarCalculatedRowCols.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Rank Interface"
    ''' <summary>
    ''' If no matching row or column is found, the grid and mvarCalculatedRowCols are left
    ''' unchanged.
    ''' </summary>
    Private Sub OnRemoveRank(ByVal MyMode As PivotShowMode)
        Dim FixedRows As Integer
        Dim FixedCols As Integer
        Dim ColParts As List(Of Integer)
        Dim ColIndex As Integer
        Dim ColPart As Integer
        Dim ColPos As Integer
        Dim RowParts As List(Of Integer)
        Dim RowIndex As Integer
        Dim RowPart As Integer
        Dim RowPos As Integer

        FixedCols = Me.FixedColFieldCount
        FixedRows = Me.FixedRowFieldCount

        Select Case MyMode
            Case PivotShowMode.TopRowRank, PivotShowMode.BottomRowRank
                ' Rows below FixedRows hold the fixed row fields, so the scan starts at FixedRows.
                ' Only rows beyond them can be calculated rank rows.
                If Me.Rows.Count > FixedRows Then
                    RowParts = New List(Of Integer)

                    ' Collect the calculated rank rows of this mode
                    For RowIndex = FixedRows To Me.Rows.Count - 1
                        ' The GetType Is test needs the exact CalculatedRowCol type, so UserData
                        ' of a derived type is skipped.
                        If Me.Rows(RowIndex).UserData IsNot Nothing AndAlso Me.Rows(RowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Rows(RowIndex).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                RowParts.Add(RowIndex)
                            End If
                        End If
                    Next

                    If RowParts.Count = 1 Then
                        For Each RowPart In RowParts
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                ' The range list is rebuilt only when it has entries. The result
                                ' is assigned back to the field before the row itself is deleted.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(RowPart, MyMode, True)
                            End If
                            Me.Rows.Remove(RowPart)
                        Next
                        ' The rows are refreshed before the mode's calculated entry is dropped, in
                        ' both the single and the multiple branch.
                        Me.RefreshRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                    ElseIf RowParts.Count >= 1 Then
                        ' Remove from the bottom up so the indexes stay valid
                        For RowPos = RowParts.Count - 1 To 0 Step -1
                            If Me.FixedRowPivotRanges.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(RowParts(RowPos), MyMode, True)
                            End If
                            Me.Rows.Remove(RowParts(RowPos))
                        Next
                        Me.RefreshRows()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                    End If
                End If

            Case PivotShowMode.TopColRank, PivotShowMode.BottomColRank
                ' The column branch follows the row branch, using FixedCols, FixedColPivotRanges
                ' and RefreshCols. Both branches remove the mode from the same
                ' mvarCalculatedRowCols collection.
                If Me.Cols.Count > FixedCols Then
                    ColParts = New List(Of Integer)

                    ' Collect the calculated rank columns of this mode
                    For ColIndex = FixedCols To Me.Cols.Count - 1
                        If Me.Cols(ColIndex).UserData IsNot Nothing AndAlso Me.Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            If CType(Me.Cols(ColIndex).UserData, CalculatedRowCol).ShowMode = MyMode Then
                                ColParts.Add(ColIndex)
                            End If
                        End If
                    Next

                    If ColParts.Count = 1 Then
                        For Each ColPart In ColParts
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(ColPart, MyMode, True)
                            End If
                            Me.Cols.Remove(ColPart)
                        Next
                        Me.RefreshCols()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                    ElseIf ColParts.Count > 1 Then
                        ' Remove from the right so the indexes stay valid
                        For ColPos = ColParts.Count - 1 To 0 Step -1
                            If Me.FixedColPivotRanges.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(ColParts(ColPos), MyMode, True)
                            End If
                            Me.Cols.Remove(ColParts(ColPos))
                        Next
                        Me.RefreshCols()
                        mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                    End If
                End If

        End Select

    End Sub
#End Region

End Class
