' Turns the cells already laid out in the pivot grid into chart data, reading values and header
' captions back out of the grid rather than from the cellset. Rows below the header rows and
' columns right of the header columns are walked. Each numeric cell is written into a
' two-dimensional array held by PivotGraphData. Data labels come from the column header rows and
' legend entries from the row header columns. With one measure every data cell is plotted; with
' several, only cells tagged with the primary measure go to the first data set and the secondary
' measure to the second. GraphOrientation chooses whether measures are told apart along the
' columns (-1, 0) or down the rows (1).
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Private Methods"

    ''' <summary>
    ''' Returns Nothing when the cellset does not have exactly two axes, and a PivotGraphData
    ''' without values when measures or the query axes are missing, so callers must handle both
    ''' results. Only GraphOrientation values -1, 0 and 1 write any values. MyPrimaryMeasure and
    ''' MySecondaryMeasure are dereferenced by UniqueName whenever there is more than one measure,
    ''' so both must be non-null then.
    ''' </summary>
    Private Function GetGraphDataForPivotTable(ByVal MyPrimaryMeasure As PivotMeasure, ByVal MySecondaryMeasure As PivotMeasure) As PivotGraphData

        Dim GraphData As PivotGraphData
        ' Taken from GraphData.Data or GraphData.Data2 right after the matching Initialize call
        ' and written with two indices, series first, then point.
        Dim Values As Array
        Dim MeasureCount As Integer
        ' Grid rows before FirstRow and columns before FirstColumn are read as member headers;
        ' everything from FirstRow and FirstColumn onward is read as data.
        Dim FirstRow As Integer
        Dim FirstColumn As Integer
        Dim RowCount As Integer
        Dim ColumnCount As Integer
        Dim RowCaption As String
        Dim ColumnCaption As String
        ' Single-measure positions; each is incremented before its first write, so the first value
        ' lands at (1, 1) rather than (0, 0).
        Dim DataRow As Integer
        Dim DataColumn As Integer
        ' Same 1-based positions for the multi-measure passes, reset to 0 before each measure's
        ' pass.
        Dim SeriesIndex As Integer
        Dim PointIndex As Integer
        Dim Measure As PivotMeasure
        Dim SeriesMeasure As PivotMeasure
        ' In orientation 1 this marks that the current row already produced a matching cell, so
        ' SeriesIndex advances once per such row.
        Dim HasSeries As Boolean

        ' Created first so that every exit except the axis-count check hands back an object, empty
        ' or partly filled.
        GraphData = New PivotGraphData

        '
        'The cellset must have a column and a row axis
        '
        If Not (mvarCellSet.Axes.Count = 2) Then Return Nothing

        '
        'check for measures
        '
        If Me.PivotMeasures Is Nothing Then Return GraphData
        ' The count chosen here decides below between plotting every cell and plotting only the
        ' primary and secondary measures.
        If Me.PivotMeasures.Count <= 0 Then Return GraphData

        MeasureCount = Me.PivotMeasures.Count
        ' These counts also bound the header loops, which run from 0 to FirstRow - 1 or
        ' FirstColumn - 1 and do nothing when a count is 0.
        FirstRow = Me.HeaderRowCount
        FirstColumn = Me.HeaderColumnCount
        RowCount = 0
        ColumnCount = 0
        RowCaption = ""
        ColumnCaption = ""

        ' The query axes give the captions, and in the multi-measure branch Query.RowCount or
        ' Query.ColumnCount sizes one dimension of each array.
        If Me.Query Is Nothing Then Return GraphData
        If Me.Query.Axes Is Nothing Then Return GraphData
        If Not (Me.Query.Axes.Count = 2) Then Return GraphData

        '
        'Get the row and column captions
        '
        For Each RowHierarchy As PivotHierarchy In Me.Query.Axes(1).Hierarchies
            ' Axis 1 feeds the row caption and axis 0 the column caption; measure hierarchies are
            ' left out and the remaining dimension captions are joined with "|". Example: row
            ' hierarchies Product, Measures, Region give "Product|Region".
            If Not RowHierarchy.Dimension.IsMeasures Then
                If Not String.IsNullOrEmpty(RowCaption) Then RowCaption = RowCaption & "|"
                RowCaption = RowCaption & RowHierarchy.Dimension.Caption
            End If
        Next

        ' Same join for the column axis; it stays empty when every column hierarchy belongs to the
        ' measures dimension.
        For Each ColumnHierarchy As PivotHierarchy In Me.Query.Axes(0).Hierarchies
            If Not ColumnHierarchy.Dimension.IsMeasures Then
                If Not String.IsNullOrEmpty(ColumnCaption) Then ColumnCaption = ColumnCaption & "|"
                ColumnCaption = ColumnCaption & ColumnHierarchy.Dimension.Caption
            End If
        Next

        ' Captions are stored before any values, so they are present however the plotting below
        ' turns out.
        GraphData.RowCaption = RowCaption
        GraphData.ColumnCaption = ColumnCaption

        If MeasureCount = 0 Then Return GraphData

        ' With a single measure no per-cell measure tag is consulted, and the array is sized from
        ' DataRowCount by DataColumnCount.
        If MeasureCount = 1 Then

            '
            'Only one measure, so every data cell is plotted
            '
            DataRow = 0
            DataColumn = 0
            RowCount = Me.DataRowCount
            ColumnCount = Me.DataColumnCount
            ' InitializeData runs before the orientation switch, so it is called for any
            ' orientation, including ones the Select does not handle.
            GraphData.InitializeData(RowCount, ColumnCount)
            Values = GraphData.Data

            ' In the single-measure branch, orientations -1/0 and 1 write values identically and
            ' differ only in how the legend text is built.
            Select Case Me.GraphOrientation

                Case -1, 0
                    ' Rows.Count and Cols.Count include the header rows and columns, which is why
                    ' the loops start at FirstRow and FirstColumn.
                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        ' Only grid rows whose UserData is Nothing are plotted; a row with
                        ' UserData set is skipped and does not advance DataRow.
                        If Me.Rows(Row).UserData Is Nothing Then
                            DataRow += 1
                            DataColumn = 0

                            For Col As Integer = FirstColumn To Me.Cols.Count - 1

                                '
                                'Now get the value
                                '
                                If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                    Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                    If DataCell IsNot Nothing Then
                                        DataColumn += 1
                                        ' Zero is written first, so a cell with a null Value still
                                        ' takes its point as 0. Below -1.0E+308 the value becomes
                                        ' 0, not the negative bound, and above 1.0E+308 it is
                                        ' capped there. Positive infinity is stored as 1.0E+308
                                        ' and negative infinity as 0. NaN fails both tests and is
                                        ' stored as is, and CDbl throws for a non-numeric Value.
                                        Values.SetValue(0, DataRow, DataColumn)
                                        If DataCell.Value IsNot Nothing Then
                                            If CDbl(DataCell.Value) < -1.0E+308 Then
                                                Values.SetValue(0, DataRow, DataColumn)
                                            ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                Values.SetValue(1.0E+308, DataRow, DataColumn)
                                            Else
                                                Values.SetValue(CDbl(DataCell.Value), DataRow, DataColumn)
                                            End If
                                        End If
                                    End If
                                End If

                                '
                                'Get the data labels from the column headers
                                '
                                Dim LabelMembers As New AdomdMembers
                                Dim LevelCaption As String = String.Empty
                                For HeaderRow As Integer = 0 To FirstRow - 1
                                    ' A header cell may hold a Member directly or a PivotMember
                                    ' wrapping one. Members on [Measures].[MeasuresLevel] only
                                    ' supply the fallback caption; every other member joins the
                                    ' label.
                                    If Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(Member) Then
                                        Dim HeaderMember As Member = CType(Me.GetData(HeaderRow, Col), Member)
                                        If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                            LabelMembers.Add(HeaderMember)
                                        ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                            LevelCaption = HeaderMember.Caption
                                        End If
                                    ElseIf Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(PivotMember) Then
                                        Dim HeaderPivotMember As PivotMember = CType(Me.GetData(HeaderRow, Col), PivotMember)
                                        ' A PivotMember whose inner Member is Nothing or not
                                        ' exactly of type Member contributes nothing.
                                        If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                            Dim HeaderMember As Member = CType(HeaderPivotMember.Member, Member)
                                            If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                LabelMembers.Add(HeaderMember)
                                            ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                LevelCaption = HeaderMember.Caption
                                            End If
                                        End If
                                    End If
                                Next

                                ' Dimension members win. Only when GetCaption(False) is empty is
                                ' the measure caption used, and a column with neither adds no
                                ' label. Example: headers East and Sales give the caption built
                                ' from East; a column headed only by Sales gives "Sales".
                                Dim LabelCaption As String = LabelMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(LabelCaption) Then
                                    ' The label's position is the grid column Col, not the 1-based
                                    ' DataColumn used in the array.
                                    GraphData.DataLabels.Add(New PivotGraphLabel(LabelCaption, LabelCaption, Col, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(LevelCaption) Then
                                    GraphData.DataLabels.Add(New PivotGraphLabel(LevelCaption, LevelCaption, Col, Nothing, 0))
                                End If

                            Next

                            '
                            'Get the legend from the row headers
                            '
                            Dim LegendStrings As New CVStrings
                            ' Header captions are joined as strings through CVStrings, taking a
                            ' PivotMember's own Caption rather than its inner Member. Unlike the
                            ' other paths, this legend is added even for a row that produced no
                            ' points.
                            For HeaderCol As Integer = 0 To FirstColumn - 1
                                If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                    LegendStrings.Add(CType(Me.GetData(Row, HeaderCol), Member).Caption)
                                ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                    Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                    LegendStrings.Add(HeaderPivotMember.Caption)
                                End If
                            Next

                            Dim LegendCaption As String = LegendStrings.Value
                            ' MyPrimaryMeasure must be non-null whenever a row's header columns
                            ' yield no caption, since its Caption is the fallback.
                            If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = MyPrimaryMeasure.Caption
                            If Not String.IsNullOrEmpty(LegendCaption) Then
                                ' The legend's position is the grid row, the same way labels use
                                ' the grid column.
                                GraphData.Legends.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                            End If
                        End If

                    Next

                ' Values and labels follow exactly the -1/0 rules above. Only the legend differs:
                ' it is built from AdomdMembers and only for rows that produced a point.
                Case 1
                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        If Me.Rows(Row).UserData Is Nothing Then
                            DataRow += 1
                            DataColumn = 0

                            For Col As Integer = FirstColumn To Me.Cols.Count - 1

                                '
                                'Now get the value
                                '
                                If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                    Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                    If DataCell IsNot Nothing Then
                                        DataColumn += 1
                                        ' Same clamp as above: null stays 0, below -1.0E+308 gives
                                        ' 0, above 1.0E+308 gives 1.0E+308.
                                        Values.SetValue(0, DataRow, DataColumn)
                                        If DataCell.Value IsNot Nothing Then
                                            If CDbl(DataCell.Value) < -1.0E+308 Then
                                                Values.SetValue(0, DataRow, DataColumn)
                                            ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                Values.SetValue(1.0E+308, DataRow, DataColumn)
                                            Else
                                                Values.SetValue(CDbl(DataCell.Value), DataRow, DataColumn)
                                            End If
                                        End If
                                    End If
                                End If

                                '
                                'Get the data labels from the column headers
                                '
                                Dim LabelMembers As New AdomdMembers
                                Dim LevelCaption As String = String.Empty
                                For HeaderRow As Integer = 0 To FirstRow - 1
                                    If Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(Member) Then
                                        Dim HeaderMember As Member = CType(Me.GetData(HeaderRow, Col), Member)
                                        If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                            LabelMembers.Add(HeaderMember)
                                        ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                            LevelCaption = HeaderMember.Caption
                                        End If
                                    ElseIf Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(PivotMember) Then
                                        Dim HeaderPivotMember As PivotMember = CType(Me.GetData(HeaderRow, Col), PivotMember)
                                        If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                            Dim HeaderMember As Member = CType(HeaderPivotMember.Member, Member)
                                            If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                LabelMembers.Add(HeaderMember)
                                            ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                LevelCaption = HeaderMember.Caption
                                            End If
                                        End If
                                    End If
                                Next

                                ' Same label rule as in orientation -1/0, including one entry per
                                ' data row for each captioned column.
                                Dim LabelCaption As String = LabelMembers.GetCaption(False)
                                If Not String.IsNullOrEmpty(LabelCaption) Then
                                    GraphData.DataLabels.Add(New PivotGraphLabel(LabelCaption, LabelCaption, Col, Nothing, 0))
                                ElseIf Not String.IsNullOrEmpty(LevelCaption) Then
                                    GraphData.DataLabels.Add(New PivotGraphLabel(LevelCaption, LevelCaption, Col, Nothing, 0))
                                End If

                            Next

                            '
                            'Get the legend from the row headers
                            '
                            If DataColumn > 0 Then
                                ' DataColumn counts the Cell columns found in this row. A row with
                                ' none gets no legend, so Legends can hold fewer entries than
                                ' there are data rows.
                                Dim LegendMembers As New AdomdMembers
                                For HeaderCol As Integer = 0 To FirstColumn - 1
                                    If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                        LegendMembers.Add(CType(Me.GetData(Row, HeaderCol), Member))
                                    ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                        Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                        If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                            LegendMembers.Add(CType(HeaderPivotMember.Member, Member))
                                        End If
                                    End If
                                Next

                                ' GetCaption(False) is tried first and GetCaption(True) only when
                                ' it is empty. A row is left without a legend only when both
                                ' return empty.
                                Dim LegendCaption As String = LegendMembers.GetCaption(False)
                                If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = LegendMembers.GetCaption(True)
                                If Not String.IsNullOrEmpty(LegendCaption) Then
                                    GraphData.Legends.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                                End If
                            End If
                        End If

                    Next

            End Select

        Else

            '
            'More measures, so only the primary and the secondary measure are plotted
            '
            SeriesIndex = 0
            ' The series and point indices are shared by both measure passes and reset before the
            ' secondary pass.
            PointIndex = 0

            Select Case Me.GraphOrientation

                ' Several measures in orientation -1/0: measures are told apart across the
                ' columns, so each unskipped grid row is one series and the primary measure's
                ' columns are its points.
                Case -1, 0

                    '
                    'Count the columns of the primary measure
                    '
                    RowCount = Me.Query.RowCount
                    ColumnCount = 0
                    Measure = Nothing
                    For Col As Integer = FirstColumn To Me.Cols.Count - 1
                        ' CType to PivotMeasure throws if this user data is of another type, so
                        ' each data column's first-row user data must be Nothing or a
                        ' PivotMeasure.
                        Measure = CType(Me.GetUserData(FirstRow, Col), PivotMeasure)
                        If Measure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, MyPrimaryMeasure.UniqueName) Then
                            ColumnCount += 1
                        End If
                    Next

                    GraphData.InitializeData(RowCount, ColumnCount)
                    Values = GraphData.Data

                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        If Me.Rows(Row).UserData Is Nothing Then
                            ' SeriesIndex advances for every unskipped row, even one without
                            ' primary cells, so series numbers follow the grid's data rows in
                            ' order.
                            SeriesIndex += 1
                            PointIndex = 0

                            For Col As Integer = FirstColumn To Me.Cols.Count - 1

                                If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                    Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                    If DataCell IsNot Nothing Then
                                        ' The measure tag is read per cell. Only cells of the
                                        ' primary measure are written and labelled, and cells of
                                        ' other measures add nothing here.
                                        Measure = CType(Me.GetUserData(Row, Col), PivotMeasure)
                                        If Measure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, MyPrimaryMeasure.UniqueName) Then
                                            PointIndex += 1
                                            Values.SetValue(0, SeriesIndex, PointIndex)
                                            If DataCell.Value IsNot Nothing Then
                                                If CDbl(DataCell.Value) < -1.0E+308 Then
                                                    Values.SetValue(0, SeriesIndex, PointIndex)
                                                ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                    Values.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                                Else
                                                    Values.SetValue(CDbl(DataCell.Value), SeriesIndex, PointIndex)
                                                End If
                                            End If

                                            '
                                            'Get the data labels from the column headers
                                            '
                                            Dim LabelMembers As New AdomdMembers
                                            Dim LevelCaption As String = String.Empty
                                            For HeaderRow As Integer = 0 To FirstRow - 1
                                                If Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(Member) Then
                                                    Dim HeaderMember As Member = CType(Me.GetData(HeaderRow, Col), Member)
                                                    If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                        LabelMembers.Add(HeaderMember)
                                                    ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                        LevelCaption = HeaderMember.Caption
                                                    End If
                                                ElseIf Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(PivotMember) Then
                                                    Dim HeaderPivotMember As PivotMember = CType(Me.GetData(HeaderRow, Col), PivotMember)
                                                    If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                                        Dim HeaderMember As Member = CType(HeaderPivotMember.Member, Member)
                                                        If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                            LabelMembers.Add(HeaderMember)
                                                        ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                            LevelCaption = HeaderMember.Caption
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            Dim LabelCaption As String = LabelMembers.GetCaption(False)
                                            If Not String.IsNullOrEmpty(LabelCaption) Then
                                                GraphData.DataLabels.Add(New PivotGraphLabel(LabelCaption, LabelCaption, Col, Nothing, 0))
                                            ElseIf Not String.IsNullOrEmpty(LevelCaption) Then
                                                GraphData.DataLabels.Add(New PivotGraphLabel(LevelCaption, LevelCaption, Col, Nothing, 0))
                                            End If
                                        End If
                                    End If
                                End If

                            Next

                            '
                            'Get the legend from the row headers
                            '
                            If PointIndex > 0 Then
                                Dim LegendMembers As New AdomdMembers
                                For HeaderCol As Integer = 0 To FirstColumn - 1
                                    If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                        LegendMembers.Add(CType(Me.GetData(Row, HeaderCol), Member))
                                    ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                        Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                        If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                            LegendMembers.Add(CType(HeaderPivotMember.Member, Member))
                                        End If
                                    End If
                                Next

                                Dim LegendCaption As String = LegendMembers.GetCaption(False)
                                If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = LegendMembers.GetCaption(True)
                                If Not String.IsNullOrEmpty(LegendCaption) Then
                                    GraphData.Legends.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                                End If
                            End If
                        End If

                    Next

                    '
                    'Now the secondary measure
                    '
                    SeriesIndex = 0
                    ' The second pass repeats the first for MySecondaryMeasure, writing into Data2
                    ' and Legends2. Example: tags Sales, Cost, Sales, Cost with secondary Cost
                    ' give ColumnCount 2.
                    PointIndex = 0
                    RowCount = Me.Query.RowCount
                    ColumnCount = 0
                    Measure = Nothing
                    For Col As Integer = FirstColumn To Me.Cols.Count - 1
                        Measure = CType(Me.GetUserData(FirstRow, Col), PivotMeasure)
                        If Measure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, MySecondaryMeasure.UniqueName) Then
                            ColumnCount += 1
                        End If
                    Next

                    ' InitializeData2 is called only in the multi-measure branch, so a
                    ' single-measure result never has Data2 set up by this function.
                    GraphData.InitializeData2(RowCount, ColumnCount)
                    Values = GraphData.Data2

                    ' The same rows are skipped as in the primary pass and SeriesIndex again
                    ' advances per unskipped row, so one grid row gets the same series number in
                    ' Data and Data2.
                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        If Me.Rows(Row).UserData Is Nothing Then
                            SeriesIndex += 1
                            PointIndex = 0

                            For Col As Integer = FirstColumn To Me.Cols.Count - 1

                                If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                    Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                    If DataCell IsNot Nothing Then
                                        ' The CType throws for user data that is neither Nothing
                                        ' nor a PivotMeasure, as in the primary pass.
                                        Measure = CType(Me.GetUserData(Row, Col), PivotMeasure)
                                        If Measure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, MySecondaryMeasure.UniqueName) Then
                                            PointIndex += 1
                                            Values.SetValue(0, SeriesIndex, PointIndex)
                                            If DataCell.Value IsNot Nothing Then
                                                If CDbl(DataCell.Value) < -1.0E+308 Then
                                                    Values.SetValue(0, SeriesIndex, PointIndex)
                                                ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                    Values.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                                Else
                                                    Values.SetValue(CDbl(DataCell.Value), SeriesIndex, PointIndex)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Next

                            '
                            'Get the legend from the row headers
                            '
                            If PointIndex > 0 Then
                                Dim LegendMembers As New AdomdMembers
                                For HeaderCol As Integer = 0 To FirstColumn - 1
                                    If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                        LegendMembers.Add(CType(Me.GetData(Row, HeaderCol), Member))
                                    ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                        Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                        If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                            LegendMembers.Add(CType(HeaderPivotMember.Member, Member))
                                        End If
                                    End If
                                Next

                                Dim LegendCaption As String = LegendMembers.GetCaption(False)
                                If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = LegendMembers.GetCaption(True)
                                If Not String.IsNullOrEmpty(LegendCaption) Then
                                    ' Secondary legends go to Legends2, tied to their series by
                                    ' the grid row stored with each label.
                                    GraphData.Legends2.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                                End If
                            End If
                        End If

                    Next

                ' Several measures in orientation 1: measures are told apart down the rows. Series
                ' count rows whose tag in the first data column matches, and the point dimension
                ' comes from Query.ColumnCount.
                Case 1

                    '
                    'Count the rows of the primary measure
                    '
                    ColumnCount = Me.Query.ColumnCount
                    RowCount = 0
                    SeriesMeasure = Nothing
                    For Row As Integer = FirstRow To Me.Rows.Count - 1
                        ' Example: first-column tags Sales, Cost, Sales with primary Sales give
                        ' RowCount 2. CType throws if this user data is neither Nothing nor a
                        ' PivotMeasure.
                        SeriesMeasure = CType(Me.GetUserData(Row, FirstColumn), PivotMeasure)
                        If SeriesMeasure IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, MyPrimaryMeasure.UniqueName) Then
                            RowCount += 1
                        End If
                    Next

                    GraphData.InitializeData(RowCount, ColumnCount)
                    Values = GraphData.Data
                    HasSeries = False

                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        ' Rows with UserData set are skipped before any per-row state is reset.
                        If Me.Rows(Row).UserData IsNot Nothing Then Continue For

                        ' Clearing HasSeries per row makes SeriesIndex advance on the first
                        ' matching cell of each row and never for a row without one. With tags
                        ' Sales, Cost, Sales the two Sales rows become series 1 and 2.
                        HasSeries = False
                        PointIndex = 0

                        For Col As Integer = FirstColumn To Me.Cols.Count - 1

                            If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                If DataCell IsNot Nothing Then
                                    SeriesMeasure = CType(Me.GetUserData(Row, Col), PivotMeasure)
                                    If SeriesMeasure IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, MyPrimaryMeasure.UniqueName) Then
                                        If Not HasSeries Then
                                            HasSeries = True
                                            SeriesIndex += 1
                                        End If
                                        ' PointIndex restarts for each row, so a series' points
                                        ' are numbered from 1 by matching cells, left to right.
                                        PointIndex += 1
                                        Values.SetValue(0, SeriesIndex, PointIndex)
                                        If DataCell.Value IsNot Nothing Then
                                            If CDbl(DataCell.Value) < -1.0E+308 Then
                                                Values.SetValue(0, SeriesIndex, PointIndex)
                                            ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                Values.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                            Else
                                                Values.SetValue(CDbl(DataCell.Value), SeriesIndex, PointIndex)
                                            End If
                                        End If

                                        '
                                        'Get the data labels from the column headers
                                        '
                                        Dim LabelMembers As New AdomdMembers
                                        Dim LevelCaption As String = String.Empty
                                        For HeaderRow As Integer = 0 To FirstRow - 1
                                            If Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(Member) Then
                                                Dim HeaderMember As Member = CType(Me.GetData(HeaderRow, Col), Member)
                                                If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                    LabelMembers.Add(HeaderMember)
                                                ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                    LevelCaption = HeaderMember.Caption
                                                End If
                                            ElseIf Me.GetData(HeaderRow, Col) IsNot Nothing AndAlso Me.GetData(HeaderRow, Col).GetType Is GetType(PivotMember) Then
                                                Dim HeaderPivotMember As PivotMember = CType(Me.GetData(HeaderRow, Col), PivotMember)
                                                If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                                    Dim HeaderMember As Member = CType(HeaderPivotMember.Member, Member)
                                                    If Not String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                        LabelMembers.Add(HeaderMember)
                                                    ElseIf String.Equals(HeaderMember.LevelName, "[Measures].[MeasuresLevel]") Then
                                                        LevelCaption = HeaderMember.Caption
                                                    End If
                                                End If
                                            End If
                                        Next

                                        Dim LabelCaption As String = LabelMembers.GetCaption(False)
                                        If Not String.IsNullOrEmpty(LabelCaption) Then
                                            GraphData.DataLabels.Add(New PivotGraphLabel(LabelCaption, LabelCaption, Col, Nothing, 0))
                                        ElseIf Not String.IsNullOrEmpty(LevelCaption) Then
                                            GraphData.DataLabels.Add(New PivotGraphLabel(LevelCaption, LevelCaption, Col, Nothing, 0))
                                        End If
                                    End If
                                End If
                            End If

                        Next

                        '
                        'Get the legend from the row headers
                        '
                        If PointIndex > 0 Then
                            Dim LegendMembers As New AdomdMembers
                            For HeaderCol As Integer = 0 To FirstColumn - 1
                                If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                    LegendMembers.Add(CType(Me.GetData(Row, HeaderCol), Member))
                                ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                    Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                    If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                        LegendMembers.Add(CType(HeaderPivotMember.Member, Member))
                                    End If
                                End If
                            Next

                            Dim LegendCaption As String = LegendMembers.GetCaption(False)
                            If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = LegendMembers.GetCaption(True)
                            If Not String.IsNullOrEmpty(LegendCaption) Then
                                GraphData.Legends.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                            End If
                        End If

                    Next

                    '
                    'Now the secondary measure
                    '
                    SeriesIndex = 0
                    PointIndex = 0
                    ColumnCount = Me.Query.ColumnCount
                    RowCount = 0
                    SeriesMeasure = Nothing
                    For Row As Integer = FirstRow To Me.Rows.Count - 1
                        SeriesMeasure = CType(Me.GetUserData(Row, FirstColumn), PivotMeasure)
                        If SeriesMeasure IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, MySecondaryMeasure.UniqueName) Then
                            RowCount += 1
                        End If
                    Next

                    GraphData.InitializeData2(RowCount, ColumnCount)
                    Values = GraphData.Data2
                    HasSeries = False

                    ' Each pass numbers only rows holding its own measure, so one grid row can
                    ' have different series numbers in Data and Data2. The Row stored with each
                    ' legend links them back to the grid.
                    For Row As Integer = FirstRow To Me.Rows.Count - 1

                        If Me.Rows(Row).UserData IsNot Nothing Then Continue For

                        HasSeries = False
                        PointIndex = 0

                        For Col As Integer = FirstColumn To Me.Cols.Count - 1

                            If Me.GetData(Row, Col) IsNot Nothing AndAlso Me.GetData(Row, Col).GetType Is GetType(Cell) Then
                                Dim DataCell As Cell = CType(Me.GetData(Row, Col), Cell)
                                If DataCell IsNot Nothing Then
                                    SeriesMeasure = CType(Me.GetUserData(Row, Col), PivotMeasure)
                                    If SeriesMeasure IsNot Nothing AndAlso String.Equals(SeriesMeasure.UniqueName, MySecondaryMeasure.UniqueName) Then
                                        If Not HasSeries Then
                                            HasSeries = True
                                            SeriesIndex += 1
                                        End If
                                        PointIndex += 1
                                        Values.SetValue(0, SeriesIndex, PointIndex)
                                        If DataCell.Value IsNot Nothing Then
                                            If CDbl(DataCell.Value) < -1.0E+308 Then
                                                Values.SetValue(0, SeriesIndex, PointIndex)
                                            ElseIf CDbl(DataCell.Value) > 1.0E+308 Then
                                                Values.SetValue(1.0E+308, SeriesIndex, PointIndex)
                                            Else
                                                Values.SetValue(CDbl(DataCell.Value), SeriesIndex, PointIndex)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next

                        '
                        'Get the legend from the row headers
                        '
                        If PointIndex > 0 Then
                            Dim LegendMembers As New AdomdMembers
                            For HeaderCol As Integer = 0 To FirstColumn - 1
                                If Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(Member) Then
                                    LegendMembers.Add(CType(Me.GetData(Row, HeaderCol), Member))
                                ElseIf Me.GetData(Row, HeaderCol) IsNot Nothing AndAlso Me.GetData(Row, HeaderCol).GetType Is GetType(PivotMember) Then
                                    Dim HeaderPivotMember As PivotMember = CType(Me.GetData(Row, HeaderCol), PivotMember)
                                    If HeaderPivotMember.Member IsNot Nothing AndAlso HeaderPivotMember.Member.GetType Is GetType(Member) Then
                                        LegendMembers.Add(CType(HeaderPivotMember.Member, Member))
                                    End If
                                End If
                            Next

                            Dim LegendCaption As String = LegendMembers.GetCaption(False)
                            If String.IsNullOrEmpty(LegendCaption) Then LegendCaption = LegendMembers.GetCaption(True)
                            If Not String.IsNullOrEmpty(LegendCaption) Then
                                ' Secondary legends go only to Legends2, one at most per secondary
                                ' series.
                                GraphData.Legends2.Add(New PivotGraphLabel(LegendCaption, LegendCaption, Row, Nothing, 0))
                            End If
                        End If

                    Next

            End Select

        End If

        ' Reached for every orientation. For values other than -1, 0 and 1 the result carries
        ' captions but no values, labels or legends.
        Return GraphData

    End Function

#End Region

End Class
