' Removes the calculated rows or columns that belong to one maximum or minimum show mode from the
' pivot grid. A row or column counts as calculated when its UserData is a CalculatedRowCol whose
' PivotShow equals the requested mode, and the scan starts at the row or column bound index. The
' matching indices are gathered first. Each one is then removed from the fixed pivot ranges before
' the grid row or column itself goes. After removal, the hierarchy is replicated onto the
' remaining calculated rows or columns and the mode is dropped from the calculated row/column
' collection.
#Region "Imports Statements "
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Microsoft.AnalysisServices
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports Cydalio.Olap
Imports System.Data.OleDb
Imports C1.Win.C1Chart
#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable
#Region " Interface Implementation "

    'removes the calculated rows or columns of the given show mode

    Private Sub OnRemoveMax(ByVal MyMode As PivotShowMode)
        Dim STRow, STCol As Integer
        Dim WL As List(Of Integer)
        Dim IC, CCol, O As Integer
        Dim HL As List(Of Integer)
        Dim C, JL, KL As Integer

        ' Scanning starts at the bound indices, so rows and columns before them are never examined
        ' or removed.
        STCol = Me.ColBoundIndex
        STRow = Me.RowBoundIndex

        Select Case MyMode
            Case PivotShowMode.RowMax, PivotShowMode.RowMin
                ' With no rows past the bound index the method exits at once, and the mode stays
                ' in the calculated collection.
                If Me.pivotGrid.Rows.Count <= STRow Then Exit Sub

                HL = New List(Of Integer)

                ' Indices are collected before any removal, because removing a row inside this
                ' loop would shift the indices of the rows after it.
                For C = STRow To Me.pivotGrid.Rows.Count - 1
                    If Me.pivotGrid.Rows(C).UserData Is Nothing Then Continue For
                    If Me.pivotGrid.Rows(C).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                    If CType(Me.pivotGrid.Rows(C).UserData, CalculatedRowCol).PivotShow <> MyMode Then Continue For
                    HL.Add(C)
                Next C

                ' If nothing matched, neither branch runs and the mode is not removed from the
                ' calculated collection.
                If HL.Count = 1 Then
                    For Each JL In HL
                        If Me.fixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(JL, MyMode, True)
                        End If
                        Me.pivotGrid.Rows.Remove(JL)
                    Next JL

                    Me.ReplicateHierarchyOnCalculatedRows()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                ElseIf HL.Count >= 1 Then
                    ' This branch is reached only for two or more matches. Removal runs from the
                    ' highest index down so lower indices stay valid: with matches at rows 5 and
                    ' 9, removing 9 first leaves row 5 in place.
                    For KL = HL.Count - 1 To 0 Step -1
                        ' Fixed ranges are adjusted only when any exist, and the collection
                        ' returned by Remove replaces the field.
                        If Me.fixedRowPivotRanges.Count > 0 Then
                            mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.Remove(HL(KL), MyMode, True)
                        End If
                        Me.pivotGrid.Rows.Remove(HL(KL))
                    Next KL

                    ' Runs once, after all removals, so the hierarchy matches the final row
                    ' layout.
                    Me.ReplicateHierarchyOnCalculatedRows()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                End If

            Case PivotShowMode.ColMax, PivotShowMode.ColMin
                ' Columns follow the same collect-then-remove steps as rows, using the column
                ' bound index and the fixed column ranges.
                If Me.pivotGrid.Cols.Count <= STCol Then Exit Sub

                WL = New List(Of Integer)

                For IC = STCol To Me.pivotGrid.Cols.Count - 1
                    If Me.pivotGrid.Cols(IC).UserData Is Nothing Then Continue For
                    If Me.pivotGrid.Cols(IC).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
                    If CType(Me.pivotGrid.Cols(IC).UserData, CalculatedRowCol).PivotShow <> MyMode Then Continue For
                    WL.Add(IC)
                Next IC

                If WL.Count = 1 Then
                    For Each CCol In WL
                        If Me.fixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(CCol, MyMode, True)
                        End If
                        Me.pivotGrid.Cols.Remove(CCol)
                    Next CCol

                    Me.ReplicateHierarchyOnCalculatedRowsCol()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                ElseIf WL.Count > 1 Then
                    ' Removes columns from the highest index down for the same reason as rows:
                    ' each earlier index stays valid.
                    For O = WL.Count - 1 To 0 Step -1
                        If Me.fixedColPivotRanges.Count > 0 Then
                            mvarFixedColPivotRanges = mvarFixedColPivotRanges.Remove(WL(O), MyMode, True)
                        End If
                        Me.pivotGrid.Cols.Remove(WL(O))
                    Next O

                    Me.ReplicateHierarchyOnCalculatedRowsCol()
                    mvarCalculatedRowCols = mvarCalculatedRowCols.Remove(MyMode)
                End If
        End Select

    End Sub

#End Region

End Class
