' Builds the tooltip text for a sparkline at the edge of the pivot grid by collecting the cached
' cell values along the hovered row or column. SparklineMode and the sparkline's edge decide
' whether the hovered row is walked across the columns or the hovered column down the rows, and
' whether every visible measure is used or only the measure under the mouse. Each data cell
' becomes a RangeRow keyed by the members of the other axis and is merged into a RangeRows
' collection. Those members come from snapshot static members or ADOMD drill-down members,
' depending on QueryUsageMode. Captions of the hovered line's own members go into a string list,
' and both lists go to SalesPerHours along with the default measure.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' MyMouseRow and MyMouseCol are grid indexes of the hovered cell. Returns an empty string when
    ''' nothing can be collected: no column levels, no usable measure, a mouse line outside the
    ''' visible range, or no rows gathered.
    ''' </summary>
    Friend Function GetSparklineTooltip(ByVal MyPosition As SparklinePosition, ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer) As String
        ' Stays empty unless hr ends up with at least one row. It is returned unchanged on the
        ' early exit at the end.
        Dim ToolTipString As String = String.Empty

        Dim firstRow As Integer
        Dim firstCol As Integer
        Dim ColLevel As Integer
        Dim sb As CVStrings
        Dim rm As RangeMeasures
        Dim r As RangeRow
        Dim hr As RangeRows

        ' With no column levels there is nothing to lay out, so the method leaves before any
        ' scanning.
        ColLevel = Me.NumberOfColLevels
        If ColLevel <= 0 Then Return String.Empty

        ' Scans start at the first visible row and column, so cells before these indexes are never
        ' read. For example, with firstRow 3 and MyMouseRow 2, no row matches and the result is
        ' empty.
        firstRow = Me.VisibleRowIndex
        firstCol = Me.VisibleColIndex
        ' rm holds the measures each RangeRow is built with. hr collects the merged rows, and sb
        ' collects the hovered line's member captions.
        rm = New RangeMeasures
        hr = New RangeRows
        sb = New CVStrings

        ' Modes -2, -1 and 0 share one layout and mode 1 swaps the axes. For any other mode no
        ' case runs, hr stays empty and the method returns an empty string.
        Select Case CInt(Me.SparklineMode)
            Case -2, -1, 0
                ' A side sparkline in these modes covers the hovered row: every visible measure is
                ' gathered across its columns, and columns supply the member keys.
                If MyPosition = SparklinePosition.Left OrElse MyPosition = SparklinePosition.Right Then
                    For Each myMeasure As PivotMeasure In Me.PivotMeasures
                        If myMeasure.Visible Then
                            rm.Add(New RangeMeasure(myMeasure))
                        End If
                    Next

                    ' If no measure is visible there is nothing to show, so the method stops
                    ' before scanning.
                    If rm.Count <= 0 Then Return String.Empty

                    ' Every row from the first visible one is visited, but the two checks below
                    ' let only a data row equal to MyMouseRow through. Rows with UserData set are
                    ' skipped before the index test.
                    For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                        If Me.Rows(snapShotRowIndex).UserData IsNot Nothing Then Continue For
                        If snapShotRowIndex <> MyMouseRow Then Continue For

                        ' In this mode a row can hold cells of several measures. Each visible
                        ' measure is handled on its own by matching its UniqueName against the
                        ' PivotMeasure that GetValue returns for each cell.
                        For Each myMeasure As PivotMeasure In Me.PivotMeasures
                            If Not myMeasure.Visible Then Continue For

                            ' The first pass only counts cached non-null values of this measure on
                            ' the row. A measure with no values on the row is skipped, so it adds
                            ' no RangeRows, but the row's captions are still added after the
                            ' measure loop.
                            Dim valueCount As Integer = 0
                            For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                                If Me.Cols(snapShotColIndex).UserData Is Nothing Then
                                    Dim cellMeasure As PivotMeasure = CType(Me.GetValue(snapShotRowIndex, snapShotColIndex), PivotMeasure)
                                    If cellMeasure IsNot Nothing AndAlso myMeasure.UniqueName = cellMeasure.UniqueName Then
                                        Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                        If cellValue IsNot Nothing Then valueCount += 1
                                    End If
                                End If
                            Next

                            If valueCount <= 0 Then Continue For

                            ' The second pass repeats the same cell filter and builds one RangeRow
                            ' per matching cell, including cells whose cached value is null.
                            For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                                If Me.Cols(snapShotColIndex).UserData Is Nothing Then
                                    Dim cellMeasure As PivotMeasure = CType(Me.GetValue(snapShotRowIndex, snapShotColIndex), PivotMeasure)
                                    If cellMeasure IsNot Nothing AndAlso myMeasure.UniqueName = cellMeasure.UniqueName Then
                                        Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                        ' Each cell starts a fresh RangeRow over the same rm. Its
                                        ' Items are filled with the column's members to identify
                                        ' where the value belongs.
                                        r = New RangeRow(rm)

                                        ' Snapshot mode reads stored StaticMember lists (level
                                        ' name in LN). Other modes read AdomdClient Member objects
                                        ' (level name in LevelName), so each branch tests a
                                        ' different property for the same level string.
                                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                                            Dim mList As StaticMembers = GetSnapshotElements_Column(snapShotColIndex, False)
                                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                                For Each m As StaticMember In mList
                                                    ' Members on the measures pseudo-level are left out,
                                                    ' so rows are keyed only by real dimension members;
                                                    ' the measure is tracked separately through rm and
                                                    ' r.Values.
                                                    If m.LN <> "[Measures].[MeasuresLevel]" Then
                                                        r.Items.Add(New RangeRowMember(m, PivotAxisIndex.Columns))
                                                    End If
                                                Next
                                            End If
                                        Else
                                            Dim mems As AdomdMembers = GetDrillDownElements_Column(snapShotColIndex, False)
                                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                                For Each mem As Member In mems
                                                    If mem.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        r.Items.Add(New RangeRowMember(mem, PivotAxisIndex.Columns))
                                                    End If
                                                Next
                                            End If
                                        End If

                                        ' A row with no member items is not added to hr. The value
                                        ' below is then written to a row that never reaches the
                                        ' result.
                                        If r.Items.Count > 0 Then
                                            ' The code continues with the row that Add returns,
                                            ' not the one just built. The value is therefore
                                            ' stored on whatever row hr hands back for these
                                            ' items.
                                            r = CType(hr.Add(r, True), RangeRow)
                                        End If

                                        ' Null cache entries leave that measure's slot in the row
                                        ' untouched. The row itself may already have been added.
                                        If cellValue IsNot Nothing Then
                                            r.Values(cellMeasure.UniqueName).Value = cellValue
                                        End If
                                    End If
                                End If
                            Next
                        Next

                        ' After all measures are processed, the hovered row's own member captions
                        ' are appended to sb. In snapshot mode the caption is read from CP,
                        ' otherwise from the ADOMD Member caption.
                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                            Dim mList As StaticMembers = GetSnapshotElements_Row(snapShotRowIndex, False)
                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                For Each m As StaticMember In mList
                                    sb.Add(m.CP)
                                Next
                            End If
                        Else
                            Dim mems As AdomdMembers = GetDrillDownElements_Row(snapShotRowIndex, False)
                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                For Each mem As Member In mems
                                    sb.Add(mem.Caption)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyPosition = SparklinePosition.Header OrElse MyPosition = SparklinePosition.Footer Then
                    ' A header or footer sparkline in these modes covers only the measure of the
                    ' hovered cell. If that cell holds no PivotMeasure or the measure is hidden,
                    ' the result is empty.
                    Dim mouseMeasure As PivotMeasure = CType(Me.GetValue(MyMouseRow, MyMouseCol), PivotMeasure)
                    If mouseMeasure Is Nothing Then Return String.Empty
                    If Not mouseMeasure.Visible Then Return String.Empty

                    ' rm holds just this one measure, so every row built below carries a single
                    ' value slot.
                    rm.Add(New RangeMeasure(mouseMeasure))
                    If rm.Count <= 0 Then Return String.Empty

                    ' Walks the visible columns to find the hovered one. Columns with UserData set
                    ' are skipped even when they are the hovered column.
                    For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                        If Me.Cols(snapShotColIndex).UserData IsNot Nothing Then Continue For
                        If snapShotColIndex <> MyMouseCol Then Continue For

                        ' Counts cached non-null values down the column without checking which
                        ' measure each cell holds. An all-null column is skipped entirely,
                        ' including its captions.
                        Dim valueCount As Integer = 0
                        For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                            If Me.Rows(snapShotRowIndex).UserData Is Nothing Then
                                Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                If cellValue IsNot Nothing Then valueCount += 1
                            End If
                        Next

                        If valueCount <= 0 Then Continue For

                        ' Builds one RangeRow per data row of the hovered column, keyed by that
                        ' row's members.
                        For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                            If Me.Rows(snapShotRowIndex).UserData Is Nothing Then
                                Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                r = New RangeRow(rm)

                                If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                                    Dim mList As StaticMembers = GetSnapshotElements_Row(snapShotRowIndex, False)
                                    If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                        For Each m As StaticMember In mList
                                            If m.LN <> "[Measures].[MeasuresLevel]" Then
                                                r.Items.Add(New RangeRowMember(m, PivotAxisIndex.Rows))
                                            End If
                                        Next
                                    End If
                                Else
                                    Dim mems As AdomdMembers = GetDrillDownElements_Row(snapShotRowIndex, False)
                                    If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                        For Each mem As Member In mems
                                            If mem.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                r.Items.Add(New RangeRowMember(mem, PivotAxisIndex.Rows))
                                            End If
                                        Next
                                    End If
                                End If

                                If r.Items.Count > 0 Then
                                    r = CType(hr.Add(r, True), RangeRow)
                                End If

                                If cellValue IsNot Nothing Then
                                    ' Every cell's value is stored under the hovered measure's
                                    ' name, even if GetValue would report another measure for that
                                    ' cell.
                                    r.Values(mouseMeasure.UniqueName).Value = cellValue
                                End If
                            End If
                        Next

                        ' The hovered column's own member captions go to sb once its rows have
                        ' been gathered.
                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                            Dim mList As StaticMembers = GetSnapshotElements_Column(snapShotColIndex, False)
                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                For Each m As StaticMember In mList
                                    sb.Add(m.CP)
                                Next
                            End If
                        Else
                            Dim mems As AdomdMembers = GetDrillDownElements_Column(snapShotColIndex, False)
                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                For Each mem As Member In mems
                                    sb.Add(mem.Caption)
                                Next
                            End If
                        End If
                    Next
                End If

            ' Mode 1 swaps the axes: header and footer sparklines gather every visible measure
            ' down the hovered column, and side sparklines use only the hovered cell's measure
            ' along its row.
            Case 1
                If MyPosition = SparklinePosition.Header OrElse MyPosition = SparklinePosition.Footer Then
                    For Each myMeasure As PivotMeasure In Me.PivotMeasures
                        If myMeasure.Visible Then
                            rm.Add(New RangeMeasure(myMeasure))
                        End If
                    Next

                    If rm.Count <= 0 Then Return String.Empty

                    For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                        If Me.Cols(snapShotColIndex).UserData IsNot Nothing Then Continue For
                        If snapShotColIndex <> MyMouseCol Then Continue For

                        ' Same two-pass scheme as the side case above, transposed. The count pass
                        ' skips a measure with no cached values in this column, and the build pass
                        ' keys each RangeRow by row members.
                        For Each myMeasure As PivotMeasure In Me.PivotMeasures
                            If Not myMeasure.Visible Then Continue For

                            Dim valueCount As Integer = 0
                            For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                                If Me.Rows(snapShotRowIndex).UserData Is Nothing Then
                                    Dim cellMeasure As PivotMeasure = CType(Me.GetValue(snapShotRowIndex, snapShotColIndex), PivotMeasure)
                                    If cellMeasure IsNot Nothing AndAlso myMeasure.UniqueName = cellMeasure.UniqueName Then
                                        Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                        If cellValue IsNot Nothing Then valueCount += 1
                                    End If
                                End If
                            Next

                            ' Skipping here drops only this measure; the column's captions are
                            ' still added after the measure loop.
                            If valueCount <= 0 Then Continue For

                            For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                                If Me.Rows(snapShotRowIndex).UserData Is Nothing Then
                                    Dim cellMeasure As PivotMeasure = CType(Me.GetValue(snapShotRowIndex, snapShotColIndex), PivotMeasure)
                                    If cellMeasure IsNot Nothing AndAlso myMeasure.UniqueName = cellMeasure.UniqueName Then
                                        Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                        r = New RangeRow(rm)

                                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                                            Dim mList As StaticMembers = GetSnapshotElements_Row(snapShotRowIndex, False)
                                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                                For Each m As StaticMember In mList
                                                    If m.LN <> "[Measures].[MeasuresLevel]" Then
                                                        r.Items.Add(New RangeRowMember(m, PivotAxisIndex.Rows))
                                                    End If
                                                Next
                                            End If
                                        Else
                                            Dim mems As AdomdMembers = GetDrillDownElements_Row(snapShotRowIndex, False)
                                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                                For Each mem As Member In mems
                                                    If mem.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        r.Items.Add(New RangeRowMember(mem, PivotAxisIndex.Rows))
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If r.Items.Count > 0 Then
                                            r = CType(hr.Add(r, True), RangeRow)
                                        End If

                                        If cellValue IsNot Nothing Then
                                            r.Values(cellMeasure.UniqueName).Value = cellValue
                                        End If
                                    End If
                                End If
                            Next
                        Next

                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                            Dim mList As StaticMembers = GetSnapshotElements_Column(snapShotColIndex, False)
                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                For Each m As StaticMember In mList
                                    sb.Add(m.CP)
                                Next
                            End If
                        Else
                            Dim mems As AdomdMembers = GetDrillDownElements_Column(snapShotColIndex, False)
                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                For Each mem As Member In mems
                                    sb.Add(mem.Caption)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyPosition = SparklinePosition.Left OrElse MyPosition = SparklinePosition.Right Then
                    ' Mirrors the header case of the other modes: only the measure under the
                    ' mouse, read along the hovered row.
                    Dim mouseMeasure As PivotMeasure = CType(Me.GetValue(MyMouseRow, MyMouseCol), PivotMeasure)
                    If mouseMeasure Is Nothing Then Return String.Empty
                    If Not mouseMeasure.Visible Then Return String.Empty

                    rm.Add(New RangeMeasure(mouseMeasure))
                    If rm.Count <= 0 Then Return String.Empty

                    ' Only the data row equal to MyMouseRow is processed, and only from firstRow
                    ' on.
                    For snapShotRowIndex As Integer = firstRow To Me.Rows.Count - 1
                        If Me.Rows(snapShotRowIndex).UserData IsNot Nothing Then Continue For
                        If snapShotRowIndex <> MyMouseRow Then Continue For

                        ' Cells are counted without a measure match. A row with no cached values
                        ' is skipped together with its captions.
                        Dim valueCount As Integer = 0
                        For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                            If Me.Cols(snapShotColIndex).UserData Is Nothing Then
                                Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                                If cellValue IsNot Nothing Then valueCount += 1
                            End If
                        Next

                        If valueCount <= 0 Then Continue For

                        ' Every data column of the row yields a RangeRow keyed by column members,
                        ' whatever measure the cell holds.
                        For snapShotColIndex As Integer = firstCol To Me.Cols.Count - 1
                            If Me.Cols(snapShotColIndex).UserData IsNot Nothing Then Continue For
                            Dim cellValue As Object = Me.GetValueFromCache(snapShotRowIndex, snapShotColIndex)
                            r = New RangeRow(rm)

                            If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                                Dim mList As StaticMembers = GetSnapshotElements_Column(snapShotColIndex, False)
                                If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                    For Each m As StaticMember In mList
                                        If m.LN <> "[Measures].[MeasuresLevel]" Then
                                            r.Items.Add(New RangeRowMember(m, PivotAxisIndex.Columns))
                                        End If
                                    Next
                                End If
                            Else
                                Dim mems As AdomdMembers = GetDrillDownElements_Column(snapShotColIndex, False)
                                If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                    For Each mem As Member In mems
                                        If mem.LevelName <> "[Measures].[MeasuresLevel]" Then
                                            r.Items.Add(New RangeRowMember(mem, PivotAxisIndex.Columns))
                                        End If
                                    Next
                                End If
                            End If

                            If r.Items.Count > 0 Then
                                r = CType(hr.Add(r, True), RangeRow)
                            End If

                            If cellValue IsNot Nothing Then
                                ' As in the header case, each value goes under the hovered
                                ' measure's name rather than the cell's own measure.
                                r.Values(mouseMeasure.UniqueName).Value = cellValue
                            End If
                        Next

                        ' The hovered row's captions are gathered last, after its columns are
                        ' processed.
                        If Me.QueryUsageMode = QueryUsageMode.Snapshot Then
                            Dim mList As StaticMembers = GetSnapshotElements_Row(snapShotRowIndex, False)
                            If mList IsNot Nothing AndAlso mList.Count > 0 Then
                                For Each m As StaticMember In mList
                                    sb.Add(m.CP)
                                Next
                            End If
                        Else
                            Dim mems As AdomdMembers = GetDrillDownElements_Row(snapShotRowIndex, False)
                            If mems IsNot Nothing AndAlso mems.Count > 0 Then
                                For Each mem As Member In mems
                                    sb.Add(mem.Caption)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select

        ' No rows gathered means nothing to format, so the still-empty ToolTipString is returned
        ' without calling SalesPerHours.
        If hr.Count = 0 Then Return ToolTipString

        ' The tooltip text is whatever SalesPerHours builds from the merged rows, the captions and
        ' the default measure.
        ToolTipString = SalesPerHours(hr, sb, Me.DefaultMeasure)
        Return ToolTipString
    End Function

End Class
