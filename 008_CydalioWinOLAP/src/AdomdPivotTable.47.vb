' Turns a two-axis snapshot table into chart series, with primary measures in Data and Legends and
' secondary measures in Data2 and Legends2. GetGraphDataForSnapShotTable reads header members and
' cell values through CellObject and CellValue, which take a column index and then a row index. It
' groups cells into RangeRows keyed by their header members, then copies each row's measure values
' into a 1-based array. It relies on shared state set elsewhere: MyStaticTable,
' MySavedGraphedMeasures, MySelectAxis, MyFirstDataColumn and SelectAxisFieldFirstMemberIndex.
' Simple cases are handed to the GetGraphData overloads instead.
Imports Cydalio.Win.OLAP.CydalioConstants
Imports Cydalio.OlapServer.OlapServerConstants
Imports Cydalio.Solutions.CydalioOlapMdx
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Snap Shot"
    ''' <summary>
    ''' Returns an empty PivotGraphData when there is nothing to chart, and delegates to
    ''' GetGraphData for the single-measure and one-plus-one cases. Otherwise it fills the primary
    ''' series and then tries the secondary series. Each pass runs in its own Try with an empty
    ''' Catch, so a failure in one pass leaves that part of the result unfilled and the rest still
    ''' returned.
    ''' </summary>
    Private Function GetGraphDataForSnapShotTable(ByVal MyPrimaryMeasures As PivotMeasures, ByVal MySecondaryMeasures As PivotMeasures) As PivotGraphData
        Dim MyGraphData As New PivotGraphData
        ' A missing snapshot, missing or empty measures, or a table without exactly two axes all
        ' produce an empty result rather than an exception.
        If MyStaticTable Is Nothing Then Return MyGraphData
        If MyStaticTable.StaticAxes.Count <> 2 Then Return MyGraphData
        If MyPrimaryMeasures Is Nothing Then Return MyGraphData
        If MyPrimaryMeasures.Count <= 0 Then Return MyGraphData
        If MySavedGraphedMeasures Is Nothing Then Return MyGraphData
        If MySavedGraphedMeasures.Count <= 0 Then Return MyGraphData
        ' One saved measure needs no grouping by measure member, so the plain single-measure graph
        ' is used and the secondary block below is never reached.
        If MySavedGraphedMeasures.Count = 1 Then Return GetGraphData(MySavedGraphedMeasures(0))
        Try
            ' Counts primary measures whose Name equals some saved measure's Name. Exit For stops
            ' a duplicate saved name from counting twice for one primary measure.
            Dim MyMatchCount As Integer = 0
            For Each MyMeasure As PivotMeasure In MyPrimaryMeasures
                For Each SavedMeasure As PivotMeasure In MySavedGraphedMeasures
                    If String.Equals(MyMeasure.Name, SavedMeasure.Name) Then
                        MyMatchCount += 1
                        Exit For
                    End If
                Next
            Next
            ' If any primary measure was not saved with the snapshot, the table cannot supply its
            ' values, so the first saved measure is graphed on its own instead.
            If MyMatchCount <> MyPrimaryMeasures.Count Then
                Return GetGraphData(MySavedGraphedMeasures(0))
            End If
            ' Exactly one primary and one secondary measure go to the two-measure GetGraphData
            ' overload, so this method's own grouping and the secondary pass are skipped.
            If MyPrimaryMeasures.Count = 1 AndAlso MySecondaryMeasures IsNot Nothing AndAlso MySecondaryMeasures.Count = 1 Then
                Return GetGraphData(MyPrimaryMeasures(0), MySecondaryMeasures(0))
            End If
            Dim MyRelativePosition As Integer = 0
            Dim MyRangeIndex As Integer = -1
            Dim MyMeasureSet As New RangeMeasures
            Dim MyRangeRows As New RangeRows
            Dim MyRangeRow As RangeRow
            ' Builds the series set in primary-measure order, wrapping the saved measure rather
            ' than the primary one. If two saved measures share a name, both are added.
            For Each MyMeasure As PivotMeasure In MyPrimaryMeasures
                For Each SavedMeasure As PivotMeasure In MySavedGraphedMeasures
                    If String.Equals(MyMeasure.Name, SavedMeasure.Name) Then
                        MyMeasureSet.Add(New RangeMeasure(SavedMeasure))
                    End If
                Next
            Next
            ' Exit Try skips the primary series, but the secondary block below still runs.
            If MyMeasureSet.Count <= 0 Then Exit Try
            ' The two cases scan the same cells. They differ only in which header holds the
            ' measure member: column headers for RowAxis and row headers for ColumnAxis.
            Select Case MySelectAxis
                Case PivotAxisIndex.RowAxis
                    ' Data columns start after the leading columns and the row-header columns. For
                    ' example, with MyFirstDataColumn = 1 and two levels on StaticAxes(0), data
                    ' starts at column 3.
                    For MyRelativePosition = MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn To Cols.Count - 1
                        Dim MyColumnMembers As New StaticMembers
                        ' Reads this column's header members from the header rows, one per level
                        ' of StaticAxes(1). Cells that are not exactly a StaticMember, including
                        ' subclasses, are ignored.
                        For J As Integer = SelectAxisFieldFirstMemberIndex To MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex - 1
                            Dim MyObject As Object = CellObject(MyRelativePosition, J)
                            If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                MyColumnMembers.Add(CType(MyObject, StaticMember))
                            End If
                        Next
                        ' Data rows begin just below the column-header rows. For each data row,
                        ' the row-header members sit in the columns from MyFirstDataColumn across
                        ' the StaticAxes(0) levels.
                        For I As Integer = MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex To Rows.Count - 1
                            Dim MyRowMembers As New StaticMembers
                            For K As Integer = MyFirstDataColumn To MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn - 1
                                Dim MyObject As Object = CellObject(K, I)
                                If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                    MyRowMembers.Add(CType(MyObject, StaticMember))
                                End If
                            Next
                            Dim MyDefaultMeasure As PivotMeasure = Nothing
                            Dim MyDefaultMeasureRangeMeasure As RangeMeasure = Nothing
                            ' The measure for this cell is found by matching the column member on
                            ' the "[Measures].[MeasuresLevel]" level and looking up its UN in the
                            ' saved measures. If no such member exists, MyDefaultMeasure stays
                            ' Nothing and the cell is skipped.
                            If MySavedGraphedMeasures.Count > 1 Then
                                For Each MyMember As StaticMember In MyColumnMembers
                                    If String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then
                                        MyDefaultMeasure = CType(MySavedGraphedMeasures(MyMember.UN), PivotMeasure)
                                    End If
                                Next
                            Else
                                MyDefaultMeasure = MySavedGraphedMeasures(0)
                            End If
                            If MyDefaultMeasure IsNot Nothing Then
                                ' The measure must also belong to the primary set built above.
                                ' Saved measures that are not primary are skipped here, so
                                ' secondary-only columns do not leak into the primary series.
                                MyDefaultMeasureRangeMeasure = CType(MyMeasureSet(MyDefaultMeasure.UniqueName), RangeMeasure)
                            End If
                            If MyDefaultMeasure IsNot Nothing AndAlso MyDefaultMeasureRangeMeasure IsNot Nothing Then
                                ' Each RangeRow carries one RangeMeasure per entry of
                                ' MyMeasureSet. That is why later code can index RangeRowMeasures
                                ' both by position and by UniqueName.
                                MyRangeRow = New RangeRow(MyMeasureSet)
                                For Each MyMember As StaticMember In MyColumnMembers
                                    ' The measure member is left out of the row's identity, so
                                    ' cells that differ only by measure fall into the same
                                    ' RangeRow. Column-header members are tagged RowAxis and
                                    ' row-header members ColumnAxis.
                                    If Not String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.RowAxis))
                                Next
                                For Each MyMember As StaticMember In MyRowMembers
                                    MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.ColumnAxis))
                                Next
                                ' Add with True returns the RangeRow the collection holds for
                                ' these members, and MyRangeRow is replaced by it. The value below
                                ' is then added to that returned row. A row with no members is
                                ' never added, so its value does not reach the chart.
                                If MyRangeRow.RangeRowMembers.Count > 0 Then MyRangeRow = CType(MyRangeRows.Add(MyRangeRow, True), RangeRow)
                                Dim MyCellValue As Object = CellValue(MyRelativePosition, I)
                                ' Empty cells add nothing. The value goes into the RangeMeasure
                                ' slot of the measure named by this cell's header.
                                If MyCellValue IsNot Nothing Then MyRangeRow.RangeRowMeasures(MyDefaultMeasure.UniqueName).AddValue(MyCellValue)
                            End If
                        Next
                    Next
                Case PivotAxisIndex.ColumnAxis
                    ' Same column and row ranges as the RowAxis case.
                    For MyRelativePosition = MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn To Cols.Count - 1
                        Dim MyColumnMembers As New StaticMembers
                        For J As Integer = SelectAxisFieldFirstMemberIndex To MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex - 1
                            Dim MyObject As Object = CellObject(MyRelativePosition, J)
                            If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                MyColumnMembers.Add(CType(MyObject, StaticMember))
                            End If
                        Next
                        For I As Integer = MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex To Rows.Count - 1
                            Dim MyRowMembers As New StaticMembers
                            For K As Integer = MyFirstDataColumn To MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn - 1
                                Dim MyObject As Object = CellObject(K, I)
                                If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                    MyRowMembers.Add(CType(MyObject, StaticMember))
                                End If
                            Next
                            Dim MyDefaultMeasure As PivotMeasure = Nothing
                            Dim MyDefaultMeasureRangeMeasure As RangeMeasure = Nothing
                            ' Here the measure member is looked for among the row-header members,
                            ' because measures lie on the rows when the selection axis is the
                            ' column axis.
                            If MySavedGraphedMeasures.Count > 1 Then
                                For Each MyMember As StaticMember In MyRowMembers
                                    If String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then
                                        MyDefaultMeasure = CType(MySavedGraphedMeasures(MyMember.UN), PivotMeasure)
                                    End If
                                Next
                            Else
                                MyDefaultMeasure = MySavedGraphedMeasures(0)
                            End If
                            If MyDefaultMeasure IsNot Nothing Then
                                MyDefaultMeasureRangeMeasure = CType(MyMeasureSet(MyDefaultMeasure.UniqueName), RangeMeasure)
                            End If
                            If MyDefaultMeasure IsNot Nothing AndAlso MyDefaultMeasureRangeMeasure IsNot Nothing Then
                                MyRangeRow = New RangeRow(MyMeasureSet)
                                For Each MyMember As StaticMember In MyColumnMembers
                                    ' Unlike the RowAxis case, every column member is kept, and
                                    ' the measure member is filtered from the row members below.
                                    MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.RowAxis))
                                Next
                                For Each MyMember As StaticMember In MyRowMembers
                                    If Not String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.ColumnAxis))
                                Next
                                If MyRangeRow.RangeRowMembers.Count > 0 Then MyRangeRow = CType(MyRangeRows.Add(MyRangeRow, True), RangeRow)
                                Dim MyCellValue As Object = CellValue(MyRelativePosition, I)
                                If MyCellValue IsNot Nothing Then MyRangeRow.RangeRowMeasures(MyDefaultMeasure.UniqueName).AddValue(MyCellValue)
                            End If
                        Next
                    Next
            End Select
            ' With no grouped rows there is nothing to size the array for, so the primary series
            ' stays empty.
            If MyRangeRows.Count = 0 Then Exit Try
            ' The first row's measure count sizes the series. Every row was built from the same
            ' MyMeasureSet, so the rows agree on it.
            Dim MyCurrentMeasureCount As Integer = MyRangeRows(0).RangeRowMeasures.Count
            Dim MyTopCellCount As Integer = MyRangeRows.Count
            MyRelativePosition = 0
            MyRangeIndex = 0
            ' UpdateDimension sizes Data as series by categories. The loops below index it from 1,
            ' with the series index (measure position) first and the category (range row) second.
            MyGraphData.UpdateDimension(MyCurrentMeasureCount, MyTopCellCount)
            Dim MyDataArray As Array = MyGraphData.Data
            For MyRelativePosition = 1 To MyCurrentMeasureCount
                MyRangeIndex = 0
                For Each MyRangeRow In MyRangeRows
                    MyRangeIndex += 1
                    ' Each slot is reset to 0 first. A zero value, or one below -1.0E+308 such as
                    ' negative infinity, stays 0, and anything above 1.0E+308 is capped there. For
                    ' example, positive infinity is stored as 1.0E+308.
                    MyDataArray(MyRelativePosition, MyRangeIndex) = 0
                    ' PivotMeasureValue is read by position. Measure position p in the series maps
                    ' to RangeRowMeasures(p - 1), which follows MyMeasureSet order.
                    Dim MyValue As Double = MyRangeRow.RangeRowMeasures(MyRelativePosition - 1).PivotMeasureValue
                    If MyValue <> 0R Then
                        If MyValue < -1.0E+308 Then
                            MyDataArray(MyRelativePosition, MyRangeIndex) = 0
                        ElseIf MyValue > 1.0E+308 Then
                            MyDataArray(MyRelativePosition, MyRangeIndex) = 1.0E+308
                        Else
                            MyDataArray(MyRelativePosition, MyRangeIndex) = MyValue
                        End If
                    End If
                    ' The category label joins the captions of the row's members with "|". For
                    ' example, members captioned East and Bikes give "East|Bikes".
                    Dim MyLabelText As String = String.Empty
                    For Each MyRangeRowMember As RangeRowMember In MyRangeRow.RangeRowMembers
                        If Not String.IsNullOrEmpty(MyLabelText) Then
                            MyLabelText = MyLabelText & "|"
                        End If
                        MyLabelText = MyLabelText & MyRangeRowMember.Caption
                    Next
                    Dim MyDataLabel As New PivotGraphLabel(MyLabelText, MyLabelText, MyRangeIndex, Nothing, 0)
                    MyDataLabel.Tag = MyRangeRow
                    ' Labels describe categories, not series, so they are added only on the first
                    ' measure pass. This gives one label per range row, numbered 1 to the row
                    ' count.
                    If MyRelativePosition = 1 Then MyGraphData.DataLabels.Add(MyDataLabel)
                Next
                ' Legend text and tag come from the first row's RangeMeasure at this position,
                ' giving one legend entry per measure, numbered from 1.
                Dim MyLegendText As String = CStr(MyRangeRows(0).RangeRowMeasures(MyRelativePosition - 1).Caption)
                Dim MyLegendLabel As New PivotGraphLabel(MyLegendText, MyLegendText, MyRelativePosition, Nothing, 0)
                MyLegendLabel.Tag = MyRangeRows(0).RangeRowMeasures(MyRelativePosition - 1)
                MyGraphData.Legends.Add(MyLegendLabel)
            Next
        Catch ex As Exception
        End Try
        ' The secondary pass repeats the primary grouping for MySecondaryMeasures. It writes into
        ' Data2 and Legends2, adds no category labels, and reuses the labels from the primary
        ' pass.
        If MySecondaryMeasures IsNot Nothing AndAlso MySecondaryMeasures.Count > 0 Then
            Try
                Dim MyMatchCount As Integer = 0
                For Each MyMeasure As PivotMeasure In MySecondaryMeasures
                    For Each SavedMeasure As PivotMeasure In MySavedGraphedMeasures
                        If String.Equals(MyMeasure.Name, SavedMeasure.Name) Then
                            MyMatchCount += 1
                            Exit For
                        End If
                    Next
                Next
                ' Unlike the primary pass, there is no fallback here. If any secondary measure is
                ' missing from the saved measures, the secondary series stays empty.
                If MyMatchCount <> MySecondaryMeasures.Count Then Exit Try
                Dim MyRelativePosition As Integer = 0
                Dim MyRangeIndex As Integer = -1
                Dim MyMeasureSet As New RangeMeasures
                Dim MyRangeRows As New RangeRows
                Dim MyRangeRow As RangeRow
                For Each MyMeasure As PivotMeasure In MySecondaryMeasures
                    For Each SavedMeasure As PivotMeasure In MySavedGraphedMeasures
                        If String.Equals(MyMeasure.Name, SavedMeasure.Name) Then
                            MyMeasureSet.Add(New RangeMeasure(SavedMeasure))
                        End If
                    Next
                Next
                ' Both secondary Select Case branches use the same cell ranges and header handling
                ' as their primary counterparts.
                If MyMeasureSet.Count <= 0 Then Exit Try
                Select Case MySelectAxis
                    Case PivotAxisIndex.RowAxis
                        For MyRelativePosition = MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn To Cols.Count - 1
                            Dim MyColumnMembers As New StaticMembers
                            For J As Integer = SelectAxisFieldFirstMemberIndex To MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex - 1
                                Dim MyObject As Object = CellObject(MyRelativePosition, J)
                                If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                    MyColumnMembers.Add(CType(MyObject, StaticMember))
                                End If
                            Next
                            For I As Integer = MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex To Rows.Count - 1
                                Dim MyRowMembers As New StaticMembers
                                For K As Integer = MyFirstDataColumn To MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn - 1
                                    Dim MyObject As Object = CellObject(K, I)
                                    If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                        MyRowMembers.Add(CType(MyObject, StaticMember))
                                    End If
                                Next
                                Dim MyDefaultMeasure As PivotMeasure = Nothing
                                Dim MyDefaultMeasureRangeMeasure As RangeMeasure = Nothing
                                If MySavedGraphedMeasures.Count > 1 Then
                                    For Each MyMember As StaticMember In MyColumnMembers
                                        If String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MyDefaultMeasure = CType(MySavedGraphedMeasures(MyMember.UN), PivotMeasure)
                                        End If
                                    Next
                                Else
                                    MyDefaultMeasure = MySavedGraphedMeasures(0)
                                End If
                                If MyDefaultMeasure IsNot Nothing Then
                                    ' Only saved measures that are also secondary are accepted, so
                                    ' primary-only columns are skipped in this pass.
                                    MyDefaultMeasureRangeMeasure = CType(MyMeasureSet(MyDefaultMeasure.UniqueName), RangeMeasure)
                                End If
                                If MyDefaultMeasure IsNot Nothing AndAlso MyDefaultMeasureRangeMeasure IsNot Nothing Then
                                    MyRangeRow = New RangeRow(MyMeasureSet)
                                    For Each MyMember As StaticMember In MyColumnMembers
                                        If Not String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.RowAxis))
                                    Next
                                    For Each MyMember As StaticMember In MyRowMembers
                                        MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.ColumnAxis))
                                    Next
                                    If MyRangeRow.RangeRowMembers.Count > 0 Then MyRangeRow = CType(MyRangeRows.Add(MyRangeRow, True), RangeRow)
                                    Dim MyCellValue As Object = CellValue(MyRelativePosition, I)
                                    If MyCellValue IsNot Nothing Then MyRangeRow.RangeRowMeasures(MyDefaultMeasure.UniqueName).AddValue(MyCellValue)
                                End If
                            Next
                        Next
                    Case PivotAxisIndex.ColumnAxis
                        For MyRelativePosition = MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn To Cols.Count - 1
                            Dim MyColumnMembers As New StaticMembers
                            For J As Integer = SelectAxisFieldFirstMemberIndex To MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex - 1
                                Dim MyObject As Object = CellObject(MyRelativePosition, J)
                                If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                    MyColumnMembers.Add(CType(MyObject, StaticMember))
                                End If
                            Next
                            For I As Integer = MyStaticTable.StaticAxes(1).StaticLevels.Count + SelectAxisFieldFirstMemberIndex To Rows.Count - 1
                                Dim MyRowMembers As New StaticMembers
                                For K As Integer = MyFirstDataColumn To MyStaticTable.StaticAxes(0).StaticLevels.Count + MyFirstDataColumn - 1
                                    Dim MyObject As Object = CellObject(K, I)
                                    If MyObject IsNot Nothing AndAlso MyObject.GetType() Is GetType(StaticMember) Then
                                        MyRowMembers.Add(CType(MyObject, StaticMember))
                                    End If
                                Next
                                Dim MyDefaultMeasure As PivotMeasure = Nothing
                                Dim MyDefaultMeasureRangeMeasure As RangeMeasure = Nothing
                                If MySavedGraphedMeasures.Count > 1 Then
                                    For Each MyMember As StaticMember In MyRowMembers
                                        If String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MyDefaultMeasure = CType(MySavedGraphedMeasures(MyMember.UN), PivotMeasure)
                                        End If
                                    Next
                                Else
                                    MyDefaultMeasure = MySavedGraphedMeasures(0)
                                End If
                                If MyDefaultMeasure IsNot Nothing Then
                                    MyDefaultMeasureRangeMeasure = CType(MyMeasureSet(MyDefaultMeasure.UniqueName), RangeMeasure)
                                End If
                                If MyDefaultMeasure IsNot Nothing AndAlso MyDefaultMeasureRangeMeasure IsNot Nothing Then
                                    MyRangeRow = New RangeRow(MyMeasureSet)
                                    For Each MyMember As StaticMember In MyColumnMembers
                                        MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.RowAxis))
                                    Next
                                    For Each MyMember As StaticMember In MyRowMembers
                                        If Not String.Equals(MyMember.LN, "[Measures].[MeasuresLevel]") Then MyRangeRow.RangeRowMembers.Add(New RangeRowMember(MyMember, PivotAxisIndex.ColumnAxis))
                                    Next
                                    If MyRangeRow.RangeRowMembers.Count > 0 Then MyRangeRow = CType(MyRangeRows.Add(MyRangeRow, True), RangeRow)
                                    Dim MyCellValue As Object = CellValue(MyRelativePosition, I)
                                    If MyCellValue IsNot Nothing Then MyRangeRow.RangeRowMeasures(MyDefaultMeasure.UniqueName).AddValue(MyCellValue)
                                End If
                            Next
                        Next
                End Select
                ' An empty secondary grouping leaves Data2 unsized, while the primary result stays
                ' as filled above.
                If MyRangeRows.Count = 0 Then Exit Try
                Dim MyCurrentMeasureCount As Integer = MyRangeRows(0).RangeRowMeasures.Count
                Dim MyTopCellCount As Integer = MyRangeRows.Count
                MyRelativePosition = 0
                MyRangeIndex = 0
                ' UpdateDimension2 sizes Data2 with the same layout as Data: measure position
                ' first, range row second, both from 1.
                MyGraphData.UpdateDimension2(MyCurrentMeasureCount, MyTopCellCount)
                Dim MyDataArray As Array = MyGraphData.Data2
                For MyRelativePosition = 1 To MyCurrentMeasureCount
                    MyRangeIndex = 0
                    For Each MyRangeRow In MyRangeRows
                        MyRangeIndex += 1
                        ' Applies the same clamping as the primary pass: zero and values below
                        ' -1.0E+308 become 0, and values above 1.0E+308 are capped.
                        MyDataArray(MyRelativePosition, MyRangeIndex) = 0
                        Dim MyValue As Double = MyRangeRow.RangeRowMeasures(MyRelativePosition - 1).PivotMeasureValue
                        If MyValue <> 0R Then
                            If MyValue < -1.0E+308 Then
                                MyDataArray(MyRelativePosition, MyRangeIndex) = 0
                            ElseIf MyValue > 1.0E+308 Then
                                MyDataArray(MyRelativePosition, MyRangeIndex) = 1.0E+308
                            Else
                                MyDataArray(MyRelativePosition, MyRangeIndex) = MyValue
                            End If
                        End If
                    Next
                    ' One secondary legend per measure, taken from the first range row's measures
                    ' in MyMeasureSet order.
                    Dim MyLegendText As String = CStr(MyRangeRows(0).RangeRowMeasures(MyRelativePosition - 1).Caption)
                    Dim MyLegendLabel As New PivotGraphLabel(MyLegendText, MyLegendText, MyRelativePosition, Nothing, 0)
                    MyLegendLabel.Tag = MyRangeRows(0).RangeRowMeasures(MyRelativePosition - 1)
                    MyGraphData.Legends2.Add(MyLegendLabel)
                Next
            Catch ex As Exception
            End Try
        End If
        ' Whatever the two passes managed to fill is returned, including a completely empty
        ' PivotGraphData when both passes exited early or failed.
        Return MyGraphData
    End Function
#End Region


End Class
