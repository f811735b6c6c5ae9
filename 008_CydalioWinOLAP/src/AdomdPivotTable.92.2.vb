' Adds occurrence counts to the pivot grid as extra rows or columns, where a count is the number
' of non-empty data cells in one row or column. The branch taken depends on MeasuresOrientation
' and on the requested PivotShowMode. Modes ending in "Occurence" insert the new lines at the
' start of the data area with the start styles, and the plain Vertical/Horizontal modes append
' them at the end with the end styles. Each added line is tagged with a CalculatedRowCol in its
' UserData and registered in CalculatedRowCols, and its header cells are merged through a
' PivotRange when the header spans several lines. Every counting loop skips rows and columns whose
' UserData is set, so tagging a line before it is filled keeps it out of its own totals.
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Writes its result straight into the grid and returns nothing. It changes Rows or Cols,
    ''' RowRanges or ColRanges, and CalculatedRowCols. Within each branch the work always runs in
    ''' the same order: create the line, write its header, merge the header, tag it, then fill in
    ''' the counts.
    ''' </summary>
    Private Sub OnShowOccurences(ByVal MyMode As PivotShowMode)
        ' MyRowStart and MyColStart are read once and never re-read. After a row or column is
        ' inserted at that position, they point at the new calculated line, which the counting
        ' loops then skip because its UserData is set.
        Dim MyColStart As Integer, MyRowStart As Integer, MyMeasCount As Integer
        Dim MyMeasure As PivotMeasure, MyMeasure2 As PivotMeasure
        Dim myValue As Object
        Dim MyCount As Integer

        MyMeasCount = Me.MeasuresCount
        ' A table with no measures is left unchanged, and no occurrence lines are created.
        If MyMeasCount <= 0 Then
            Exit Sub
        End If

        MyRowStart = Me.RowStart
        MyColStart = Me.ColStart

        ' With orientation 1, each visible occurrence measure is counted down the data columns and
        ' results in rows. With -2, -1 or 0 it is counted across the data rows and results in
        ' columns. Any other orientation value falls through and does nothing.
        Select Case Me.MeasuresOrientation
            Case 1
                Select Case MyMode
                    ' ShowMixOccurence follows the ShowVertical path here, appending one row per
                    ' visible measure at the bottom of the grid.
                    Case PivotShowMode.ShowMixOccurence, PivotShowMode.ShowVertical
                        Dim MyEndStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceRowEndStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            ' Hidden measures get no occurrence row at all.
                            If MyMeasure.Visible Then
                                ' Rows.Add appends after the last row, so no existing row index
                                ' moves and the existing row ranges need no adjustment.
                                Dim MyNewRow As Row = Me.Rows.Add()
                                ' The row is tagged ShowVertical even when the mode passed in was
                                ' ShowMixOccurence.
                                Dim MyRowCol As New CalculatedRowCol(MyNewRow.Index, PivotShowMode.ShowVertical)
                                ' The caption is written into every row-header column, so each
                                ' header cell carries the text even when the cells are later
                                ' merged.
                                For MyCol As Integer = Me.HeaderColStart To MyColStart - 1
                                    Me.SetTextCallByPosition(MyNewRow.Index, MyCol, MyMeasure.Caption & " (Occurences)")
                                    Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyHeaderStyle)
                                Next
                                ' A merged range is only needed when the row header spans two or
                                ' more columns. For example, HeaderColStart 0 and ColStart 3 give
                                ' a range over columns 0 to 2, while ColStart 1 leaves a single
                                ' header cell and no range.
                                If MyColStart - Me.HeaderColStart > 1 Then
                                    Dim MyPivotRange As New PivotRange(MyNewRow.Index, MyNewRow.Index, Me.HeaderColStart, MyColStart - 1)
                                    MyPivotRange.Text = MyMeasure.Caption & " (Occurences)"
                                    Me.RowRanges.Add(MyPivotRange)
                                    MyRowCol.Range = MyPivotRange
                                End If
                                ' The tag must be set before the counting loop below, because that
                                ' loop only reads rows whose UserData is Nothing. Without it, this
                                ' row and the occurrence rows added before it would be counted as
                                ' data.
                                Me.Rows(MyRowCol.Index).UserData = MyRowCol
                                Me.CalculatedRowCols.Add(MyRowCol)
                                MyCount = 0
                                For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                    ' Calculated columns receive only the style below and no
                                    ' count.
                                    If Me.Cols(MyCol).UserData Is Nothing Then
                                        MyCount = 0
                                        ' A cell is counted when it belongs to the same measure
                                        ' (compared by UniqueName) and its value is not Nothing.
                                        ' For example, a column with five data rows, three of them
                                        ' for this measure and two of those filled, shows 2.
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            If Me.Rows(MyRow).UserData Is Nothing Then
                                                MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                ' Object.Equals compares the names safely even when
                                                ' either UniqueName is Nothing.
                                                If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                    myValue = Me(MyRow, MyCol)
                                                    If Not myValue Is Nothing Then
                                                        MyCount += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If MyCount = 0 Then
                                            ' Both branches format the same way: zero decimals, a
                                            ' leading digit, no parentheses for negatives, and
                                            ' digit grouping. So 1234 becomes "1,234" in a culture
                                            ' that uses a comma separator, and a count of 0 shows
                                            ' as "0" instead of a blank.
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' The end style is applied to every column from ColStart,
                                    ' including calculated columns that were not counted.
                                    Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyEndStyle)
                                Next
                            End If
                        Next

                    ' Inserts one row per visible measure at the top of the data area, keeping the
                    ' measures in their collection order.
                    Case PivotShowMode.ShowVerticalOccurence
                        ' MyPos starts at -1, so the first visible measure goes to MyRowStart, the
                        ' second to MyRowStart + 1, and so on. This stacks the inserted rows in
                        ' order rather than reversing them.
                        Dim MyPos As Integer = -1
                        Dim MyStartStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceRowStartStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            If MyMeasure.Visible Then
                                MyPos += 1
                                ' Rows.Insert pushes the current row at that index, and every row
                                ' below it, down by one.
                                Dim MyNewRow As Row = Me.Rows.Insert(MyRowStart + MyPos)
                                Dim MyRowCol As New CalculatedRowCol(MyNewRow.Index, PivotShowMode.ShowVerticalOccurence)
                                For MyCol As Integer = Me.HeaderColStart To MyColStart - 1
                                    Me.SetTextCallByPosition(MyNewRow.Index, MyCol, MyMeasure.Caption & " (Occurences)")
                                    Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyHeaderStyle)
                                Next
                                If MyColStart - Me.HeaderColStart > 1 Then
                                    If Me.RowRanges.Count > 0 Then
                                        ' The ranges that GetRangesByRow reports at the new index
                                        ' now belong to rows that moved down, so their bounds are
                                        ' shifted by one to stay aligned. This is only attempted
                                        ' when the collection is non-empty.
                                        Dim MyOtherPR As PivotRanges = Me.RowRanges.GetRangesByRow(MyNewRow.Index)
                                        If MyOtherPR.Count > 0 Then
                                            For Each MyOtherRange As PivotRange In MyOtherPR
                                                MyOtherRange.Row1 += 1
                                                MyOtherRange.Row2 += 1
                                            Next
                                        End If
                                    End If
                                    ' The new range is added after the shift so that it is not
                                    ' moved along with the older ranges.
                                    Dim MyPivotRange As New PivotRange(MyNewRow.Index, MyNewRow.Index, Me.HeaderColStart, MyColStart - 1)
                                    MyPivotRange.Text = MyMeasure.Caption & " (Occurences)"
                                    Me.RowRanges.Add(MyPivotRange)
                                    MyRowCol.Range = MyPivotRange
                                End If
                                Me.Rows(MyRowCol.Index).UserData = MyRowCol
                                Me.CalculatedRowCols.Add(MyRowCol)
                                MyCount = 0
                                For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                    ' Calculated columns are styled but not counted. Data columns
                                    ' are counted below and then get the same start style.
                                    If Not Me.Cols(MyCol).UserData Is Nothing Then
                                        Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyStartStyle)
                                    Else
                                        MyCount = 0
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            ' Rows carrying UserData are occurrence or other
                                            ' calculated rows, including the ones just inserted
                                            ' above, and are never counted.
                                            If Not Me.Rows(MyRow).UserData Is Nothing Then
                                                Continue For
                                            End If
                                            MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                            If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                myValue = Me(MyRow, MyCol)
                                                If Not myValue Is Nothing Then
                                                    MyCount += 1
                                                End If
                                            End If
                                        Next
                                        ' Both branches produce the same formatted text. A zero
                                        ' count shows "0" instead of a blank.
                                        If MyCount <> 0 Then
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                        Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyStartStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' In this orientation only a single "Occurences" column is inserted, at the
                    ' first data column, and its header carries no measure caption.
                    Case PivotShowMode.SHowHorizontalOccurence
                        Dim MyStartStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceColStartStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        ' Cols.Insert pushes the current first data column, and every column to
                        ' its right, one place to the right.
                        Dim MyNewCol As Column = Me.Cols.Insert(MyColStart)
                        Dim MyRowCol As New CalculatedRowCol(MyNewCol.Index, PivotShowMode.SHowHorizontalOccurence)
                        For MyRow As Integer = Me.HeaderRowStart To MyRowStart - 1
                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, "Occurences")
                            Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyHeaderStyle)
                        Next
                        If MyRowStart - Me.HeaderRowStart > 1 Then
                            If Me.ColRanges.Count > 0 Then
                                ' Column ranges reported at the new index have moved right with
                                ' their columns, so both of their bounds are shifted by one.
                                Dim MyOtherPR As PivotRanges = Me.ColRanges.GetRangesByCol(MyNewCol.Index)
                                If MyOtherPR.Count > 0 Then
                                    For Each MyOtherRange As PivotRange In MyOtherPR
                                        MyOtherRange.Col1 += 1
                                        MyOtherRange.Col2 += 1
                                    Next
                                End If
                            End If
                            ' The merged header spans all column-header rows, from HeaderRowStart
                            ' to MyRowStart - 1, within this single column.
                            Dim MyPivotRange As New PivotRange(Me.HeaderRowStart, MyRowStart - 1, MyNewCol.Index, MyNewCol.Index)
                            MyPivotRange.Text = "Occurences"
                            Me.ColRanges.Add(MyPivotRange)
                            MyRowCol.Range = MyPivotRange
                        End If
                        Me.Cols(MyRowCol.Index).UserData = MyRowCol
                        Me.CalculatedRowCols.Add(MyRowCol)
                        MyCount = 0
                        ' Only columns tagged with exactly the CalculatedRowCol type (GetType Is,
                        ' so subclasses do not match) and the SHowHorizontalOccurence mode are
                        ' processed. This includes the column just inserted.
                        For MyCol As Integer = MyNewCol.Index To Me.Cols.Count - 1
                            If Not Me.Cols(MyCol).UserData Is Nothing Then
                                If Me.Cols(MyCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    Dim MyColRowCol As CalculatedRowCol = CType(Me.Cols(MyCol).UserData, CalculatedRowCol)
                                    If MyColRowCol.Mode = PivotShowMode.SHowHorizontalOccurence Then
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            If Me.Rows(MyRow).UserData Is Nothing Then
                                                ' A row is filled only when its cell in the tagged
                                                ' column resolves to a measure with a non-zero
                                                ' Total. Rows that fail this check keep a blank
                                                ' count but still receive the style.
                                                MyMeasure = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                If Not MyMeasure Is Nothing AndAlso MyMeasure.Total <> 0 Then
                                                    MyCount = 0
                                                    ' This count ignores which measure a cell belongs
                                                    ' to: it counts every non-Nothing value in the
                                                    ' untagged columns to the right of the new column.
                                                    ' For example, a row with four data columns, three
                                                    ' of them filled, shows 3.
                                                    For MyCol2 As Integer = MyNewCol.Index To Me.Cols.Count - 1
                                                        If Me.Cols(MyCol2).UserData Is Nothing Then
                                                            myValue = Me(MyRow, MyCol2)
                                                            If Not myValue Is Nothing Then
                                                                MyCount += 1
                                                            End If
                                                        End If
                                                    Next
                                                    If MyCount = 0 Then
                                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                                    Else
                                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                                    End If
                                                End If
                                            End If
                                            ' The start style is applied to every row from
                                            ' MyRowStart in the tagged column, whether or not a
                                            ' count was written.
                                            Me.SetStyleCallByPosition(MyRow, MyCol, MyStartStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next

                    ' Appends a single "Occurences" column after the last column, so no existing
                    ' column index or column range moves.
                    Case PivotShowMode.ShowHorizontal
                        Dim MyEndStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceColEndStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        Dim MyNewCol As Column = Me.Cols.Add()
                        Dim MyRowCol As New CalculatedRowCol(MyNewCol.Index, PivotShowMode.ShowHorizontal)
                        For MyRow As Integer = Me.HeaderRowStart To MyRowStart - 1
                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, "Occurences")
                            Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyHeaderStyle)
                        Next
                        If MyRowStart - Me.HeaderRowStart > 1 Then
                            Dim MyPivotRange As New PivotRange(Me.HeaderRowStart, MyRowStart - 1, MyNewCol.Index, MyNewCol.Index)
                            MyPivotRange.Text = "Occurences"
                            Me.ColRanges.Add(MyPivotRange)
                            MyRowCol.Range = MyPivotRange
                        End If
                        Me.Cols(MyRowCol.Index).UserData = MyRowCol
                        Me.CalculatedRowCols.Add(MyRowCol)
                        MyCount = 0
                        ' The scan starts at ColStart and only acts on columns tagged with the
                        ' ShowHorizontal mode, which includes the column just added.
                        For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                            If Not Me.Cols(MyCol).UserData Is Nothing Then
                                If Me.Cols(MyCol).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    Dim MyColRowCol As CalculatedRowCol = CType(Me.Cols(MyCol).UserData, CalculatedRowCol)
                                    If MyColRowCol.Mode = PivotShowMode.ShowHorizontal Then
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            If Me.Rows(MyRow).UserData Is Nothing Then
                                                MyMeasure = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                If Not MyMeasure Is Nothing Then
                                                    MyCount = 0
                                                    ' Only untagged columns to the left of the new
                                                    ' column are counted, so the new column and any
                                                    ' other calculated columns never contribute. As in
                                                    ' the branch above, the measure identity of each
                                                    ' cell is ignored.
                                                    For MyCol2 As Integer = MyColStart To MyNewCol.Index - 1
                                                        If Me.Cols(MyCol2).UserData Is Nothing Then
                                                            myValue = Me(MyRow, MyCol2)
                                                            If Not myValue Is Nothing Then
                                                                MyCount += 1
                                                            End If
                                                        End If
                                                    Next
                                                    If MyCount = 0 Then
                                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                                    Else
                                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                                    End If
                                                End If
                                            End If
                                            ' The end style is applied to every row of the tagged
                                            ' column, starting at MyRowStart.
                                            Me.SetStyleCallByPosition(MyRow, MyCol, MyEndStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next
                End Select

            ' In these orientations each visible measure gets its own column, counted across each
            ' data row.
            Case -2, -1, 0
                Select Case MyMode
                    ' ShowMixOccurence shares the ShowHorizontal path here, appending one column
                    ' per visible measure at the far right.
                    Case PivotShowMode.ShowMixOccurence, PivotShowMode.ShowHorizontal
                        Dim MyEndStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceColEndStyle)
                        ' Column headers here use ColumnHeaderStyle, unlike the HeaderStyle used
                        ' by the row-based branches.
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeaderStyle)
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            If MyMeasure.Visible Then
                                ' Measures whose Total is 0 are skipped entirely and get no
                                ' column.
                                If MyMeasure.Total = 0 Then
                                    Continue For
                                End If
                                Dim MyNewCol As Column = Me.Cols.Add()
                                Dim MyRowCol As New CalculatedRowCol(MyNewCol.Index, PivotShowMode.ShowHorizontal)
                                For MyRow As Integer = Me.HeaderRowStart To MyRowStart - 1
                                    Me.SetTextCallByPosition(MyRow, MyNewCol.Index, MyMeasure.Caption & " (Occurences)")
                                    Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyHeaderStyle)
                                Next
                                If MyRowStart - Me.HeaderRowStart > 1 Then
                                    Dim MyPivotRange As New PivotRange(Me.HeaderRowStart, MyRowStart - 1, MyNewCol.Index, MyNewCol.Index)
                                    MyPivotRange.Text = MyMeasure.Caption & " (Occurences)"
                                    Me.ColRanges.Add(MyPivotRange)
                                    MyRowCol.Range = MyPivotRange
                                End If
                                ' Tagging the column before the counting loop keeps it out of its
                                ' own count and out of the counts of later measures, because that
                                ' loop reads only untagged columns.
                                Me.Cols(MyRowCol.Index).UserData = MyRowCol
                                Me.CalculatedRowCols.Add(MyRowCol)
                                MyCount = 0
                                ' For each untagged data row, this counts the cells in untagged
                                ' columns that belong to this measure and hold a value. For
                                ' example, a row with six data columns, two for this measure and
                                ' both filled, shows 2.
                                For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                    If Me.Rows(MyRow).UserData Is Nothing Then
                                        MyCount = 0
                                        For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                            If Me.Cols(MyCol).UserData Is Nothing Then
                                                MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                    myValue = Me(MyRow, MyCol)
                                                    If Not myValue Is Nothing Then
                                                        MyCount += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, MyCount)
                                        If MyCount = 0 Then
                                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                    ' The end style is set on every row from MyRowStart, including
                                    ' calculated rows that received no count.
                                    Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyEndStyle)
                                Next
                            End If
                        Next

                    ' Inserts one column per visible measure with a non-zero Total at the start of
                    ' the data area, in collection order.
                    Case PivotShowMode.SHowHorizontalOccurence
                        ' Starting at -1 places the first inserted column exactly at MyColStart.
                        ' Skipped measures do not advance MyPos, so no gaps are left.
                        Dim MyPos As Integer = -1
                        Dim MyStartStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceColStartStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.ColumnHeaderStyle)
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            If MyMeasure.Visible Then
                                If MyMeasure.Total = 0 Then
                                    Continue For
                                End If
                                MyPos += 1
                                Dim MyNewCol As Column = Me.Cols.Insert(MyColStart + MyPos)
                                ' The index is taken from the insert position, which is the same
                                ' value as MyNewCol.Index right after the insert.
                                Dim MyRowCol As New CalculatedRowCol(MyColStart + MyPos, PivotShowMode.SHowHorizontalOccurence)
                                For MyRow As Integer = Me.HeaderRowStart To MyRowStart - 1
                                    Me.SetTextCallByPosition(MyRow, MyNewCol.Index, MyMeasure.Caption & " (Occurences)")
                                    Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyHeaderStyle)
                                Next
                                If MyRowStart - Me.HeaderRowStart > 1 Then
                                    If Me.ColRanges.Count > 0 Then
                                        ' Column ranges at the insert position have moved right by
                                        ' one with their columns, so their bounds are shifted to
                                        ' match.
                                        Dim MyOtherPR As PivotRanges = Me.ColRanges.GetRangesByCol(MyNewCol.Index)
                                        If MyOtherPR.Count > 0 Then
                                            For Each MyOtherRange As PivotRange In MyOtherPR
                                                MyOtherRange.Col1 += 1
                                                MyOtherRange.Col2 += 1
                                            Next
                                        End If
                                    End If
                                    ' The merged range for the new column is added after the
                                    ' shift, so it keeps the new column's index.
                                    Dim MyPivotRange As New PivotRange(Me.HeaderRowStart, MyRowStart - 1, MyNewCol.Index, MyNewCol.Index)
                                    MyPivotRange.Text = MyMeasure.Caption & " (Occurences)"
                                    Me.ColRanges.Add(MyPivotRange)
                                    MyRowCol.Range = MyPivotRange
                                End If
                                Me.Cols(MyRowCol.Index).UserData = MyRowCol
                                Me.CalculatedRowCols.Add(MyRowCol)
                                MyCount = 0
                                For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                    ' Calculated rows get only the start style. The count itself
                                    ' is written for data rows only.
                                    If Not Me.Rows(MyRow).UserData Is Nothing Then
                                        Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyStartStyle)
                                    Else
                                        MyCount = 0
                                        ' Tagged columns are skipped, including every occurrence
                                        ' column inserted so far, so only original data cells are
                                        ' counted.
                                        For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                            If Not Me.Cols(MyCol).UserData Is Nothing Then
                                                Continue For
                                            End If
                                            MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                            If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                myValue = Me(MyRow, MyCol)
                                                If Not myValue Is Nothing Then
                                                    MyCount += 1
                                                End If
                                            End If
                                        Next
                                        Me.SetTextCallByPosition(MyRow, MyNewCol.Index, MyCount)
                                        If MyCount <> 0 Then
                                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        Else
                                            Me.SetTextCallByPosition(MyRow, MyNewCol.Index, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                        Me.SetStyleCallByPosition(MyRow, MyNewCol.Index, MyStartStyle)
                                    End If
                                Next
                            End If
                        Next

                    ' In these orientations a single "Occurences" row is inserted at the top of
                    ' the data area. Every visible measure then writes into the same row, each one
                    ' into the columns where its cells appear.
                    Case PivotShowMode.ShowVerticalOccurence
                        Dim MyStartStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceRowStartStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        Dim MyNewRow As Row = Me.Rows.Insert(MyRowStart)
                        Dim MyRowCol As New CalculatedRowCol(MyNewRow.Index, PivotShowMode.ShowVerticalOccurence)
                        For MyCol As Integer = Me.HeaderColStart To MyColStart - 1
                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, "Occurences")
                            Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyHeaderStyle)
                        Next
                        If MyColStart - Me.HeaderColStart > 1 Then
                            If Me.RowRanges.Count > 0 Then
                                ' Row ranges at the insert position now belong to rows that moved
                                ' down, so both of their bounds are shifted by one.
                                Dim MyOtherPR As PivotRanges = Me.RowRanges.GetRangesByRow(MyNewRow.Index)
                                If MyOtherPR.Count > 0 Then
                                    For Each MyOtherRange As PivotRange In MyOtherPR
                                        MyOtherRange.Row1 += 1
                                        MyOtherRange.Row2 += 1
                                    Next
                                End If
                            End If
                            Dim MyPivotRange As New PivotRange(MyNewRow.Index, MyNewRow.Index, Me.HeaderColStart, MyColStart - 1)
                            MyPivotRange.Text = "Occurences"
                            Me.RowRanges.Add(MyPivotRange)
                            MyRowCol.Range = MyPivotRange
                        End If
                        Me.Rows(MyRowCol.Index).UserData = MyRowCol
                        Me.CalculatedRowCols.Add(MyRowCol)
                        ' All data columns are styled before any count is written, so columns that
                        ' never get a count still match the rest of the row.
                        For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                            Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyStartStyle)
                        Next
                        MyCount = 0
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            If MyMeasure.Visible Then
                                For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                    If Me.Cols(MyCol).UserData Is Nothing Then
                                        MyCount = 0
                                        ' MyFound records whether this measure has any cell in the
                                        ' column. Without it, a measure absent from a column would
                                        ' overwrite another measure's count there with "0".
                                        Dim MyFound As Boolean = False
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            If Me.Rows(MyRow).UserData Is Nothing Then
                                                MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                    MyFound = True
                                                    myValue = Me(MyRow, MyCol)
                                                    If Not myValue Is Nothing Then
                                                        MyCount += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' "0" is written only when the measure is present in the
                                        ' column but none of its cells hold a value. For example,
                                        ' if measure A fills two cells of a column and measure B
                                        ' has no cells there, A writes "2" and B leaves it
                                        ' unchanged.
                                        If MyCount = 0 AndAlso MyFound Then
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        ElseIf MyCount <> 0 Then
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                Next
                            End If
                        Next

                    ' Appends a single "Occurences" row at the bottom. Each column is then filled
                    ' by whichever visible measure appears in it, as in the inserted-row branch
                    ' above.
                    Case PivotShowMode.ShowVertical
                        Dim MyEndStyle As CellStyle = Me.GetStyle(PivotTableStyles.OccurenceRowEndStyle)
                        Dim MyHeaderStyle As CellStyle = Me.GetStyle(PivotTableStyles.HeaderStyle)
                        ' Rows.Add leaves existing row indexes and row ranges untouched, so unlike
                        ' the insert branches no range shifting is needed.
                        Dim MyNewRow As Row = Me.Rows.Add()
                        Dim MyRowCol As New CalculatedRowCol(MyNewRow.Index, PivotShowMode.ShowVertical)
                        For MyCol As Integer = Me.HeaderColStart To MyColStart - 1
                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, "Occurences")
                            Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyHeaderStyle)
                        Next
                        If MyColStart - Me.HeaderColStart > 1 Then
                            Dim MyPivotRange As New PivotRange(MyNewRow.Index, MyNewRow.Index, Me.HeaderColStart, MyColStart - 1)
                            MyPivotRange.Text = "Occurences"
                            Me.RowRanges.Add(MyPivotRange)
                            MyRowCol.Range = MyPivotRange
                        End If
                        ' The new row is tagged before counting so the scan below, which reads
                        ' only untagged rows, never counts it.
                        Me.Rows(MyRowCol.Index).UserData = MyRowCol
                        Me.CalculatedRowCols.Add(MyRowCol)
                        For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                            Me.SetStyleCallByPosition(MyNewRow.Index, MyCol, MyEndStyle)
                        Next
                        MyCount = 0
                        'loop throug each measure
                        For Each MyMeasure In Me.aOccurences
                            If MyMeasure.Visible Then
                                For MyCol As Integer = MyColStart To Me.Cols.Count - 1
                                    If Me.Cols(MyCol).UserData Is Nothing Then
                                        MyCount = 0
                                        Dim MyFound As Boolean = False
                                        For MyRow As Integer = MyRowStart To Me.Rows.Count - 1
                                            If Me.Rows(MyRow).UserData Is Nothing Then
                                                MyMeasure2 = CType(Me.PivotMeasure(MyRow, MyCol), PivotMeasure)
                                                If Not MyMeasure2 Is Nothing AndAlso Object.Equals(MyMeasure.UniqueName, MyMeasure2.UniqueName) Then
                                                    MyFound = True
                                                    myValue = Me(MyRow, MyCol)
                                                    If Not myValue Is Nothing Then
                                                        MyCount += 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' A column that no visible measure appears in keeps its
                                        ' blank cell, while a measure that is present but has no
                                        ' values writes "0".
                                        If MyCount = 0 AndAlso MyFound Then
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(0, 0, TriState.True, TriState.False, TriState.True))
                                        ElseIf MyCount <> 0 Then
                                            Me.SetTextCallByPosition(MyNewRow.Index, MyCol, FormatNumber(MyCount, 0, TriState.True, TriState.False, TriState.True))
                                        End If
                                    End If
                                Next
                            End If
                        Next
                End Select
        End Select
    End Sub

End Class
