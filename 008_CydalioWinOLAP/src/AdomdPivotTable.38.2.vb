' Turns the cells of a two-axis pivot grid into chart data for one measure: a two-dimensional
' value array filled series by series, plus X labels from the column header rows and series labels
' from the row header columns. GetPivotGraphData reads the grid state that the pivot table shares
' at the time of the call (Rows, Cols, Item, GetUserData, DataArea, the fixed header counts) and
' the axis count of mvarCellSet. The branch depends on how many pivot measures exist and on
' MeasuresPosition. With several measures, only cells whose user data names the same measure as
' the argument are charted. Each branch sizes the array with Initialize before writing into it,
' and every value passes the same range clamp.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns Nothing unless the cell set has exactly two axes. Returns a PivotGraphData that was
    ''' never initialized when there are no pivot measures. Otherwise it returns the filled data.
    ''' MySourceMeasure is dereferenced on every multi-measure path that meets a measure in user
    ''' data, and on the single-measure column path when a row has no header caption, so it must not
    ''' be Nothing there.
    ''' </summary>
    Public Overloads Function GetPivotGraphData(ByVal MySourceMeasure As Cydalio.Olap.Data.PivotMeasure) As Cydalio.Olap.Data.PivotGraphData
        Dim myPivotGraphData As Cydalio.Olap.Data.PivotGraphData
        Dim myPointCount As Integer
        Dim myData As System.Array
        Dim myFixedCols As Integer
        Dim myFixedRows As Integer
        Dim myMeasureCount As Integer
        Dim mySerieCount As Integer
        Dim myPointIndex As Integer
        Dim mySerieIndex As Integer
        Dim myRow As Integer
        Dim myCol As Integer
        Dim myHeaderRow As Integer
        Dim myHeaderCol As Integer
        Dim myCell As Cell
        Dim myMember As Member
        Dim myPivotMember As Cydalio.Olap.Data.PivotMember
        Dim myHeaderMembers As AdomdMembers
        Dim myRowMembers As AdomdMembers
        Dim myCaption As String
        Dim myMeasureCaption As String
        Dim myRowCaption As String
        Dim myRowCaptions As Cydalio.Common.Strings.CVStrings
        Dim myMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim mySerieFound As Boolean

        ' Created before the axis check so the no-measure exits can return an empty object instead
        ' of Nothing; callers can tell "not chartable" (Nothing) apart from "nothing to chart"
        ' (empty).
        myPivotGraphData = New Cydalio.Olap.Data.PivotGraphData

        ' Only a rows-by-columns cell set is charted. Zero, one, or more than two axes all give
        ' Nothing.
        Select Case mvarCellSet.Axes.Count
            Case 0
                Return Nothing
            Case 1
                Return Nothing
            Case 2
                ' An absent measure collection and an empty one are treated alike, and both return
                ' the un-initialized object.
                If Me.PivotMeasures Is Nothing Then
                    Return myPivotGraphData
                End If
                If Me.PivotMeasures.Count <= 0 Then
                    Return myPivotGraphData
                End If

                myMeasureCount = Me.PivotMeasures.Count
                ' Grid indexes below Rows.Fixed are column-header rows and indexes below
                ' Cols.Fixed are row-header columns. Every loop below treats indexes from these
                ' values upward as data.
                myFixedRows = Rows.Fixed
                myFixedCols = Cols.Fixed
                mySerieCount = 0
                myPointCount = 0

                If myMeasureCount = 0 Then
                    Return myPivotGraphData
                End If

                ' With a single measure every data cell belongs to it, so no per-cell measure
                ' filter is applied. The array is sized from the whole data area's row and column
                ' counts.
                If myMeasureCount = 1 Then
                    ' Both indexes are incremented before each write, so the first series and the
                    ' first point are stored at index 1, not 0.
                    mySerieIndex = 0
                    myPointIndex = 0
                    mySerieCount = GetDataRowCount()
                    myPointCount = GetDataColumnCount()
                    ' myData is read only after Initialize has sized the array to these counts,
                    ' and all later SetValue calls go through it.
                    myPivotGraphData.Initialize(mySerieCount, myPointCount)
                    myData = myPivotGraphData.Data

                    ' None and Columns are handled alike. Each data row becomes one series and
                    ' each data column one point. A MeasuresPosition value with no Case here
                    ' leaves the array sized but unwritten.
                    Select Case Me.MeasuresPosition
                        Case MeasuresAxisPosition.None, MeasuresAxisPosition.Columns
                            For myRow = myFixedRows To Rows.Count - 1
                                ' Rows that carry UserData are skipped entirely and do not consume
                                ' a series index. Only rows whose UserData is Nothing become
                                ' series.
                                If Rows(myRow).UserData Is Nothing Then
                                    mySerieIndex += 1
                                    myPointIndex = 0
                                    For myCol = myFixedCols To Cols.Count - 1
                                        ' The test is an exact type match, so a subclass of Cell
                                        ' or any other object in a data position is not charted
                                        ' and does not advance the point index. Points are packed
                                        ' left: if data columns 3 and 5 hold Cells and column 4
                                        ' does not, they become points 1 and 2.
                                        If Me.Item(myRow, myCol) IsNot Nothing AndAlso Me.Item(myRow, myCol).GetType() Is GetType(Cell) Then
                                            myCell = CType(Me.Item(myRow, myCol), Cell)
                                            If myCell IsNot Nothing Then
                                                myPointIndex += 1
                                                ' Zero is stored first so that a cell whose Value is
                                                ' Nothing still leaves 0 in its slot.
                                                myData.SetValue(0, mySerieIndex, myPointIndex)
                                                If myCell.Value IsNot Nothing Then
                                                    ' Out-of-range values are clamped unevenly. Below
                                                    ' -1.0E+308 becomes 0, and above 1.0E+308 becomes
                                                    ' 1.0E+308. So Double.NegativeInfinity is stored as
                                                    ' 0 and PositiveInfinity as 1.0E+308. NaN fails both
                                                    ' tests and is stored unchanged. CDbl throws
                                                    ' InvalidCastException on a non-numeric value, which
                                                    ' ends the whole call.
                                                    If CDbl(myCell.Value) < -1.0E+308 Then
                                                        myData.SetValue(0, mySerieIndex, myPointIndex)
                                                    ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                                        myData.SetValue(1.0E+308, mySerieIndex, myPointIndex)
                                                    Else
                                                        myData.SetValue(CDbl(myCell.Value), mySerieIndex, myPointIndex)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' This header scan runs for every data column, not only
                                        ' Cell columns, and it sits inside the row loop. XLabels
                                        ' therefore gains one entry per labelled column for every
                                        ' series row; three series rows over four captioned
                                        ' columns give twelve labels.
                                        myHeaderMembers = New AdomdMembers
                                        myMeasureCaption = String.Empty
                                        For myHeaderRow = 0 To myFixedRows - 1
                                            ' A header cell may hold a raw Member or a PivotMember
                                            ' that wraps one in Tag. Members on the Measures level
                                            ' only supply the fallback caption, and the last one
                                            ' seen wins. All other members are collected for the
                                            ' column caption.
                                            If Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Member) Then
                                                myMember = CType(Me.Item(myHeaderRow, myCol), Member)
                                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                    myHeaderMembers.Add(myMember)
                                                ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    myMeasureCaption = myMember.Caption
                                                End If
                                            ElseIf Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                myPivotMember = CType(Me.Item(myHeaderRow, myCol), Cydalio.Olap.Data.PivotMember)
                                                ' A PivotMember whose Tag is not exactly a Member
                                                ' contributes nothing to the caption.
                                                If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                    myMember = CType(myPivotMember.Tag, Member)
                                                    If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        myHeaderMembers.Add(myMember)
                                                    ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        myMeasureCaption = myMember.Caption
                                                    End If
                                                End If
                                            End If
                                        Next

                                        ' The combined caption of the non-measure members is
                                        ' preferred, and the measure caption is used only when it
                                        ' is empty. If both are empty no label is added, so
                                        ' XLabels can be shorter than the point count. The label
                                        ' records the grid column myCol, not the point index.
                                        myCaption = myHeaderMembers.GetCaption(False)
                                        If Not String.IsNullOrEmpty(myCaption) Then
                                            myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myCaption, myCaption, myCol, Nothing, 0))
                                        ElseIf Not String.IsNullOrEmpty(myMeasureCaption) Then
                                            myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myMeasureCaption, myMeasureCaption, myCol, Nothing, 0))
                                        End If
                                    Next

                                    ' The series caption is built from this row's header columns.
                                    ' Unlike the column-header scan, a PivotMember contributes its
                                    ' own Caption here, not its Tag.
                                    myRowCaptions = New Cydalio.Common.Strings.CVStrings
                                    For myHeaderCol = 0 To myFixedCols - 1
                                        If Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Member) Then
                                            myRowCaptions.Add(CType(Me.Item(myRow, myHeaderCol), Member).Caption)
                                        ElseIf Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                            myPivotMember = CType(Me.Item(myRow, myHeaderCol), Cydalio.Olap.Data.PivotMember)
                                            myRowCaptions.Add(myPivotMember.Caption)
                                        End If
                                    Next

                                    myRowCaption = myRowCaptions.ToString()
                                    ' With one measure, a row without header captions is labelled
                                    ' by the measure's name. This is the only place on this path
                                    ' that dereferences MySourceMeasure.
                                    If String.IsNullOrEmpty(myRowCaption) Then
                                        myRowCaption = MySourceMeasure.Name
                                    End If
                                    If Not String.IsNullOrEmpty(myRowCaption) Then
                                        ' Series labels record the grid row myRow, so they can be
                                        ' mapped back to the grid even though series indexes skip
                                        ' rows that carry UserData.
                                        myPivotGraphData.SeriesLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myRowCaption, myRowCaption, myRow, Nothing, 0))
                                    End If
                                End If
                            Next

                        ' This path has the same data and X-label handling as above, but the
                        ' series label is built from the header members rather than plain
                        ' captions.
                        Case MeasuresAxisPosition.Rows
                            For myRow = myFixedRows To Rows.Count - 1
                                If Rows(myRow).UserData Is Nothing Then
                                    mySerieIndex += 1
                                    myPointIndex = 0
                                    For myCol = myFixedCols To Cols.Count - 1
                                        If Me.Item(myRow, myCol) IsNot Nothing AndAlso Me.Item(myRow, myCol).GetType() Is GetType(Cell) Then
                                            myCell = CType(Me.Item(myRow, myCol), Cell)
                                            If myCell IsNot Nothing Then
                                                myPointIndex += 1
                                                myData.SetValue(0, mySerieIndex, myPointIndex)
                                                If myCell.Value IsNot Nothing Then
                                                    If CDbl(myCell.Value) < -1.0E+308 Then
                                                        myData.SetValue(0, mySerieIndex, myPointIndex)
                                                    ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                                        myData.SetValue(1.0E+308, mySerieIndex, myPointIndex)
                                                    Else
                                                        myData.SetValue(CDbl(myCell.Value), mySerieIndex, myPointIndex)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        myHeaderMembers = New AdomdMembers
                                        myMeasureCaption = String.Empty
                                        For myHeaderRow = 0 To myFixedRows - 1
                                            If Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Member) Then
                                                myMember = CType(Me.Item(myHeaderRow, myCol), Member)
                                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                    myHeaderMembers.Add(myMember)
                                                ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    myMeasureCaption = myMember.Caption
                                                End If
                                            ElseIf Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                myPivotMember = CType(Me.Item(myHeaderRow, myCol), Cydalio.Olap.Data.PivotMember)
                                                If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                    myMember = CType(myPivotMember.Tag, Member)
                                                    If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        myHeaderMembers.Add(myMember)
                                                    ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        myMeasureCaption = myMember.Caption
                                                    End If
                                                End If
                                            End If
                                        Next

                                        myCaption = myHeaderMembers.GetCaption(False)
                                        If Not String.IsNullOrEmpty(myCaption) Then
                                            myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myCaption, myCaption, myCol, Nothing, 0))
                                        ElseIf Not String.IsNullOrEmpty(myMeasureCaption) Then
                                            myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myMeasureCaption, myMeasureCaption, myCol, Nothing, 0))
                                        End If
                                    Next

                                    ' A series label is added only if the row produced at least
                                    ' one point. A row without Cells has still used a series
                                    ' index, but it gets no label.
                                    If myPointIndex > 0 Then
                                        myRowMembers = New AdomdMembers
                                        For myHeaderCol = 0 To myFixedCols - 1
                                            If Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Member) Then
                                                myRowMembers.Add(CType(Me.Item(myRow, myHeaderCol), Member))
                                            ElseIf Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                myPivotMember = CType(Me.Item(myRow, myHeaderCol), Cydalio.Olap.Data.PivotMember)
                                                If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                    myRowMembers.Add(CType(myPivotMember.Tag, Member))
                                                End If
                                            End If
                                        Next

                                        ' The members' caption from GetCaption(False) is tried
                                        ' first, and GetCaption(True) is used only if that is
                                        ' empty. Both calls read the same member list.
                                        myRowCaption = myRowMembers.GetCaption(False)
                                        If String.IsNullOrEmpty(myRowCaption) Then
                                            myRowCaption = myRowMembers.GetCaption(True)
                                        End If
                                        If Not String.IsNullOrEmpty(myRowCaption) Then
                                            myPivotGraphData.SeriesLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myRowCaption, myRowCaption, myRow, Nothing, 0))
                                        End If
                                    End If
                                End If
                            Next
                    End Select
                Else
                    ' The multi-measure paths share these indexes, which start at 0 and are
                    ' advanced before writing, so stored data starts at index 1 here too.
                    mySerieIndex = 0
                    myPointIndex = 0

                    Select Case Me.MeasuresPosition
                        Case MeasuresAxisPosition.None, MeasuresAxisPosition.Columns
                            ' Every data row is a potential series. Points are counted from the
                            ' first data row only: the measure in each column's user data is
                            ' compared with the argument by UniqueMdxString.
                            mySerieCount = Me.DataArea.RowCount
                            myPointCount = 0
                            myMeasure = Nothing
                            For myCol = myFixedCols To Cols.Count - 1
                                ' CType passes Nothing through but throws InvalidCastException if
                                ' the user data is another type. Example: columns tagged Sales,
                                ' Cost, Sales, Cost with Sales as the argument give myPointCount =
                                ' 2.
                                myMeasure = CType(GetUserData(myFixedRows, myCol), Cydalio.Olap.Data.PivotMeasure)
                                If myMeasure IsNot Nothing AndAlso myMeasure.UniqueMdxString = MySourceMeasure.UniqueMdxString Then
                                    myPointCount += 1
                                End If
                            Next

                            myPivotGraphData.Initialize(mySerieCount, myPointCount)
                            myData = myPivotGraphData.Data

                            For myRow = myFixedRows To Rows.Count - 1
                                If Rows(myRow).UserData Is Nothing Then
                                    ' Every row without UserData advances the series index even if
                                    ' none of its cells match, so series slots line up with data
                                    ' rows.
                                    mySerieIndex += 1
                                    myPointIndex = 0
                                    For myCol = myFixedCols To Cols.Count - 1
                                        If Me.Item(myRow, myCol) IsNot Nothing AndAlso Me.Item(myRow, myCol).GetType() Is GetType(Cell) Then
                                            myCell = CType(Me.Item(myRow, myCol), Cell)
                                            If myCell IsNot Nothing Then
                                                ' Each cell is checked against its own user data.
                                                ' With columns tagged Sales, Cost, Sales, the Sales
                                                ' cells become points 1 and 2, and the Cost column
                                                ' is skipped without using a point index.
                                                myMeasure = CType(GetUserData(myRow, myCol), Cydalio.Olap.Data.PivotMeasure)
                                                If myMeasure IsNot Nothing AndAlso myMeasure.UniqueMdxString = MySourceMeasure.UniqueMdxString Then
                                                    myPointIndex += 1
                                                    myData.SetValue(0, mySerieIndex, myPointIndex)
                                                    If myCell.Value IsNot Nothing Then
                                                        If CDbl(myCell.Value) < -1.0E+308 Then
                                                            myData.SetValue(0, mySerieIndex, myPointIndex)
                                                        ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                                            myData.SetValue(1.0E+308, mySerieIndex, myPointIndex)
                                                        Else
                                                            myData.SetValue(CDbl(myCell.Value), mySerieIndex, myPointIndex)
                                                        End If
                                                    End If

                                                    ' X labels are added only for matching columns, but
                                                    ' still once per series row, so the list repeats for
                                                    ' every row.
                                                    myHeaderMembers = New AdomdMembers
                                                    myMeasureCaption = String.Empty
                                                    For myHeaderRow = 0 To myFixedRows - 1
                                                        If Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Member) Then
                                                            myMember = CType(Me.Item(myHeaderRow, myCol), Member)
                                                            If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                                myHeaderMembers.Add(myMember)
                                                            ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                                myMeasureCaption = myMember.Caption
                                                            End If
                                                        ElseIf Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                            myPivotMember = CType(Me.Item(myHeaderRow, myCol), Cydalio.Olap.Data.PivotMember)
                                                            If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                                myMember = CType(myPivotMember.Tag, Member)
                                                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                                    myHeaderMembers.Add(myMember)
                                                                ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                                    myMeasureCaption = myMember.Caption
                                                                End If
                                                            End If
                                                        End If
                                                    Next

                                                    myCaption = myHeaderMembers.GetCaption(False)
                                                    If Not String.IsNullOrEmpty(myCaption) Then
                                                        myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myCaption, myCaption, myCol, Nothing, 0))
                                                    ElseIf Not String.IsNullOrEmpty(myMeasureCaption) Then
                                                        myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myMeasureCaption, myMeasureCaption, myCol, Nothing, 0))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A series label is only added when the row held at least one
                                    ' matching cell. A row without a match keeps its empty series
                                    ' slot but gets no label.
                                    If myPointIndex > 0 Then
                                        myRowMembers = New AdomdMembers
                                        For myHeaderCol = 0 To myFixedCols - 1
                                            If Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Member) Then
                                                myRowMembers.Add(CType(Me.Item(myRow, myHeaderCol), Member))
                                            ElseIf Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                myPivotMember = CType(Me.Item(myRow, myHeaderCol), Cydalio.Olap.Data.PivotMember)
                                                If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                    myRowMembers.Add(CType(myPivotMember.Tag, Member))
                                                End If
                                            End If
                                        Next

                                        myRowCaption = myRowMembers.GetCaption(False)
                                        If String.IsNullOrEmpty(myRowCaption) Then
                                            myRowCaption = myRowMembers.GetCaption(True)
                                        End If
                                        If Not String.IsNullOrEmpty(myRowCaption) Then
                                            myPivotGraphData.SeriesLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myRowCaption, myRowCaption, myRow, Nothing, 0))
                                        End If
                                    End If
                                End If
                            Next

                        ' With measures on rows, each data row belongs to one measure, so every
                        ' data column is a point. Series are counted from the user data in the
                        ' first data column of each row. A MeasuresPosition value with no Case in
                        ' this Select leaves the data never initialized.
                        Case MeasuresAxisPosition.Rows
                            myPointCount = Me.DataArea.ColumnCount
                            mySerieCount = 0
                            myMeasure = Nothing
                            For myRow = myFixedRows To Rows.Count - 1
                                ' Example: rows tagged Sales, Cost, Sales, Cost with Sales as the
                                ' argument give mySerieCount = 2. Rows whose UserData is set are
                                ' counted here too, though the fill loop below skips them.
                                myMeasure = CType(GetUserData(myRow, myFixedCols), Cydalio.Olap.Data.PivotMeasure)
                                If myMeasure IsNot Nothing AndAlso myMeasure.UniqueMdxString = MySourceMeasure.UniqueMdxString Then
                                    mySerieCount += 1
                                End If
                            Next

                            myPivotGraphData.Initialize(mySerieCount, myPointCount)
                            myData = myPivotGraphData.Data
                            ' mySerieFound is reset for each row, and mySerieIndex is not. A
                            ' series index is taken only when a row's first matching cell appears,
                            ' so rows tagged Sales, Cost, Sales fill series 1 and 2 with no gap
                            ' for Cost.
                            mySerieFound = False

                            For myRow = myFixedRows To Rows.Count - 1
                                If Rows(myRow).UserData Is Nothing Then
                                    mySerieFound = False
                                    myPointIndex = 0
                                    For myCol = myFixedCols To Cols.Count - 1
                                        If Me.Item(myRow, myCol) IsNot Nothing AndAlso Me.Item(myRow, myCol).GetType() Is GetType(Cell) Then
                                            myCell = CType(Me.Item(myRow, myCol), Cell)
                                            If myCell IsNot Nothing Then
                                                myMeasure = CType(GetUserData(myRow, myCol), Cydalio.Olap.Data.PivotMeasure)
                                                If myMeasure IsNot Nothing AndAlso myMeasure.UniqueMdxString = MySourceMeasure.UniqueMdxString Then
                                                    If Not mySerieFound Then
                                                        mySerieFound = True
                                                        mySerieIndex += 1
                                                    End If
                                                    ' The point index restarts for each row, so points
                                                    ' are packed left within the series. Non-matching or
                                                    ' non-Cell columns do not use an index.
                                                    myPointIndex += 1
                                                    myData.SetValue(0, mySerieIndex, myPointIndex)
                                                    If myCell.Value IsNot Nothing Then
                                                        If CDbl(myCell.Value) < -1.0E+308 Then
                                                            myData.SetValue(0, mySerieIndex, myPointIndex)
                                                        ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                                            myData.SetValue(1.0E+308, mySerieIndex, myPointIndex)
                                                        Else
                                                            myData.SetValue(CDbl(myCell.Value), mySerieIndex, myPointIndex)
                                                        End If
                                                    End If

                                                    ' As on the other paths, the column's header members
                                                    ' are scanned again for every matching cell in every
                                                    ' row. The same column label is therefore appended
                                                    ' once per contributing series.
                                                    myHeaderMembers = New AdomdMembers
                                                    myMeasureCaption = String.Empty
                                                    For myHeaderRow = 0 To myFixedRows - 1
                                                        If Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Member) Then
                                                            myMember = CType(Me.Item(myHeaderRow, myCol), Member)
                                                            If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                                myHeaderMembers.Add(myMember)
                                                            ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                                myMeasureCaption = myMember.Caption
                                                            End If
                                                        ElseIf Me.Item(myHeaderRow, myCol) IsNot Nothing AndAlso Me.Item(myHeaderRow, myCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                            myPivotMember = CType(Me.Item(myHeaderRow, myCol), Cydalio.Olap.Data.PivotMember)
                                                            If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                                myMember = CType(myPivotMember.Tag, Member)
                                                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                                    myHeaderMembers.Add(myMember)
                                                                ElseIf myMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                                    myMeasureCaption = myMember.Caption
                                                                End If
                                                            End If
                                                        End If
                                                    Next

                                                    myCaption = myHeaderMembers.GetCaption(False)
                                                    If Not String.IsNullOrEmpty(myCaption) Then
                                                        myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myCaption, myCaption, myCol, Nothing, 0))
                                                    ElseIf Not String.IsNullOrEmpty(myMeasureCaption) Then
                                                        myPivotGraphData.XLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myMeasureCaption, myMeasureCaption, myCol, Nothing, 0))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A positive point count implies this row claimed a series
                                    ' index, so the label added here corresponds to series
                                    ' mySerieIndex.
                                    If myPointIndex > 0 Then
                                        myRowMembers = New AdomdMembers
                                        For myHeaderCol = 0 To myFixedCols - 1
                                            If Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Member) Then
                                                myRowMembers.Add(CType(Me.Item(myRow, myHeaderCol), Member))
                                            ElseIf Me.Item(myRow, myHeaderCol) IsNot Nothing AndAlso Me.Item(myRow, myHeaderCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                                myPivotMember = CType(Me.Item(myRow, myHeaderCol), Cydalio.Olap.Data.PivotMember)
                                                If myPivotMember.Tag IsNot Nothing AndAlso myPivotMember.Tag.GetType() Is GetType(Member) Then
                                                    myRowMembers.Add(CType(myPivotMember.Tag, Member))
                                                End If
                                            End If
                                        Next

                                        ' This is the same two-step caption fallback as on the
                                        ' single-measure row path.
                                        myRowCaption = myRowMembers.GetCaption(False)
                                        If String.IsNullOrEmpty(myRowCaption) Then
                                            myRowCaption = myRowMembers.GetCaption(True)
                                        End If
                                        If Not String.IsNullOrEmpty(myRowCaption) Then
                                            myPivotGraphData.SeriesLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(myRowCaption, myRowCaption, myRow, Nothing, 0))
                                        End If
                                    End If
                                End If
                            Next
                    End Select
                End If
            ' Cell sets with more than two axes are not charted.
            Case Else
                Return Nothing
        End Select

        ' This is reached only from the two-axis case, after one of the fill branches has run.
        Return myPivotGraphData

    End Function

End Class
