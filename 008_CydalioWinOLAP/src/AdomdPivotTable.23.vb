' Builds the merged header ranges of the pivot grid from the loaded axes, spanning the column axis
' (axis 0) first and then the row axis (axis 1) when one exists. For each axis, whether measures
' sit on it and the MeasurePosition setting pick either the hierarchy-span helpers or the
' measure-span helpers. When the row axis holds no measures and data rows exist, a "Total" row is
' appended below the data and added to SpanRanges.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Public Partial Class AdomdPivotTable
    Inherits PivotTable

#Region "Axis"

    Private Sub CreateSpanRanges()
        Dim measureCount As Integer
        Dim hasMeasures As Boolean
        Dim colHier As PivotHierarchy
        Dim rowHier As PivotHierarchy
        Dim totalRange As PivotRange
        Dim col As Integer
        Dim hierCount As Integer
        Dim rowCount As Integer
        Dim colCount As Integer
        Dim measureIndex As Integer

        ' Exits without changes when there is no data, no axis or no measure. The axis-count check
        ' must come before the code below, which indexes axis 0 without testing it.
        If Me.PivotData Is Nothing Then Exit Sub
        If Me.PivotData.PivotAxes Is Nothing Then Exit Sub
        If Me.PivotData.PivotAxes.Count <= 0 Then Exit Sub
        If Me.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

        measureCount = Me.PivotData.PivotMeasures.Count
        rowCount = Me.PivotData.GetRowCount(True)
        colCount = Me.PivotData.GetColumnCount(True)
        hasMeasures = Me.PivotData.PivotAxes(0).IsMeasuresDefined
        measureIndex = 0

        'Column axis
        If hasMeasures Then
            If Me.PivotData.PivotAxes(0).PivotHierarchies.Count > 0 Then
                For Each colHier In Me.PivotData.PivotAxes(0).PivotHierarchies
                    If colHier.Dimension.IsMeasure Then measureIndex = colHier.Position
                Next
                ' With measures on the column axis, only Both passes the measure count to
                ' SpanColumnMeasures. Auto, Columns and Rows span the hierarchies only.
                Select Case Me.PivotData.MeasurePosition
                    Case MeasurePositionEnum.Auto
                        SpanColumnHierarchies(Me.PivotData.PivotAxes(0).PivotHierarchies)
                    Case MeasurePositionEnum.Columns, MeasurePositionEnum.Rows
                        measureCount = 1
                        SpanColumnHierarchies(Me.PivotData.PivotAxes(0).PivotHierarchies)
                    Case MeasurePositionEnum.Both
                        SpanColumnMeasures(Me.PivotData.PivotAxes(0).PivotHierarchies, measureCount)
                End Select
            End If
        Else
            ' Without measures, one hierarchy goes to the single-hierarchy helper, and an axis
            ' with zero hierarchies gets no spans.
            hierCount = Me.PivotData.PivotAxes(0).PivotHierarchies.Count
            If hierCount = 1 Then
                SpanColumnHierarchy(Me.PivotData.PivotAxes(0).PivotHierarchies(0))
            ElseIf hierCount > 1 Then
                SpanColumnHierarchies(Me.PivotData.PivotAxes(0).PivotHierarchies)
            End If
        End If

        'Row axis
        If Me.PivotData.PivotAxes.Count <= 1 Then Exit Sub

        ' The count is taken again for the row axis. If several measures exist but axis 1 does not
        ' hold them, it drops to 1, so three measures on columns give 1 here.
        measureCount = Me.PivotData.PivotMeasures.Count
        If measureCount > 1 Then
            If Not Me.PivotData.PivotAxes(1).IsMeasuresDefined Then measureCount = 1
        End If
        hasMeasures = Me.PivotData.PivotAxes(1).IsMeasuresDefined
        measureIndex = 0

        If hasMeasures Then
            ' A row axis that holds measures and has only one hierarchy gets no row spans and no
            ' total row.
            If Me.PivotData.PivotAxes(1).PivotHierarchies.Count = 1 Then Exit Sub
            For Each rowHier In Me.PivotData.PivotAxes(1).PivotHierarchies
                If rowHier.Dimension.IsMeasure Then measureIndex = rowHier.Position
            Next
            Select Case Me.PivotData.MeasurePosition
                Case MeasurePositionEnum.Auto
                    SpanRowHierarchies(Me.PivotData.PivotAxes(1).PivotHierarchies)
                Case MeasurePositionEnum.Columns, MeasurePositionEnum.Rows
                    measureCount = 1
                    SpanRowHierarchies(Me.PivotData.PivotAxes(1).PivotHierarchies)
                Case MeasurePositionEnum.Both
                    SpanRowMeasures(Me.PivotData.PivotAxes(1).PivotHierarchies, measureCount)
            End Select
        Else
            hierCount = Me.PivotData.PivotAxes(1).PivotHierarchies.Count
            If hierCount = 1 Then
                ' A single one-level hierarchy returns right after spanning, so it never gets the
                ' grand total row. A multi-level one falls through to it.
                If Me.PivotData.PivotAxes(1).PivotHierarchies(0).Levels.Count = 1 Then
                    SpanRowHierarchy(Me.PivotData.PivotAxes(1).PivotHierarchies(0))
                    Exit Sub
                Else
                    SpanRowHierarchy(Me.PivotData.PivotAxes(1).PivotHierarchies(0))
                End If
            ElseIf hierCount > 1 Then
                SpanRowHierarchies(Me.PivotData.PivotAxes(1).PivotHierarchies)
            End If

            'Grand total row
            If Me.Rows.Count > Me.FirstDataRow Then
                Me.Rows.Count += 1
                CreateRowSumStyle(Me.Rows.Count - 1, True)
                For col = 0 To Me.ColumnCount - 1
                    Me.SetData(Me.Rows.Count - 1, col, "Total")
                    ' Each total cell takes the style of the FirstDataRow cell in the same column.
                    Me.SetCellStyle(Me.Rows.Count - 1, col, Me.GetCellStyle(Me.FirstDataRow, col))
                Next
                ' One range covers the whole new row, from column 0 to ColumnCount - 1.
                totalRange = New PivotRange(Me.Rows.Count - 1, Me.Rows.Count - 1, 0, Me.ColumnCount - 1)
                totalRange.Text = "Total"
                Me.SpanRanges.Add(totalRange)
            End If
        End If
    End Sub

#End Region

End Class
