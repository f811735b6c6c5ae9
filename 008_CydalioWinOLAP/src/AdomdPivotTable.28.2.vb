' Adds subtotal rows to the pivot grid for a row hierarchy, in CreateSpanRows. A one-level
' hierarchy gets a single grand-total row at the bottom. A deeper hierarchy is scanned level by
' level. Each run of rows spanned by one PivotMember gets a subtotal row inserted directly after
' it. That row is filled from the run's first row, and the existing merge ranges are shifted to
' match.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1SuperTooltip
Imports System.Drawing.Drawing2D
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Common
Imports Cydalio.Win.Report
Imports Cydalio.Win.Chart
Imports Cydalio.Common
Imports System.Runtime.CompilerServices

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Procedures"

    ''' <summary>
    ''' Level IDs are used as grid column indexes. The multi-level pass edits Rows while it scans,
    ''' so each later row and later level sees the rows already inserted.
    ''' </summary>
    Private Sub CreateSpanRows(ByVal MyPivotHierarchy As PivotHierarchy)
        Dim iTempRowsStart As Integer
        Dim iColumnSumCount As Integer
        Dim iSumRowCount As Integer
        Dim iHierarchyIndex As Integer
        Dim MyPivotRange As PivotRange
        Dim myRows As RowCollection
        ' One level: append a row and style it as a sum row. The "Total" label and its colour,
        ' taken from row row_sum_style_Count, are applied only when the grid has more rows than
        ' that count.
        If MyPivotHierarchy.PivotLevels.Count = 1 Then
            myRows = Me.Rows
            myRows.Count = myRows.Count + 1
            CreateRowSumStyle(Me.Rows.Count - 1, True)
            If Me.Rows.Count > Me.row_sum_style_Count Then
                Me.SetData(Me.Rows.Count - 1, 0, "Total")
                Me.ForeColor_Row(Me.Rows.Count - 1, 0) = Me.ForeColor_Row(Me.row_sum_style_Count, 0)
            End If
        ElseIf MyPivotHierarchy.PivotLevels.Count > 1 Then
            ' The scan starts at the row index given by the pivot data. Each span gets one
            ' inserted row (iSumRowCount). Columns from the first level's ID up to the last
            ' level's ID make up the hierarchy's column block.
            iTempRowsStart = Me.PivotData.GetRowPivotRangeIndex(True)
            iSumRowCount = 1
            iHierarchyIndex = MyPivotHierarchy.PivotLevels(0).ID
            iColumnSumCount = MyPivotHierarchy.PivotLevels(MyPivotHierarchy.PivotLevels.Count - 1).ID
            For Each MyPivotLevel As PivotLevel In MyPivotHierarchy.PivotLevels
                ' The level's ranges are rebuilt from scratch on each call.
                MyPivotLevel.PivotRanges.Clear()
                ' The upper bound is only nominal. The exit below checks Rows.Count again on every
                ' pass, so the scan follows the grid as it grows and never examines the final row.
                For i As Integer = iTempRowsStart To 2147483646
                    If i + 1 >= Me.Rows.Count Then
                        Exit For
                    End If
                    Dim obj As Object = Nothing
                    obj = Me.Member_Row(i, MyPivotLevel.ID)
                    If obj Is Nothing Then
                        Continue For
                    End If
                    Dim iSpanCount As Integer = 0
                    If obj.GetType Is GetType(PivotMember) Then
                        ' In both branches a span is measured only when this level's ranges do not
                        ' already mark the cell. This keeps rows inside an already recorded span
                        ' from opening a second range.
                        If Not Me.PivotMerges.Value_IsRowField(i, MyPivotLevel.ID) Then
                            If Not MyPivotLevel.PivotRanges.Value_IsRowField(i, MyPivotLevel.ID) Then
                                iSpanCount = Me.RowSpanCount(i, MyPivotLevel.ID)
                            End If
                        ElseIf Not MyPivotLevel.PivotRanges.Value_IsRowField(i, MyPivotLevel.ID) Then
                            iSpanCount = Me.RowSpanCount(i, MyPivotLevel.ID)
                        End If

                        ' A span of one row gets no subtotal.
                        If iSpanCount > 1 Then
                            MyPivotRange = New PivotRange(i, i + iSpanCount - 1, MyPivotLevel.ID, MyPivotLevel.ID)
                            MyPivotRange.PivotMemberStartIndex = Me.PivotMemberStartIndex(i, MyPivotLevel.ID)
                            MyPivotRange.MyPivotMember = obj
                            MyPivotLevel.PivotRanges.Add(MyPivotRange)
                            ' Inserting shifts every later row down by one. Merge ranges tied to
                            ' this span are moved the same distance so they stay on their rows.
                            Me.Rows.InsertRange(MyPivotRange.RowRight + 1, iSumRowCount)
                            If Me.PivotMerges.Count > 0 Then
                                Dim MySubMyPivotRangeIn As PivotRanges
                                MySubMyPivotRangeIn = Me.PivotMerges(MyPivotRange)
                                If MySubMyPivotRangeIn.Count > 0 Then
                                    For Each MySubRange As PivotRange In MySubMyPivotRangeIn
                                        MySubRange.RowRight = MySubRange.RowRight + iSumRowCount
                                        MySubRange.RowLeft = MySubRange.RowLeft + iSumRowCount
                                    Next
                                End If
                            End If

                            For iSumRow As Integer = MyPivotRange.RowRight + 1 To MyPivotRange.RowRight + iSumRowCount
                                Me.InitSumRow(MyPivotRange, iSumRow)
                                ' Outer-level columns copy text, colour and member from the span's
                                ' first row, so the subtotal row still shows its parents.
                                If MyPivotLevel.ID > iHierarchyIndex Then
                                    For iColumn As Integer = iHierarchyIndex To MyPivotLevel.ID - 1
                                        Me.SetData(iSumRow, iColumn, Me.GetData(MyPivotRange.RowLeft, iColumn))
                                        Me.ForeColor_Row(iSumRow, iColumn) = Me.ForeColor_Row(MyPivotRange.RowLeft, iColumn)
                                        Me.Member_Row(iSumRow, iColumn) = Me.Member_Row(MyPivotRange.RowLeft, iColumn)
                                    Next
                                End If
                                ' Example: a span over rows 5–7 at level 1, with first level 0 and
                                ' last level 3, inserts row 8. Column 0 copies row 5, column 1
                                ' gets the total, and columns 2–3 get the member name.
                                Me.SetData(iSumRow, MyPivotLevel.ID, MyPivotRange.Total)
                                Me.ForeColor_Row(iSumRow, MyPivotLevel.ID) = Me.ForeColor_Row(i, MyPivotLevel.ID)
                                If iColumnSumCount > MyPivotLevel.ID Then
                                    For iColumn As Integer = MyPivotLevel.ID + 1 To iColumnSumCount
                                        Me.SetData(iSumRow, iColumn, CType(obj, PivotMember).name)
                                        Me.ForeColor_Row(iSumRow, iColumn) = Me.ForeColor_Row(i, MyPivotLevel.ID)
                                    Next
                                    ' A merge is added only when two or more columns to the right
                                    ' are filled. In the example, columns 2–3 of row 8 become one
                                    ' merge range whose PivotMemberStartIndex is the member name.
                                    If iColumnSumCount - MyPivotLevel.ID > 1 Then
                                        Dim MyPivotRangeTemp As New PivotRange(MyPivotRange.RowRight + 1, MyPivotRange.RowRight + iSumRowCount, MyPivotLevel.ID + 1, iColumnSumCount)
                                        MyPivotRangeTemp.PivotMemberStartIndex = CType(obj, PivotMember).name
                                        Me.PivotMerges.Add(MyPivotRangeTemp)
                                    End If
                                End If
                            Next
                        End If
                    ElseIf obj.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        Continue For
                    End If
                Next
            Next
        End If
    End Sub

#End Region

End Class
