' Builds chart data for one measure from a pivot grid already laid out for a two-axis cell set,
' reading values, column-header captions and row-header captions straight from the grid cells.
' GetGraphDataForSnapShotTable takes one of four paths. The path depends on whether the table
' holds one measure or several, and on whether measures lie on rows or on columns, with None
' treated as columns. Each path sizes the PivotGraphData array, then walks the data rows and fills
' one series per qualifying row. Grid cells are told apart by the type of their user data:
' StaticCell marks values and StaticMember marks header members. Data labels carry the grid column
' index and legends carry the grid row index.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Data Methods"

#Region "Provider Specific Methods"

#Region "Get Snapshot DATA"

    ''' <summary>
    ''' Returns an empty PivotGraphData, never Nothing, when there is no cell set, when the cell set
    ''' does not have exactly two axes, or when no measures are defined. Series and point indexes
    ''' are raised before each write, so the first value of every path goes to series 1, point 1.
    ''' MySourceMeasure is read for its Name whenever several measures exist, and for its Caption as
    ''' a legend fallback in the single-measure column path, so it must not be Nothing there. The
    ''' single-measure row path ignores it and plots every value cell.
    ''' </summary>
    Private Function GetGraphDataForSnapShotTable(ByVal MySourceMeasure As PivotMeasure) As PivotGraphData

        Dim MyPivotGraphData As PivotGraphData
        Dim GraphData As Array
        Dim FirstDataRow, FirstDataCol, MeasureCount As Integer
        Dim SeriesCount, PointCount As Integer
        Dim SeriesIndex, PointIndex As Integer
        Dim row, col, hdr As Integer
        Dim CellValue As Object
        Dim vMeasure As PivotMeasure
        Dim pMember As StaticMember
        Dim LabelMembers As StaticMembers
        Dim MeasureCaption As String
        Dim sCaption As String
        Dim LegendText As Cydalio.Common.Strings.CVStrings
        Dim IsSourceMeasureFound As Boolean

        MyPivotGraphData = New PivotGraphData

        If Me.CellSet Is Nothing Then
            Return MyPivotGraphData
        End If

        If Me.CellSet.Axes.Count <> 2 Then
            Return MyPivotGraphData
        End If

        If Me.PivotMeasures Is Nothing Then
            Return MyPivotGraphData
        End If

        If Me.PivotMeasures.Count <= 0 Then
            Return MyPivotGraphData
        End If

        ' MeasureCount only decides between the single-measure and several-measure paths below.
        MeasureCount = Me.PivotMeasures.Count
        ' Header rows and header columns occupy the top-left of the grid, so data starts at these
        ' indexes. The header ranges 0 to FirstDataRow-1 and 0 to FirstDataCol-1 are scanned later
        ' for label and legend captions.
        FirstDataRow = Me.HeaderRowCount
        FirstDataCol = Me.HeaderColumnCount
        SeriesCount = 0
        PointCount = 0

        ' With one measure every value cell belongs to it, so no measure filtering is done and the
        ' array is sized straight from the data row and column counts.
        If MeasureCount = 1 Then
            '--------------------Single measure------------------------------------
            SeriesIndex = 0
            PointIndex = 0
            SeriesCount = Me.DataRowCount
            PointCount = Me.DataColumnCount
            ' Values are written into GraphData with SetValue, series index first and point index
            ' second.
            MyPivotGraphData.Resize(SeriesCount, PointCount)
            GraphData = MyPivotGraphData.Data

            ' MeasureAxis None is handled exactly like Columns; a value outside these cases
            ' matches no Case and leaves the sized array unfilled in the result.
            Select Case Me.MeasureAxis
                Case PivotAxisIndex.None, PivotAxisIndex.Columns

                    ' Only grid rows whose row-level UserData is Nothing become series; other rows
                    ' are skipped without consuming a series index.
                    For row = FirstDataRow To Me.Rows.Count - 1
                        If Me.Rows(row).UserData Is Nothing Then
                            SeriesIndex += 1
                            PointIndex = 0

                            For col = FirstDataCol To Me.Cols.Count - 1
                                ' The exact type test (GetType Is) accepts only user data that is
                                ' a StaticCell itself, not a derived type. A value cell holding
                                ' Nothing is skipped and does not advance PointIndex, so later
                                ' values in that row move one point to the left.
                                If Me.GetUserData(row, col) IsNot Nothing AndAlso Me.GetUserData(row, col).GetType() Is GetType(StaticCell) Then
                                    CellValue = Me(row, col)
                                    If CellValue IsNot Nothing Then
                                        PointIndex += 1
                                        GraphData.SetValue(0, SeriesIndex, PointIndex)
                                        If CellValue IsNot Nothing Then
                                            ' Values are clamped before storing. Anything below
                                            ' -1.0E+308, such as -Infinity, is stored as 0 rather
                                            ' than as the lower bound, while anything above
                                            ' 1.0E+308, such as 1.5E+308 or +Infinity, becomes
                                            ' 1.0E+308. CDbl raises an exception for a value it
                                            ' cannot convert, and that exception leaves the
                                            ' method.
                                            If CDbl(CellValue) < -1.0E+308 Then
                                                GraphData.SetValue(0, SeriesIndex, PointIndex)
                                            ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                GraphData.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                            Else
                                                GraphData.SetValue(CDbl(CellValue), SeriesIndex, PointIndex)
                                            End If
                                        End If
                                    End If
                                End If

                                'Data Labels from the column headers
                                LabelMembers = New StaticMembers
                                ' This label block runs for every grid column of every series row,
                                ' even when the cell produced no point. DataLabels therefore gets
                                ' one entry per labelled column per series row, each tagged with
                                ' the grid column index.
                                MeasureCaption = String.Empty
                                For hdr = 0 To FirstDataRow - 1
                                    If Me.GetUserData(hdr, col) IsNot Nothing AndAlso Me.GetUserData(hdr, col).GetType() Is GetType(StaticMember) Then
                                        pMember = CType(Me.GetUserData(hdr, col), StaticMember)
                                        ' Members on the measures level are kept apart: their
                                        ' caption becomes the fallback label, and the last one
                                        ' found in the header rows wins. Every other header member
                                        ' joins the composite caption. The comparison is ordinal
                                        ' and case-sensitive.
                                        If Not String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                            LabelMembers.Add(pMember, True)
                                        ElseIf String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MeasureCaption = pMember.CP
                                        End If
                                    End If
                                Next

                                ' The composite member caption is preferred; the measure caption
                                ' is used only when the non-measure header members give no text,
                                ' and a column with neither gets no label.
                                sCaption = LabelMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(sCaption) Then
                                    MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(sCaption, sCaption, col, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                    MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(MeasureCaption, MeasureCaption, col, Nothing, 0))
                                End If
                            Next

                            'Legend from the row headers
                            LegendText = New Cydalio.Common.Strings.CVStrings
                            ' Each StaticMember in the row header columns adds its caption to the
                            ' legend text, scanning from the leftmost header column.
                            For hdr = 0 To FirstDataCol - 1
                                If Me.GetUserData(row, hdr) IsNot Nothing AndAlso Me.GetUserData(row, hdr).GetType() Is GetType(StaticMember) Then
                                    LegendText.Add(CType(Me.GetUserData(row, hdr), StaticMember).CP)
                                End If
                            Next

                            ' In this path a legend is added for each series row even if the row
                            ' produced no points. When the row headers give no text, the source
                            ' measure's caption is used instead.
                            sCaption = LegendText.ToString()
                            If String.IsNullOrEmpty(sCaption) Then
                                sCaption = MySourceMeasure.Caption
                            End If
                            If Not String.IsNullOrEmpty(sCaption) Then
                                MyPivotGraphData.Legends.Add(New PivotGraphLabel(sCaption, sCaption, row, Nothing, 0))
                            End If
                        End If
                    Next

                ' Measures on rows: the value and label steps mirror the column path, but the
                ' legend is built from StaticMembers and is written only for rows that produced at
                ' least one point.
                Case PivotAxisIndex.Rows

                    For row = FirstDataRow To Me.Rows.Count - 1
                        If Me.Rows(row).UserData Is Nothing Then
                            SeriesIndex += 1
                            PointIndex = 0

                            For col = FirstDataCol To Me.Cols.Count - 1
                                If Me.GetUserData(row, col) IsNot Nothing AndAlso Me.GetUserData(row, col).GetType() Is GetType(StaticCell) Then
                                    CellValue = Me(row, col)
                                    If CellValue IsNot Nothing Then
                                        PointIndex += 1
                                        GraphData.SetValue(0, SeriesIndex, PointIndex)
                                        If CellValue IsNot Nothing Then
                                            If CDbl(CellValue) < -1.0E+308 Then
                                                GraphData.SetValue(0, SeriesIndex, PointIndex)
                                            ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                GraphData.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                            Else
                                                GraphData.SetValue(CDbl(CellValue), SeriesIndex, PointIndex)
                                            End If
                                        End If
                                    End If
                                End If

                                'Data Labels from the column headers
                                LabelMembers = New StaticMembers
                                MeasureCaption = String.Empty
                                For hdr = 0 To FirstDataRow - 1
                                    If Me.GetUserData(hdr, col) IsNot Nothing AndAlso Me.GetUserData(hdr, col).GetType() Is GetType(StaticMember) Then
                                        pMember = CType(Me.GetUserData(hdr, col), StaticMember)
                                        If Not String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                            LabelMembers.Add(pMember, True)
                                        ElseIf String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                            MeasureCaption = pMember.CP
                                        End If
                                    End If
                                Next

                                sCaption = LabelMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(sCaption) Then
                                    MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(sCaption, sCaption, col, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                    MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(MeasureCaption, MeasureCaption, col, Nothing, 0))
                                End If
                            Next

                            'Legend from the row headers
                            If PointIndex > 0 Then
                                ' The legend caption comes from GetCaption(False), with
                                ' GetCaption(True) tried only when that gives an empty string. The
                                ' row's grid index is stored with it.
                                LabelMembers = New StaticMembers
                                For hdr = 0 To FirstDataCol - 1
                                    If Me.GetUserData(row, hdr) IsNot Nothing AndAlso Me.GetUserData(row, hdr).GetType() Is GetType(StaticMember) Then
                                        LabelMembers.Add(CType(Me.GetUserData(row, hdr), StaticMember), True)
                                    End If
                                Next

                                sCaption = LabelMembers.GetCaption(False)
                                If String.IsNullOrEmpty(sCaption) Then
                                    sCaption = LabelMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(sCaption) Then
                                    MyPivotGraphData.Legends.Add(New PivotGraphLabel(sCaption, sCaption, row, Nothing, 0))
                                End If
                            End If
                        End If
                    Next

            End Select

        Else
            '--------------------Several measures------------------------------------
            SeriesIndex = 0
            PointIndex = 0

            Select Case Me.MeasureAxis
                Case PivotAxisIndex.None, PivotAxisIndex.Columns

                    ' Several measures on columns: every data row is a series, but only columns
                    ' carrying the source measure become points. PointCount is found by checking
                    ' the measure in the first data row of each column, matched by Name. For
                    ' example, 4 column members times 3 measures give 12 data columns, of which 4
                    ' match, so PointCount is 4.
                    SeriesCount = Me.DataRowCount
                    PointCount = 0
                    vMeasure = Nothing
                    For col = FirstDataCol To Me.Cols.Count - 1
                        vMeasure = CType(Me.GetPivotMeasure(FirstDataRow, col), PivotMeasure)
                        If vMeasure IsNot Nothing AndAlso String.Equals(vMeasure.Name, MySourceMeasure.Name) Then
                            PointCount += 1
                        End If
                    Next

                    MyPivotGraphData.Resize(SeriesCount, PointCount)
                    GraphData = MyPivotGraphData.Data

                    For row = FirstDataRow To Me.Rows.Count - 1
                        If Me.Rows(row).UserData Is Nothing Then
                            SeriesIndex += 1
                            PointIndex = 0

                            ' A cell counts only if it is a StaticCell with a value and its own
                            ' measure has the source measure's Name, so columns of other measures
                            ' add neither points nor labels.
                            For col = FirstDataCol To Me.Cols.Count - 1
                                If Me.GetUserData(row, col) IsNot Nothing AndAlso Me.GetUserData(row, col).GetType() Is GetType(StaticCell) Then
                                    CellValue = Me(row, col)
                                    If CellValue IsNot Nothing Then
                                        ' The measure is looked up per cell here, whereas the
                                        ' sizing loop above looked only at the first data row.
                                        vMeasure = CType(Me.GetPivotMeasure(row, col), PivotMeasure)
                                        If vMeasure IsNot Nothing AndAlso String.Equals(vMeasure.Name, MySourceMeasure.Name) Then
                                            PointIndex += 1
                                            GraphData.SetValue(0, SeriesIndex, PointIndex)
                                            If CellValue IsNot Nothing Then
                                                If CDbl(CellValue) < -1.0E+308 Then
                                                    GraphData.SetValue(0, SeriesIndex, PointIndex)
                                                ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                    GraphData.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                                Else
                                                    GraphData.SetValue(CDbl(CellValue), SeriesIndex, PointIndex)
                                                End If
                                            End If

                                            'Data Labels from the column headers
                                            LabelMembers = New StaticMembers
                                            MeasureCaption = String.Empty
                                            For hdr = 0 To FirstDataRow - 1
                                                If Me.GetUserData(hdr, col) IsNot Nothing AndAlso Me.GetUserData(hdr, col).GetType() Is GetType(StaticMember) Then
                                                    pMember = CType(Me.GetUserData(hdr, col), StaticMember)
                                                    If Not String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        LabelMembers.Add(pMember, True)
                                                    ElseIf String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        MeasureCaption = pMember.CP
                                                    End If
                                                End If
                                            Next

                                            sCaption = LabelMembers.GetCaption(False)
                                            If Not String.IsNullOrEmpty(sCaption) Then
                                                MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(sCaption, sCaption, col, Nothing, 0))
                                            ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                                MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(MeasureCaption, MeasureCaption, col, Nothing, 0))
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            'Legend from the row headers
                            If PointIndex > 0 Then
                                ' A series row with no matching point has already used up its
                                ' SeriesIndex but gets no legend.
                                LabelMembers = New StaticMembers
                                For hdr = 0 To FirstDataCol - 1
                                    If Me.GetUserData(row, hdr) IsNot Nothing AndAlso Me.GetUserData(row, hdr).GetType() Is GetType(StaticMember) Then
                                        LabelMembers.Add(CType(Me.GetUserData(row, hdr), StaticMember), True)
                                    End If
                                Next

                                sCaption = LabelMembers.GetCaption(False)
                                If String.IsNullOrEmpty(sCaption) Then
                                    sCaption = LabelMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(sCaption) Then
                                    MyPivotGraphData.Legends.Add(New PivotGraphLabel(sCaption, sCaption, row, Nothing, 0))
                                End If
                            End If
                        End If
                    Next

                Case PivotAxisIndex.Rows

                    ' Several measures on rows: every data column is a point, and SeriesCount is
                    ' the number of grid rows whose first data column carries the source measure.
                    ' For example, two row members each split into Sales and Cost give rows Sales,
                    ' Cost, Sales, Cost; with Sales as the source, SeriesCount is 2. This count
                    ' does not test row-level UserData, while the fill loop below does.
                    PointCount = Me.DataColumnCount
                    SeriesCount = 0
                    vMeasure = Nothing
                    For row = FirstDataRow To Me.Rows.Count - 1
                        vMeasure = CType(Me.GetPivotMeasure(row, FirstDataCol), PivotMeasure)
                        If vMeasure IsNot Nothing AndAlso String.Equals(vMeasure.Name, MySourceMeasure.Name) Then
                            SeriesCount += 1
                        End If
                    Next

                    MyPivotGraphData.Resize(SeriesCount, PointCount)
                    GraphData = MyPivotGraphData.Data
                    IsSourceMeasureFound = False

                    For row = FirstDataRow To Me.Rows.Count - 1
                        If Me.Rows(row).UserData Is Nothing Then
                            ' The flag is reset per row so that SeriesIndex advances only once, on
                            ' the first matching cell of a row. Rows holding only other measures
                            ' leave SeriesIndex unchanged, which packs the source-measure rows
                            ' into series 1 to SeriesCount. In the example, the two Sales rows
                            ' become series 1 and 2 and the Cost rows are skipped.
                            IsSourceMeasureFound = False
                            PointIndex = 0

                            For col = FirstDataCol To Me.Cols.Count - 1
                                If Me.GetUserData(row, col) IsNot Nothing AndAlso Me.GetUserData(row, col).GetType() Is GetType(StaticCell) Then
                                    CellValue = Me(row, col)
                                    If CellValue IsNot Nothing Then
                                        vMeasure = CType(Me.GetPivotMeasure(row, col), PivotMeasure)
                                        ' Each cell's own measure decides inclusion, so a row can
                                        ' contribute points from some columns and not others, and
                                        ' PointIndex counts only the matching ones.
                                        If vMeasure IsNot Nothing AndAlso String.Equals(vMeasure.Name, MySourceMeasure.Name) Then
                                            If Not IsSourceMeasureFound Then
                                                IsSourceMeasureFound = True
                                                SeriesIndex += 1
                                            End If
                                            PointIndex += 1
                                            GraphData.SetValue(0, SeriesIndex, PointIndex)
                                            If CellValue IsNot Nothing Then
                                                If CDbl(CellValue) < -1.0E+308 Then
                                                    GraphData.SetValue(0, SeriesIndex, PointIndex)
                                                ElseIf CDbl(CellValue) > 1.0E+308 Then
                                                    GraphData.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                                Else
                                                    GraphData.SetValue(CDbl(CellValue), SeriesIndex, PointIndex)
                                                End If
                                            End If

                                            'Data Labels from the column headers
                                            LabelMembers = New StaticMembers
                                            MeasureCaption = String.Empty
                                            For hdr = 0 To FirstDataRow - 1
                                                If Me.GetUserData(hdr, col) IsNot Nothing AndAlso Me.GetUserData(hdr, col).GetType() Is GetType(StaticMember) Then
                                                    pMember = CType(Me.GetUserData(hdr, col), StaticMember)
                                                    If Not String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        LabelMembers.Add(pMember, True)
                                                    ElseIf String.Equals(pMember.LN, "[Measures].[MeasuresLevel]") Then
                                                        MeasureCaption = pMember.CP
                                                    End If
                                                End If
                                            Next

                                            sCaption = LabelMembers.GetCaption(False)
                                            If Not String.IsNullOrEmpty(sCaption) Then
                                                MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(sCaption, sCaption, col, Nothing, 0))
                                            ElseIf Not String.IsNullOrEmpty(MeasureCaption) Then
                                                MyPivotGraphData.DataLabels.Add(New PivotGraphLabel(MeasureCaption, MeasureCaption, col, Nothing, 0))
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            'Legend from the row headers
                            If PointIndex > 0 Then
                                ' The legend follows the same two-step caption rule as the
                                ' single-measure row path and is written only for rows that
                                ' produced points.
                                LabelMembers = New StaticMembers
                                For hdr = 0 To FirstDataCol - 1
                                    If Me.GetUserData(row, hdr) IsNot Nothing AndAlso Me.GetUserData(row, hdr).GetType() Is GetType(StaticMember) Then
                                        LabelMembers.Add(CType(Me.GetUserData(row, hdr), StaticMember), True)
                                    End If
                                Next

                                sCaption = LabelMembers.GetCaption(False)
                                If String.IsNullOrEmpty(sCaption) Then
                                    sCaption = LabelMembers.GetCaption(True)
                                End If
                                If Not String.IsNullOrEmpty(sCaption) Then
                                    MyPivotGraphData.Legends.Add(New PivotGraphLabel(sCaption, sCaption, row, Nothing, 0))
                                End If
                            End If
                        End If
                    Next

            End Select

        End If

        ' Every path returns the object created at the start, whether it was filled or not.
        Return MyPivotGraphData

    End Function

#End Region

#End Region

#End Region

End Class
