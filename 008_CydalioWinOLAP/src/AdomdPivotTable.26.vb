' Gives a pivot grid one extra row per multi-row member block, within the row-header columns of a
' hierarchy. With one level, it only appends a styled total row. With more levels, it walks each
' level's column top to bottom. Wherever a member's cell spans several rows, it records the span
' in that level's SpanRowRanges, inserts a row after the block's first row, shifts the shared
' SpanRanges that lie below, and fills the new row from the block's cells so that it reads as a
' subtotal line.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Cell Formatting "

    Private Sub CreateSpanRows(ByVal MyPivotHierarchy As PivotHierarchy)

        ' Span multiple rows for Items
        Dim firstRow, lastLevel, insertRows, firstLevel As Integer
        Dim pr As PivotRange
        Dim r As C1.Win.C1FlexGrid.RowCollection
        Dim rr As PivotRange
        Dim MySpan As Integer
        Dim l, j As Integer

        ' A single-level hierarchy has no member blocks to split, so it gets one appended row
        ' styled as a sum row instead.
        If MyPivotHierarchy.Items.Count = 1 Then

            r = Me.Rows
            r.Count = r.Count + 1

            CreateRowSumStyle(Me.Rows.Count - 1, True)

            ' "Total" is written only when the new last row lies past FirstDataRow, and it borrows
            ' column 0's style from the first data row.
            If Me.Rows.Count > Me.FirstDataRow Then
                Me.SetData(Me.Rows.Count - 1, 0, "Total")
                Me.SetCellStyle(Me.Rows.Count - 1, 0, Me.GetCellStyle(Me.FirstDataRow, 0))
            End If

        ElseIf MyPivotHierarchy.Items.Count > 1 Then

            ' Scanning starts below the column-axis header rows, so header cells are never treated
            ' as members.
            firstRow = Me.ColumnAxis.GetHeaderRowCount(True)
            MySpan = 0
            insertRows = 1
            firstLevel = MyPivotHierarchy.Items(0).Level
            ' The levels of the first and last items bound the row-header columns that inserted
            ' rows copy from or fill.
            lastLevel = MyPivotHierarchy.Items(MyPivotHierarchy.Items.Count - 1).Level

            For Each MyPivotLevel As PivotLevel In MyPivotHierarchy.Items

                ' Each level's recorded spans are rebuilt from scratch on every call.
                MyPivotLevel.SpanRowRanges.Clear()

                For n As Integer = firstRow To Integer.MaxValue - 1

                    ' Rows.Count is re-read on each pass because insertions grow it, and the last
                    ' row is never examined.
                    If n + 1 >= Me.Rows.Count Then
                        Exit For
                    End If

                    Dim oRow As Object = Nothing

                    oRow = Me.GetUserData(n, MyPivotLevel.Level)

                    If oRow IsNot Nothing Then

                        MySpan = 0

                        ' The exact type test means only plain PivotMember cells start a span, not
                        ' derived types.
                        If oRow.GetType() Is GetType(PivotMember) Then

                            If Not Me.SpanRanges.Contains(n, MyPivotLevel.Level) Then
                                If Not MyPivotLevel.SpanRowRanges.Contains(n, MyPivotLevel.Level) Then MySpan = Me.GetSpanRowCount(n, MyPivotLevel.Level)
                            Else
                                If Not MyPivotLevel.SpanRowRanges.Contains(n, MyPivotLevel.Level) Then MySpan = Me.GetSpanRowCount(n, MyPivotLevel.Level)
                            End If

                            ' A member occupying a single row is left alone.
                            If MySpan <= 1 Then
                                Continue For
                            End If

                            ' With n = 5 and a span of 3, the range covers rows 5 to 7 in the
                            ' level's own column.
                            pr = New PivotRange(n, n + MySpan - 1, MyPivotLevel.Level, MyPivotLevel.Level)
                            pr.Text = Me.GetDataDisplay(n, MyPivotLevel.Level)
                            pr.Tag = oRow

                            MyPivotLevel.SpanRowRanges.Add(pr)

                            ' The new row goes directly after the block's first row, so it sits
                            ' inside the block rather than after it.
                            Me.Rows.InsertRange(pr.StartRow + 1, insertRows)

                            If Me.SpanRanges.Count > 0 Then

                                ' Every shared range below the new one moves down by the inserted
                                ' count so that it stays aligned with its cells.
                                Dim nextRanges As PivotRanges = Me.SpanRanges.GetRangesBelow(pr)

                                If nextRanges.Count > 0 Then
                                    For Each rr In nextRanges
                                        rr.EndRow = rr.EndRow + insertRows
                                        rr.StartRow = rr.StartRow + insertRows
                                    Next
                                End If
                            End If

                            ' Continuing the example, the range now covers rows 5 to 8 to include
                            ' the inserted row.
                            pr.EndRow = pr.EndRow + insertRows

                            For l = pr.StartRow + 1 To pr.StartRow + insertRows

                                Me.SetCellFormatSpanRow(pr, l)

                                ' Columns of outer levels are copied from the block's first row,
                                ' with their data, style and user data, so the new row keeps its
                                ' parent context.
                                If MyPivotLevel.Level > firstLevel Then
                                    ' Membria eilutes tarpine eilute
                                    For j = firstLevel To MyPivotLevel.Level - 1
                                        Me.SetData(l, j, Me.GetData(pr.StartRow, j))
                                        Me.SetCellStyle(l, j, Me.GetCellStyle(pr.StartRow, j))
                                        Me.SetUserData(l, j, Me.GetUserData(pr.StartRow, j))
                                    Next
                                End If

                                Me.SetData(l, MyPivotLevel.Level, pr.Text)
                                Me.SetCellStyle(l, MyPivotLevel.Level, Me.GetCellStyle(n, MyPivotLevel.Level))

                                ' Columns of deeper levels repeat the member caption in the style
                                ' of the level's cell.
                                If lastLevel > MyPivotLevel.Level Then

                                    For j = MyPivotLevel.Level + 1 To lastLevel
                                        Me.SetData(l, j, CType(oRow, PivotMember).Caption)
                                        Me.SetCellStyle(l, j, Me.GetCellStyle(n, MyPivotLevel.Level))
                                    Next

                                    ' When two or more deeper columns hold that caption, they are
                                    ' added as one merged span in SpanRanges.
                                    If lastLevel - MyPivotLevel.Level > 1 Then
                                        Dim tmpPivotRange As PivotRange
                                        tmpPivotRange = New PivotRange(pr.StartRow + 1, pr.StartRow + insertRows, MyPivotLevel.Level + 1, lastLevel)
                                        tmpPivotRange.Text = CType(oRow, PivotMember).Caption
                                        Me.SpanRanges.Add(tmpPivotRange)
                                    End If
                                End If
                            Next

                        End If
                    End If
                Next
            Next

        End If

    End Sub

#End Region

End Class
