' Builds chart objects from the pivot table's current ADOMD cell set. Both GetPivotGraph overloads
' create an AdomdPivotGraph, apply the graph settings, fill it with PivotGraphData, record the
' chosen measures as names and captions, mark them selected and register the graph with the owning
' grid control. GetPivotGraphData walks the two axes of mvarCellSet and pairs each cell with the
' measure found on the measures axis, which depends on MyGridOrientation. It groups the cells into
' range rows and copies their values into a 1-based series-by-category array with row labels and
' measure series. mvarCellSet, MyGridData and MyGridOrientation are read as shared state and must
' be populated before any call.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "PivotGraph"
    ''' <summary>
    ''' Single-measure variant: the graph data comes from the single-measure GetPivotGraphData
    ''' overload, and the measure's DimensionName and Caption are stored unjoined. Any exception is
    ''' swallowed and Nothing is returned, so callers must check for Nothing.
    ''' </summary>
    Public Overloads Function GetPivotGraph(ByVal MyPivotGraphSetting As PivotGraphSetting, ByVal MyPivotMeasure As PivotMeasure) As PivotGraph
        Try
            Dim MyAdomdPivotGraph As New AdomdPivotGraph(Me)
            Dim MyPivotGraphData As PivotGraphData

            Dim sMeasures As CVStrings

            SetMyPivotGraphSetting(MyAdomdPivotGraph, MyPivotGraphSetting)
            MyPivotGraphData = GetPivotGraphData(MyPivotMeasure)

            SetMyPivotGraphData(MyAdomdPivotGraph, MyPivotGraphData)

            sMeasures = New CVStrings()
            sMeasures.Add(MyPivotMeasure.Caption)
            MyAdomdPivotGraph.Measures = MyPivotMeasure.DimensionName
            MyAdomdPivotGraph.MeasureCaptions = MyPivotMeasure.Caption

            ' Marks the measures as selected on the graph by matching on their Caption values,
            ' using the one-element list built above.
            SetProperty(Of PivotMeasures, String)(MyAdomdPivotGraph, "SelectedMeasures", "Caption", sMeasures)

            ' The graph is registered with the owning grid control before it is returned, so a
            ' failure here still leads to Nothing even though the graph object was built.
            OwnerPivotGridControl.AddPivotGraph(MyAdomdPivotGraph)
            Return MyAdomdPivotGraph
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    Public Overloads Function GetPivotGraph(ByVal MyPivotGraphSetting As PivotGraphSetting, ByVal MyPivotMeasures As PivotMeasures) As PivotGraph
        Try
            Dim MyAdomdPivotGraph As New AdomdPivotGraph(Me)
            SetMyPivotGraphSetting(MyAdomdPivotGraph, MyPivotGraphSetting)
            Dim MyPivotGraphData As PivotGraphData
            MyPivotGraphData = GetPivotGraphData(MyPivotMeasures)

            SetMyPivotGraphData(MyAdomdPivotGraph, MyPivotGraphData)

            Dim sMeasures As CVStrings
            sMeasures = New CVStrings()

            ' Measures and MeasureCaptions are built as parallel pipe-joined lists in measure
            ' order. For two measures with captions "Sales" and "Cost", MeasureCaptions becomes
            ' "Sales|Cost". A separator is added only once the string already holds text.
            For Each myMeasure As PivotMeasure In MyPivotMeasures
                sMeasures.Add(myMeasure.Caption)
                If (Not String.IsNullOrEmpty(MyAdomdPivotGraph.Measures)) Then
                    MyAdomdPivotGraph.Measures = MyAdomdPivotGraph.Measures & "|"
                End If
                MyAdomdPivotGraph.Measures = MyAdomdPivotGraph.Measures & myMeasure.DimensionName
                If (Not String.IsNullOrEmpty(MyAdomdPivotGraph.MeasureCaptions)) Then
                    MyAdomdPivotGraph.MeasureCaptions = MyAdomdPivotGraph.MeasureCaptions & "|"
                End If
                MyAdomdPivotGraph.MeasureCaptions = MyAdomdPivotGraph.MeasureCaptions & myMeasure.Caption
            Next
            SetProperty(Of PivotMeasures, String)(MyAdomdPivotGraph, "SelectedMeasures", "Caption", sMeasures)

            OwnerPivotGridControl.AddPivotGraph(MyAdomdPivotGraph)
            Return MyAdomdPivotGraph
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Only a cell set with exactly two axes yields data. Zero, one or more than two axes give
    ''' Nothing, while a missing or empty MyGridData gives an empty PivotGraphData. With one grid
    ''' measure, or when any requested caption is absent from MyGridData, the work goes to the
    ''' single-measure overload with MyGridData(0).
    ''' </summary>
    Public Overloads Function GetPivotGraphData(ByVal MySourceMeasures As PivotMeasures) As PivotGraphData
        Dim i As Integer
        Dim count As Integer = 0
        Dim axeLength As Integer
        Dim MyGraphData As PivotGraphData = New PivotGraphData()
        axeLength = Me.mvarCellSet.Axes.Count
        If (axeLength = 0) Then
            Return Nothing
        ElseIf (axeLength = 1) Then
            Return Nothing
        ElseIf (axeLength = 2) Then
            If (Me.MyGridData Is Nothing) Then
                Return MyGraphData
            End If
            If (Me.MyGridData.Count <= 0) Then
                Return MyGraphData
            End If
            If (Me.MyGridData.Count = 1) Then
                Return GetPivotGraphData(MyGridData(0))
            End If
        Else
            Return Nothing
        End If

        ' Counts how many requested measures have a caption present in MyGridData. Exit For stops
        ' after the first match, so each requested measure counts at most once.
        For Each mSourceMeasure As PivotMeasure In MySourceMeasures
            For Each myPivotMeasure As PivotMeasure In MyGridData
                If (mSourceMeasure.Caption = myPivotMeasure.Caption) Then
                    count += 1
                    Exit For
                End If
            Next
        Next
        If (count <> MySourceMeasures.Count) Then
            Return GetPivotGraphData(MyGridData(0))
        End If

        Try
            If (Me.mvarCellSet Is Nothing) Then
                Return MyGraphData
            End If
            If (Me.mvarCellSet.Axes.Count <= 1) Then
                Return MyGraphData
            End If

            Dim axe1 As Axis = Me.mvarCellSet.Axes(0)
            Dim axe2 As Axis = Me.mvarCellSet.Axes(1)
            Dim axeColumn As TupleCollection = CType(axe1.Set.Tuples, TupleCollection)
            Dim axeRow As TupleCollection = CType(axe2.Set.Tuples, TupleCollection)
            Dim c, r As Integer
            Dim j As Integer
            Dim myRangeMeasures As RangeMeasures = New RangeMeasures()
            Dim myRangeRows As RangeRows = New RangeRows()
            Dim myRangeRow As RangeRow = Nothing
            Dim measure As PivotMeasure
            ' Keeps the grid measures whose captions were requested, in requested order. This
            ' collection is passed to every RangeRow, so each row carries one slot per chosen
            ' measure.
            For Each measure In MySourceMeasures
                For Each m2 As PivotMeasure In MyGridData
                    If (measure.Caption = m2.Caption) Then
                        myRangeMeasures.Add(New RangeMeasure(m2))
                    End If
                Next
            Next
            If myRangeMeasures.Count <= 0 Then Return MyGraphData

            ' In both branches c runs over axis-1 tuples and r over axis-0 tuples, and Cells(r, c)
            ' addresses axis 0 first. Column orientation looks for the measure member on the
            ' axis-1 tuple. Row orientation looks on the axis-0 tuple.
            Select Case Me.MyGridOrientation
                Case PivotAxisIndex.Column
                    For c = 0 To axeRow.Count - 1
                        Dim MyTupleRow As Microsoft.AnalysisServices.AdomdClient.Tuple = CType(axeRow(c), Microsoft.AnalysisServices.AdomdClient.Tuple)
                        For r = 0 To axeColumn.Count - 1
                            Dim myTupleColumn As Microsoft.AnalysisServices.AdomdClient.Tuple = CType(axeColumn(r), Microsoft.AnalysisServices.AdomdClient.Tuple)
                            Dim myMeasure As PivotMeasure = Nothing
                            Dim myRangeMeasure As RangeMeasure = Nothing

                            If (Me.MyGridData.Count > 1) Then
                                For Each oMember As Member In MyTupleRow.Members
                                    ' The measure is taken from the member on the measures level
                                    ' and looked up in MyGridData by its UniqueName. Positions
                                    ' whose measure was not requested are skipped.
                                    If (oMember.LevelName = "[Measures].[MeasuresLevel]") Then
                                        myMeasure = CType(MyGridData.Item(oMember.UniqueName), PivotMeasure)
                                    End If
                                Next
                            Else
                                myMeasure = MyGridData(0)
                            End If
                            If (myMeasure Is Nothing = False) Then
                                myRangeMeasure = myRangeMeasures.Get(myMeasure.Caption)
                            End If

                            If ((myMeasure Is Nothing = False) AndAlso (myRangeMeasure Is Nothing = False)) Then
                                myRangeRow = New RangeRow(myRangeMeasures)

                                For Each oMember As Member In MyTupleRow.Members
                                    If (oMember.LevelName <> "[Measures].[MeasuresLevel]") Then
                                        ' Non-measure members of the axis-1 tuple are tagged
                                        ' Column and all axis-0 members are tagged Row. Together
                                        ' they form the row's identity.
                                        myRangeRow.Members.Add(New RangeRowMember(oMember, PivotAxisIndex.Column))
                                    End If
                                Next

                                For Each oMember As Member In myTupleColumn.Members
                                    myRangeRow.Members.Add(New RangeRowMember(oMember, PivotAxisIndex.Row))
                                Next

                                If (myRangeRow.Members.Count > 0) Then
                                    ' The row returned by Add replaces the new one, so the cell
                                    ' below lands in the row the collection hands back. A row with
                                    ' no members is never added, and its cell is lost.
                                    myRangeRow = myRangeRows.Add(myRangeRow, True)
                                End If

                                Dim oCell As Cell = Me.mvarCellSet.Cells(r, c)
                                ' Only cells with a non-null value are attached; other measure
                                ' slots keep whatever RangeMeasure holds by default.
                                If (oCell Is Nothing = False AndAlso oCell.Value Is Nothing = False) Then
                                    myRangeRow.Measures.Get(myMeasure.Caption).Cell = oCell
                                End If
                            End If
                        Next
                    Next
                ' Mirror of the column case. Measures sit on axis 0, all axis-1 members are tagged
                ' Column, and only the non-measure axis-0 members are tagged Row.
                Case PivotAxisIndex.Row
                    For c = 0 To axeRow.Count - 1
                        Dim MyTupleRow As Microsoft.AnalysisServices.AdomdClient.Tuple = CType(axeRow(c), Microsoft.AnalysisServices.AdomdClient.Tuple)
                        For r = 0 To axeColumn.Count - 1
                            Dim myTupleColumn As Microsoft.AnalysisServices.AdomdClient.Tuple = CType(axeColumn(r), Microsoft.AnalysisServices.AdomdClient.Tuple)
                            Dim myMeasure As PivotMeasure = Nothing
                            Dim myRangeMeasure As RangeMeasure = Nothing

                            If (Me.MyGridData.Count > 1) Then
                                For Each oMember As Member In myTupleColumn.Members
                                    If (oMember.LevelName = "[Measures].[MeasuresLevel]") Then
                                        myMeasure = CType(MyGridData.Item(oMember.UniqueName), PivotMeasure)
                                    End If
                                Next
                            Else
                                myMeasure = MyGridData(0)
                            End If
                            If (myMeasure Is Nothing = False) Then
                                myRangeMeasure = myRangeMeasures.Get(myMeasure.Caption)
                            End If

                            If ((myMeasure Is Nothing = False) AndAlso (myRangeMeasure Is Nothing = False)) Then
                                myRangeRow = New RangeRow(myRangeMeasures)

                                For Each oMember As Member In MyTupleRow.Members
                                    myRangeRow.Members.Add(New RangeRowMember(oMember, PivotAxisIndex.Column))
                                Next

                                For Each oMember As Member In myTupleColumn.Members
                                    If (oMember.LevelName <> "[Measures].[MeasuresLevel]") Then
                                        myRangeRow.Members.Add(New RangeRowMember(oMember, PivotAxisIndex.Row))
                                    End If
                                Next

                                If (myRangeRow.Members.Count > 0) Then
                                    myRangeRow = myRangeRows.Add(myRangeRow, True)
                                End If

                                Dim oCell As Cell = Me.mvarCellSet.Cells(r, c)
                                If (oCell Is Nothing = False AndAlso oCell.Value Is Nothing = False) Then
                                    myRangeRow.Measures.Get(myMeasure.Caption).Cell = oCell
                                End If
                            End If
                        Next
                    Next
            End Select

            If (myRangeRows.Count = 0) Then Return MyGraphData

            ' The array size comes from the first row's measure count (series) and the number of
            ' rows (categories). For 2 measures and 3 rows, Initialize(2, 3) is called and
            ' positions (1..2, 1..3) are filled.
            Dim y As Integer = myRangeRows(0).Measures.Count
            Dim x As Integer = myRangeRows.Count

            i = 0
            j = 0
            MyGraphData.Initialize(y, x)
            Dim value As Double
            ' Indices start at 1 for both dimensions, matching the j and i counters below.
            Dim ai As Array = CType(MyGraphData.Data, Array)
            For j = 1 To y
                i = 0
                For Each myRangeRow In myRangeRows
                    i += 1
                    ' Each slot is zeroed before the value is checked, so zero values and values
                    ' below -1.0E+308 stay 0. Values above 1.0E+308, such as positive infinity,
                    ' are clamped to 1.0E+308.
                    ai.SetValue(0, j, i)
                    value = myRangeRow.Measures(j - 1).Value
                    If (value <> 0) Then
                        If (value < -1.0E+308) Then
                            ai.SetValue(0, j, i)
                        ElseIf (value > 1.0E+308) Then
                            ai.SetValue(1.0E+308, j, i)
                        Else
                            ai.SetValue(value, j, i)
                        End If
                    End If

                    Dim str As String = String.Empty
                    ' The category label joins the row's member captions with "|", for example
                    ' "2020|Europe" for a row with two members.
                    For Each myRangeRowMember As RangeRowMember In myRangeRow.RangeRowMembers
                        If (Not String.IsNullOrEmpty(str)) Then
                            str = str & "|"
                        End If
                        str = str & myRangeRowMember.Caption
                    Next

                    Dim graphLabel As PivotGraphLabel
                    graphLabel = New PivotGraphLabel(str, str, i, Nothing, 0)
                    graphLabel.PivotGraphItemData = myRangeRow
                    ' Labels are added only on the first series pass (j = 1), giving one label per
                    ' row rather than one per row and measure.
                    If (j = 1) Then MyGraphData.PivotGraphLabels.Add(graphLabel)
                Next
                ' Each series is named after the matching measure of the first row and carries
                ' that RangeMeasure as its item data, so series order follows the requested
                ' measure order.
                Dim strColumHeaderCaption As String = CStr(myRangeRows(0).Measures(j - 1).Caption)
                Dim graphSerie As PivotGraphLabel = New PivotGraphLabel(strColumHeaderCaption, strColumHeaderCaption, j, Nothing, 0)
                graphSerie.PivotGraphItemData = myRangeRows(0).Measures(j - 1)
                MyGraphData.PivotGraphSeries.Add(graphSerie)
            Next
        Catch ex As Exception
            ' Any failure while reading the cell set or filling the array discards the partial
            ' data and returns Nothing.
            Return Nothing
        End Try
        Return MyGraphData
    End Function
#End Region

End Class
