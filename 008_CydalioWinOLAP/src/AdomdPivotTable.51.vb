' Builds a PivotGraph3DData of values and labels for one measure from the pivot table's snapshot,
' a flat grid whose first SnapshotFixedRows rows and SnapshotFixedColumns columns hold header
' members and whose other cells hold data. After the guard checks, the axis titles come from the
' snapshot's row and column hierarchies. The work then splits on whether one or several measures
' are selected and on which axis carries the measures. Each branch walks the data rows and
' columns, writes numeric values into ZValues at compact running counters, and reads label
' captions from the header cells of the same grid. The method only reads snapshot state;
' everything it builds lives in the returned object.
Imports Cydalio.Olap
Imports Cydalio.Common.Strings

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Data methods"
    ''' <summary>
    ''' Returns the empty, uninitialized graph object when there is no snapshot, when the snapshot
    ''' does not have exactly two axes, or when no measure is selected, so every return is a
    ''' non-null instance. With several selected measures, MySourceMeasure picks which cells are
    ''' charted and must not be Nothing, because its UniqueName is read whenever a cell's measure is
    ''' found. With a single selected measure it serves only as a fallback row caption, and Nothing
    ''' is tolerated there.
    ''' </summary>
    Private Function GetGraphData3DForSnapShotTable(ByVal MySourceMeasure As Cydalio.Olap.Data.PivotMeasure) As Cydalio.Olap.Data.PivotGraph3DData
        ' Created before the guards, so each early exit returns this empty instance rather than
        ' Nothing.
        Dim GraphData3D As New Cydalio.Olap.Data.PivotGraph3DData
        If Me.SnapShot Is Nothing Then
            Return GraphData3D
        End If
        ' Axis 0 is read as the columns and axis 1 as the rows below, so both must exist.
        If Not Me.SnapShot.Axes.Count = 2 Then
            Return GraphData3D
        End If
        If Me.SelectedMeasures Is Nothing Then
            Return GraphData3D
        End If
        If Me.SelectedMeasures.Count <= 0 Then
            Return GraphData3D
        End If

        Dim MeasuresCount As Integer = Me.SelectedMeasures.Count
        Dim FixedRows As Integer = Me.SnapshotFixedRows
        Dim FixedColumns As Integer = Me.SnapshotFixedColumns
        Dim RowsCount As Integer = 0
        Dim ColumnsCount As Integer = 0
        Dim RowsCaption As String = ""
        Dim ColumnsCaption As String = ""
        ' GraphValues is taken from ZValues only after Initialize. In the multi-measure path, a
        ' measures axis outside the listed cases leaves it unassigned, and the graph is returned
        ' with titles but without Initialize.
        Dim GraphValues As Array

        ' Joins the CP values of every hierarchy except "[Measures]" with "|". For example, CP
        ' values "Product" and "Region" give "Product|Region". Measures are skipped because they
        ' get their own labels.
        For Each RowsHierarchy As Cydalio.Olap.Data.StaticHierarchy In Me.SnapShot.Axes(1).Hierarchies
            If Not String.Equals(RowsHierarchy.UN, "[Measures]") Then
                If Not String.IsNullOrEmpty(RowsCaption) Then
                    RowsCaption = RowsCaption & "|"
                End If
                RowsCaption = RowsCaption & RowsHierarchy.CP
            End If
        Next

        ' Same join for axis 0, which supplies the column title.
        For Each ColumnsHierarchy As Cydalio.Olap.Data.StaticHierarchy In Me.SnapShot.Axes(0).Hierarchies
            If Not String.Equals(ColumnsHierarchy.UN, "[Measures]") Then
                If Not String.IsNullOrEmpty(ColumnsCaption) Then
                    ColumnsCaption = ColumnsCaption & "|"
                End If
                ColumnsCaption = ColumnsCaption & ColumnsHierarchy.CP
            End If
        Next

        GraphData3D.RowsTitle = RowsCaption
        GraphData3D.ColumnsTitle = ColumnsCaption

        ' With one measure, every data cell belongs to it, so the full data size of the snapshot
        ' is used and no per-cell measure check is needed.
        If MeasuresCount = 1 Then
            Dim RowCounter As Integer = 0
            Dim ColumnCounter As Integer = 0
            RowsCount = Me.SnapshotDataRowsCount
            ColumnsCount = Me.SnapshotDataColumnsCount
            ' Sized from the data counts, which exclude the fixed header rows and columns.
            GraphData3D.Initialize(RowsCount, ColumnsCount)
            GraphValues = CType(GraphData3D.ZValues, Array)

            ' Both single-measure cases fill values the same way; they differ only in how a row
            ' label is built and when it is added. There is no Case Else, so other axis values
            ' leave the initialized grid empty and unlabeled.
            Select Case Me.SnapShotMeasuresAxis
                Case Solutions.Common.Axis.NONE, Solutions.Common.Axis.COLUMNS
                    ' Data rows start after the fixed header rows. Only rows whose Node is Nothing
                    ' are charted, and RowCounter counts only those, so skipped rows leave no gaps
                    ' in ZValues.
                    For RowIndex As Integer = FixedRows To Me.SnapshotRows.Count - 1
                        If Me.SnapshotRows(RowIndex).Node Is Nothing Then
                            ' Counters are raised before any write, so the first value lands at
                            ' index 1 in each dimension of ZValues, not 0. ColumnCounter restarts
                            ' for each charted row.
                            RowCounter = RowCounter + 1
                            ColumnCounter = 0
                            For ColumnIndex As Integer = FixedColumns To Me.SnapshotColumns.Count - 1
                                ' The exact-type test (GetType Is) accepts only StaticCell itself,
                                ' not subclasses. Other items or empty slots in the data area are
                                ' passed over without advancing ColumnCounter.
                                If Not Me.SnapshotItem(RowIndex, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(RowIndex, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then
                                    ' A Nothing value is skipped and takes no column slot, so
                                    ' later values in that row move up one counter position.
                                    Dim CellValue As Object = Me.SnapshotAxisCells(RowIndex, ColumnIndex).IntersectionValue
                                    If Not CellValue Is Nothing Then
                                        ColumnCounter = ColumnCounter + 1
                                        ' Writes 0 as a default, which the clamped value below
                                        ' then overwrites.
                                        GraphValues.SetValue(0, RowCounter, ColumnCounter)
                                        If Not CellValue Is Nothing Then
                                            ' CDbl throws InvalidCastException for values that
                                            ' cannot convert to Double. Values below -1.0E+308,
                                            ' such as negative infinity, are stored as 0. Values
                                            ' above 1.0E+308, such as positive infinity, are
                                            ' stored as 1.0E+308. Anything in between, e.g.
                                            ' 1234.5, is stored unchanged.
                                            If CDbl(CellValue) < -1.0E+308 Then
                                                GraphValues.SetValue(0, RowCounter, ColumnCounter)
                                            ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                GraphValues.SetValue(1.0E+308, RowCounter, ColumnCounter)
                                            Else
                                                GraphValues.SetValue(CDbl(CellValue), RowCounter, ColumnCounter)
                                            End If
                                        End If
                                    End If
                                End If

                                ' The column label is built for every data column of the row,
                                ' whether or not its cell held a value, by scanning the fixed
                                ' header rows above this column.
                                Dim ColumnMembers As New Cydalio.Olap.Data.StaticMembers
                                Dim MeasureCaption As String = String.Empty
                                For HeaderRow As Integer = 0 To FixedRows - 1
                                    If Not Me.SnapshotItem(HeaderRow, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(HeaderRow, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                        Dim HeaderMember As Cydalio.Olap.Data.StaticMember = CType(Me.SnapshotItem(HeaderRow, ColumnIndex), Cydalio.Olap.Data.StaticMember)
                                        ' Members of the measures level supply only a fallback
                                        ' caption, and the last one found wins. All other header
                                        ' members go into the composite column caption.
                                        If Not String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                            ColumnMembers.Add(HeaderMember, True)
                                        ElseIf String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MeasureCaption = HeaderMember.CP
                                        End If
                                    End If
                                Next

                                ' The members' caption is preferred. The measure caption is used
                                ' only when no other header members exist, e.g. a column headed
                                ' only by a measure. A column with neither gets no label.
                                Dim ColumnCaption As String = ColumnMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(ColumnCaption) Then
                                    ' Labels carry the grid ColumnIndex, not ColumnCounter, so
                                    ' they refer to snapshot positions rather than ZValues
                                    ' positions.
                                    GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(ColumnCaption, ColumnCaption, ColumnIndex, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                    GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(MeasureCaption, MeasureCaption, ColumnIndex, Nothing, 0))
                                End If
                            Next

                            ' Collects the CP values of the header members to the left of this
                            ' row, in header-column order.
                            Dim RowCaptions As New CVStrings
                            For HeaderColumn As Integer = 0 To FixedColumns - 1
                                If Not Me.SnapshotItem(RowIndex, HeaderColumn) Is Nothing AndAlso Me.SnapshotItem(RowIndex, HeaderColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                    RowCaptions.Add(CType(Me.SnapshotItem(RowIndex, HeaderColumn), Cydalio.Olap.Data.StaticMember).CP)
                                End If
                            Next

                            Dim RowCaption As String = RowCaptions.ToString()
                            ' When the row has no header members, the source measure's Caption
                            ' stands in, provided one was passed.
                            If String.IsNullOrEmpty(RowCaption) AndAlso Not MySourceMeasure Is Nothing Then
                                RowCaption = MySourceMeasure.Caption
                            End If
                            If Not String.IsNullOrEmpty(RowCaption) Then
                                ' In this case a row label is added for every charted row that
                                ' yields a caption, even if none of its cells held a value.
                                GraphData3D.RowLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(RowCaption, RowCaption, RowIndex, Nothing, 0))
                            End If
                        End If
                    Next

                ' Values are filled as in the case above. Here row labels come from StaticMembers
                ' and are added only when the row contributed at least one value.
                Case Solutions.Common.Axis.ROWS
                    For RowIndex As Integer = FixedRows To Me.SnapshotRows.Count - 1
                        If Me.SnapshotRows(RowIndex).Node Is Nothing Then
                            RowCounter = RowCounter + 1
                            ColumnCounter = 0
                            For ColumnIndex As Integer = FixedColumns To Me.SnapshotColumns.Count - 1
                                If Not Me.SnapshotItem(RowIndex, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(RowIndex, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then
                                    Dim CellValue As Object = Me.SnapshotAxisCells(RowIndex, ColumnIndex).IntersectionValue
                                    If Not CellValue Is Nothing Then
                                        ColumnCounter = ColumnCounter + 1
                                        GraphValues.SetValue(0, RowCounter, ColumnCounter)
                                        If Not CellValue Is Nothing Then
                                            If CDbl(CellValue) < -1.0E+308 Then
                                                GraphValues.SetValue(0, RowCounter, ColumnCounter)
                                            ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                GraphValues.SetValue(1.0E+308, RowCounter, ColumnCounter)
                                            Else
                                                GraphValues.SetValue(CDbl(CellValue), RowCounter, ColumnCounter)
                                            End If
                                        End If
                                    End If
                                End If

                                Dim ColumnMembers As New Cydalio.Olap.Data.StaticMembers
                                Dim MeasureCaption As String = String.Empty
                                For HeaderRow As Integer = 0 To FixedRows - 1
                                    If Not Me.SnapshotItem(HeaderRow, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(HeaderRow, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                        Dim HeaderMember As Cydalio.Olap.Data.StaticMember = CType(Me.SnapshotItem(HeaderRow, ColumnIndex), Cydalio.Olap.Data.StaticMember)
                                        If Not String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                            ColumnMembers.Add(HeaderMember, True)
                                        ElseIf String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MeasureCaption = HeaderMember.CP
                                        End If
                                    End If
                                Next

                                Dim ColumnCaption As String = ColumnMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(ColumnCaption) Then
                                    GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(ColumnCaption, ColumnCaption, ColumnIndex, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                    GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(MeasureCaption, MeasureCaption, ColumnIndex, Nothing, 0))
                                End If
                            Next

                            ' ColumnCounter above 0 means at least one value was written for this
                            ' row.
                            If ColumnCounter > 0 Then
                                Dim RowMembers As New Cydalio.Olap.Data.StaticMembers
                                For HeaderColumn As Integer = 0 To FixedColumns - 1
                                    If Not Me.SnapshotItem(RowIndex, HeaderColumn) Is Nothing AndAlso Me.SnapshotItem(RowIndex, HeaderColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                        RowMembers.Add(CType(Me.SnapshotItem(RowIndex, HeaderColumn), Cydalio.Olap.Data.StaticMember), True)
                                    End If
                                Next

                                ' GetCaption(False) is tried first; GetCaption(True) is used only
                                ' when that returns an empty caption.
                                Dim RowCaption As String = RowMembers.GetCaption(False)
                                If String.IsNullOrEmpty(RowCaption) Then
                                    RowCaption = RowMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(RowCaption) Then
                                    GraphData3D.RowLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(RowCaption, RowCaption, RowIndex, Nothing, 0))
                                End If
                            End If
                        End If
                    Next
            End Select
        Else
            ' With several measures, only cells whose measure matches MySourceMeasure by
            ' UniqueName are charted, so the matches are counted first to size the grid.
            Dim MeasureRowCounter As Integer = 0
            Dim MeasureColumnCounter As Integer = 0

            Select Case Me.SnapShotMeasuresAxis
                ' With measures on columns, or on no axis, every data row can hold the source
                ' measure. Rows therefore keep the full data count, and only columns are counted.
                Case Solutions.Common.Axis.NONE, Solutions.Common.Axis.COLUMNS
                    RowsCount = Me.SnapshotDataRowsCount
                    ColumnsCount = 0
                    Dim ColumnMeasure As Cydalio.Olap.Data.PivotMeasure = Nothing
                    ' The measure is read from the first data row (FixedRows) of each column. For
                    ' example, six data columns alternating two measures, with the source measure
                    ' first, give ColumnsCount 3.
                    For ColumnIndex As Integer = FixedColumns To Me.SnapshotColumns.Count - 1
                        ColumnMeasure = CType(Me.SnapshotMeasure(FixedRows, ColumnIndex), Cydalio.Olap.Data.PivotMeasure)
                        ' String.Equals compares ordinally and case-sensitively, and a Nothing
                        ' measure at that position is not counted.
                        If Not ColumnMeasure Is Nothing AndAlso String.Equals(ColumnMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                            ColumnsCount = ColumnsCount + 1
                        End If
                    Next

                    GraphData3D.Initialize(RowsCount, ColumnsCount)
                    GraphValues = CType(GraphData3D.ZValues, Array)

                    ' Values land at MeasureColumnCounter positions 1 to ColumnsCount, counting
                    ' only matching non-empty cells. Columns of other measures are skipped and get
                    ' no label.
                    For RowIndex As Integer = FixedRows To Me.SnapshotRows.Count - 1
                        If Me.SnapshotRows(RowIndex).Node Is Nothing Then
                            MeasureRowCounter = MeasureRowCounter + 1
                            MeasureColumnCounter = 0
                            For ColumnIndex As Integer = FixedColumns To Me.SnapshotColumns.Count - 1
                                If Not Me.SnapshotItem(RowIndex, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(RowIndex, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then
                                    Dim CellValue As Object = Me.SnapshotAxisCells(RowIndex, ColumnIndex).IntersectionValue
                                    If Not CellValue Is Nothing Then
                                        ' The measure is read again for each cell, at the cell's
                                        ' own row rather than at FixedRows.
                                        ColumnMeasure = CType(Me.SnapshotMeasure(RowIndex, ColumnIndex), Cydalio.Olap.Data.PivotMeasure)
                                        If Not ColumnMeasure Is Nothing AndAlso String.Equals(ColumnMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                            MeasureColumnCounter = MeasureColumnCounter + 1
                                            GraphValues.SetValue(0, MeasureRowCounter, MeasureColumnCounter)
                                            If Not CellValue Is Nothing Then
                                                If CDbl(CellValue) < -1.0E+308 Then
                                                    GraphValues.SetValue(0, MeasureRowCounter, MeasureColumnCounter)
                                                ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                    GraphValues.SetValue(1.0E+308, MeasureRowCounter, MeasureColumnCounter)
                                                Else
                                                    GraphValues.SetValue(CDbl(CellValue), MeasureRowCounter, MeasureColumnCounter)
                                                End If
                                            End If

                                            ' Unlike the single-measure branch, a column label is
                                            ' added only for a cell that was just charted, so
                                            ' there is at most one label per written value.
                                            Dim ColumnMembers As New Cydalio.Olap.Data.StaticMembers
                                            Dim MeasureCaption As String = String.Empty
                                            For HeaderRow As Integer = 0 To FixedRows - 1
                                                If Not Me.SnapshotItem(HeaderRow, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(HeaderRow, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                                    Dim HeaderMember As Cydalio.Olap.Data.StaticMember = CType(Me.SnapshotItem(HeaderRow, ColumnIndex), Cydalio.Olap.Data.StaticMember)
                                                    If Not String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        ColumnMembers.Add(HeaderMember, True)
                                                    ElseIf String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        MeasureCaption = HeaderMember.CP
                                                    End If
                                                End If
                                            Next

                                            Dim ColumnCaption As String = ColumnMembers.GetCaption(False)
                                            If Not String.IsNullOrEmpty(ColumnCaption) Then
                                                GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(ColumnCaption, ColumnCaption, ColumnIndex, Nothing, 0))
                                            ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                                GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(MeasureCaption, MeasureCaption, ColumnIndex, Nothing, 0))
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' A row gets a label only if it produced at least one value for the
                            ' source measure.
                            If MeasureColumnCounter > 0 Then
                                Dim RowMembers As New Cydalio.Olap.Data.StaticMembers
                                For HeaderColumn As Integer = 0 To FixedColumns - 1
                                    If Not Me.SnapshotItem(RowIndex, HeaderColumn) Is Nothing AndAlso Me.SnapshotItem(RowIndex, HeaderColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                        RowMembers.Add(CType(Me.SnapshotItem(RowIndex, HeaderColumn), Cydalio.Olap.Data.StaticMember), True)
                                    End If
                                Next

                                Dim RowCaption As String = RowMembers.GetCaption(False)
                                If String.IsNullOrEmpty(RowCaption) Then
                                    RowCaption = RowMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(RowCaption) Then
                                    GraphData3D.RowLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(RowCaption, RowCaption, RowIndex, Nothing, 0))
                                End If
                            End If
                        End If
                    Next

                ' With measures on rows, columns keep the full data count, and rows are counted by
                ' the measure found at the first data column (FixedColumns) of each row.
                Case Solutions.Common.Axis.ROWS
                    ColumnsCount = Me.SnapshotDataColumnsCount
                    RowsCount = 0
                    Dim RowMeasure As Cydalio.Olap.Data.PivotMeasure = Nothing
                    ' Example: data rows A-Sales, A-Cost, B-Sales, B-Cost with Sales as the source
                    ' measure give RowsCount 2.
                    For RowIndex As Integer = FixedRows To Me.SnapshotRows.Count - 1
                        RowMeasure = CType(Me.SnapshotMeasure(RowIndex, FixedColumns), Cydalio.Olap.Data.PivotMeasure)
                        If Not RowMeasure Is Nothing AndAlso String.Equals(RowMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                            RowsCount = RowsCount + 1
                        End If
                    Next

                    GraphData3D.Initialize(RowsCount, ColumnsCount)
                    GraphValues = CType(GraphData3D.ZValues, Array)

                    ' RowStarted makes MeasureRowCounter advance only on the first matching value
                    ' in a row. Rows of other measures, or rows with no values, therefore take no
                    ' row in ZValues; in the example above, A-Sales and B-Sales land at rows 1 and
                    ' 2.
                    Dim RowStarted As Boolean = False
                    For RowIndex As Integer = FixedRows To Me.SnapshotRows.Count - 1
                        If Me.SnapshotRows(RowIndex).Node Is Nothing Then
                            RowStarted = False
                            ' MeasureColumnCounter restarts for each row and later shows whether
                            ' the row produced anything.
                            MeasureColumnCounter = 0
                            For ColumnIndex As Integer = FixedColumns To Me.SnapshotColumns.Count - 1
                                If Not Me.SnapshotItem(RowIndex, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(RowIndex, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then
                                    Dim CellValue As Object = Me.SnapshotAxisCells(RowIndex, ColumnIndex).IntersectionValue
                                    If Not CellValue Is Nothing Then
                                        RowMeasure = CType(Me.SnapshotMeasure(RowIndex, ColumnIndex), Cydalio.Olap.Data.PivotMeasure)
                                        If Not RowMeasure Is Nothing AndAlso String.Equals(RowMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                            If Not RowStarted Then
                                                RowStarted = True
                                                MeasureRowCounter = MeasureRowCounter + 1
                                            End If
                                            MeasureColumnCounter = MeasureColumnCounter + 1
                                            GraphValues.SetValue(0, MeasureRowCounter, MeasureColumnCounter)
                                            If Not CellValue Is Nothing Then
                                                If CDbl(CellValue) < -1.0E+308 Then
                                                    GraphValues.SetValue(0, MeasureRowCounter, MeasureColumnCounter)
                                                ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                    GraphValues.SetValue(1.0E+308, MeasureRowCounter, MeasureColumnCounter)
                                                Else
                                                    GraphValues.SetValue(CDbl(CellValue), MeasureRowCounter, MeasureColumnCounter)
                                                End If
                                            End If

                                            Dim ColumnMembers As New Cydalio.Olap.Data.StaticMembers
                                            Dim MeasureCaption As String = String.Empty
                                            For HeaderRow As Integer = 0 To FixedRows - 1
                                                If Not Me.SnapshotItem(HeaderRow, ColumnIndex) Is Nothing AndAlso Me.SnapshotItem(HeaderRow, ColumnIndex).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                                    Dim HeaderMember As Cydalio.Olap.Data.StaticMember = CType(Me.SnapshotItem(HeaderRow, ColumnIndex), Cydalio.Olap.Data.StaticMember)
                                                    If Not String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        ColumnMembers.Add(HeaderMember, True)
                                                    ElseIf String.Equals(HeaderMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        MeasureCaption = HeaderMember.CP
                                                    End If
                                                End If
                                            Next

                                            Dim ColumnCaption As String = ColumnMembers.GetCaption(False)
                                            If Not String.IsNullOrEmpty(ColumnCaption) Then
                                                GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(ColumnCaption, ColumnCaption, ColumnIndex, Nothing, 0))
                                            ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                                GraphData3D.ColumnLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(MeasureCaption, MeasureCaption, ColumnIndex, Nothing, 0))
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' Same rule as the other branches: only rows that produced at least
                            ' one value are labeled.
                            If MeasureColumnCounter > 0 Then
                                Dim RowMembers As New Cydalio.Olap.Data.StaticMembers
                                For HeaderColumn As Integer = 0 To FixedColumns - 1
                                    If Not Me.SnapshotItem(RowIndex, HeaderColumn) Is Nothing AndAlso Me.SnapshotItem(RowIndex, HeaderColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
                                        RowMembers.Add(CType(Me.SnapshotItem(RowIndex, HeaderColumn), Cydalio.Olap.Data.StaticMember), True)
                                    End If
                                Next

                                Dim RowCaption As String = RowMembers.GetCaption(False)
                                If String.IsNullOrEmpty(RowCaption) Then
                                    RowCaption = RowMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(RowCaption) Then
                                    ' RowIndex refers to the snapshot row, while the values sit at
                                    ' the compact MeasureRowCounter.
                                    GraphData3D.RowLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(RowCaption, RowCaption, RowIndex, Nothing, 0))
                                End If
                            End If
                        End If
                    Next
            End Select
        End If

        ' Label and value counts can differ, because labels are keyed to grid positions and
        ' captions that come out empty are not added.
        Return GraphData3D
    End Function

#End Region

End Class
