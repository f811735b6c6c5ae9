' Builds the merged header spans for the pivot grid from the current PivotLayout: first the column
' axis (axis 0), then the row axis (axis 1), then a captioned total row. Each axis picks a
' MergeColumnHeadershipSpan or MergeRowHeadershipSpan overload based on whether it holds measures,
' on MeasureLocation and on its hierarchy count. The total row is reached only when the row axis
' holds no measures and is not a lone single-member hierarchy.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub CreateSpanRanges()
        ' Nothing is merged when the layout, its axes or its measures are absent, so zero measures
        ' skips even the column axis.
        If PivotLayout Is Nothing Then Return
        If PivotLayout.Axes Is Nothing Then Return
        If PivotLayout.Axes.Count <= 0 Then Return
        If PivotLayout.Measures.Count <= 0 Then Return

        Dim measureCount As Integer = PivotLayout.Measures.Count
        Dim columnSpanCount As Integer = PivotLayout.GetColumnHeadershipTotalSpanCount(True)
        Dim rowSpanCount As Integer = PivotLayout.GetRowHeadershipTotalSpanCount(True)

        'Column axis
        Dim hasMeasures As Boolean = PivotLayout.Axes(0).ContainsMeasures
        Dim measureIndex As Integer = 0
        If hasMeasures Then
            If PivotLayout.Axes(0).Hierarchies.Count > 0 Then
                For Each hierarchy As PivotHierarchy In PivotLayout.Axes(0).Hierarchies
                    If hierarchy.Info.IsMeasures Then measureIndex = hierarchy.Index
                Next

                ' Only Nested passes the measure count to the merge; First and Last reset
                ' measureCount to 1 and, like None, use the plain overload.
                Select Case PivotLayout.MeasureLocation
                    Case MeasureLocation.Nested
                        MergeColumnHeadershipSpan(PivotLayout.Axes(0).Hierarchies, measureCount)
                    Case MeasureLocation.First, MeasureLocation.Last
                        measureCount = 1
                        MergeColumnHeadershipSpan(PivotLayout.Axes(0).Hierarchies)
                    Case MeasureLocation.None
                        MergeColumnHeadershipSpan(PivotLayout.Axes(0).Hierarchies)
                End Select
            End If
        Else
            Dim columnHierarchyCount As Integer = PivotLayout.Axes(0).Hierarchies.Count
            ' Zero hierarchies on the column axis merge nothing.
            If columnHierarchyCount = 1 Then
                MergeColumnHeadershipSpan(PivotLayout.Axes(0).Hierarchies(0))
            ElseIf columnHierarchyCount > 1 Then
                MergeColumnHeadershipSpan(PivotLayout.Axes(0).Hierarchies)
            End If
        End If

        ' A layout with only a column axis gets no row spans and no total row.
        If PivotLayout.Axes.Count <= 1 Then Return

        'Row axis
        measureCount = PivotLayout.Measures.Count
        ' Recounted because the column branch may have set measureCount to 1.
        If measureCount > 1 AndAlso Not PivotLayout.Axes(1).ContainsMeasures Then
            measureCount = 1
        End If

        hasMeasures = PivotLayout.Axes(1).ContainsMeasures
        measureIndex = 0
        If hasMeasures Then
            ' A row axis holding only one hierarchy (the measures) gets no row spans and no total
            ' row.
            If PivotLayout.Axes(1).Hierarchies.Count = 1 Then Return

            For Each hierarchy As PivotHierarchy In PivotLayout.Axes(1).Hierarchies
                If hierarchy.Info.IsMeasures Then measureIndex = hierarchy.Index
            Next

            Select Case PivotLayout.MeasureLocation
                Case MeasureLocation.None
                    MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies)
                Case MeasureLocation.First, MeasureLocation.Last
                    measureCount = 1
                    MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies)
                Case MeasureLocation.Nested
                    MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies, measureCount)
            End Select
            Return
        End If

        Dim rowHierarchyCount As Integer = PivotLayout.Axes(1).Hierarchies.Count
        If rowHierarchyCount = 1 Then
            ' One hierarchy with one member merges and returns without a total row; with more
            ' members the same merge falls through to it.
            If PivotLayout.Axes(1).Hierarchies(0).Members.Count = 1 Then
                MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies(0))
                Return
            End If
            MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies(0))
        ElseIf rowHierarchyCount > 1 Then
            MergeRowHeadershipSpan(PivotLayout.Axes(1).Hierarchies)
        End If

        'Total row
        If Rows.Count > HeaderRowCount Then
            ' Appended only when data rows exist; with 2 header rows and 10 rows, the total row
            ' becomes index 10.
            Rows.Count += 1
            CreateRowSumStyle(Rows.Count - 1, True)

            For c As Integer = 0 To HeaderColumnCount - 1
                SetData(Rows.Count - 1, c, "Total")
                ' Each header column copies the style of the first data row, HeaderRowCount, in
                ' that column.
                SetCellStyle(Rows.Count - 1, c, GetCellStyle(HeaderRowCount, c))
            Next

            ' The span covers header columns 0 to HeaderColumnCount - 1, so "Total" shows as one
            ' merged cell.
            Dim rng As New PivotRange(Rows.Count - 1, Rows.Count - 1, 0, HeaderColumnCount - 1)
            rng.Caption = "Total"
            SpanRanges.Add(rng)
        End If
    End Sub

End Class
