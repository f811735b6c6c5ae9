' Turns the two-axis ADOMD cell set held by this pivot table into chart series data: a primary set
' of series and an optional secondary one. The function first rejects cell sets of the wrong shape
' and hands simple measure choices to other overloads. For each measure group it then walks the
' cells and reads which measure each belongs to from its member on the Measures level. It gathers
' the cells into RangeRows keyed by their other dimension members, then flattens those rows into
' 1-based value arrays with row labels and one legend per measure. It reads the class state
' mvarCellSet, PivotMeasures and VisualizationParameters, and fills the primary series before the
' secondary one.
Imports System.Data.OleDb
Imports Cydalio.Win.Controls.C1Common
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns Nothing unless the cell set has exactly two axes, and returns an empty
    ''' PivotGraphData when either the primary list or the table's measure list is empty. Otherwise
    ''' it fills Data, DataLabels and Legends from MyPrimaryMeasures and, when MySecondaryMeasures
    ''' is given, Data2 and Legends2 from it.
    ''' </summary>
    Private Function GetGraphDataForPivotTable(ByVal MyPrimaryMeasures As PivotMeasures, ByVal MySecondaryMeasures As PivotMeasures) As PivotGraphData
        Dim pivMeas1 As PivotMeasure
        Dim pivMeas As PivotMeasure
        Dim j As Integer, jj As Integer
        ' Axis0/tps0 hold the tuples of the first axis, indexed by jj, and Axis1/tps1 those of the
        ' second, indexed by j; the cell for a pair is read as Cells(jj, j).
        Dim Axis0 As Axis
        Dim Axis1 As Axis
        Dim tps0 As TupleCollection
        Dim tps1 As TupleCollection
        Dim col0 As Integer
        Dim pivGraphData As PivotGraphData

        ' rngMeasures lists the measures of the series being built and rngs collects the RangeRows
        ' for it; both are created anew for the secondary pass.
        Dim rngMeasures As RangeMeasures
        Dim rng As RangeRow
        Dim rngs As RangeRows
        Dim ignr As Boolean
        Dim cnt As Integer
        Dim nbMeasures As Integer
        Dim nbRows As Integer
        ' dataValues points first at pivGraphData.Data, later at Data2, and is written with
        ' SetValue using 1-based series and row indices.
        Dim dataValues As Array
        Dim dblValue As Double

        ' Built before the axis check but dropped by the Nothing returns below, so those returns
        ' signal a wrong axis count while later exits hand back this object.
        pivGraphData = New PivotGraphData

        ' Case 2 has no body, so only a two-axis cell set falls through to the rest of the
        ' function.
        Select Case Me.mvarCellSet.Axes.Count
            Case 0
                Return Nothing
            Case 1
                Return Nothing
            Case 2
            Case Is > 2
                Return Nothing
        End Select

        ' These exits return the empty graph object rather than Nothing: the cell set shape was
        ' accepted but there are no measures to draw.
        If MyPrimaryMeasures Is Nothing Then Return pivGraphData
        If MyPrimaryMeasures.Count <= 0 Then Return pivGraphData
        If Me.PivotMeasures Is Nothing Then Return pivGraphData
        If Me.PivotMeasures.Count <= 0 Then Return pivGraphData
        ' With a single measure in the table, the single-measure overload builds the graph and the
        ' secondary selection is not used.
        If Me.PivotMeasures.Count = 1 Then Return GetGraphDataForPivotTable(Me.PivotMeasures(0))

        Try
            ' Counts the primary measures whose name appears in PivotMeasures; the inner Exit For
            ' stops a duplicate name in the table from counting one primary measure twice.
            ' Example: primary {Sales, Cost} against table {Sales, Margin} gives cnt = 1, not 2.
            cnt = 0
            For Each pivMeas In MyPrimaryMeasures
                For Each pivMeas1 In Me.PivotMeasures
                    If pivMeas.Name = pivMeas1.Name Then
                        cnt += 1
                        Exit For
                    End If
                Next pivMeas1
            Next pivMeas

            ' If any primary name is missing from the table, the whole selection is dropped and
            ' the single-measure overload is called with the table's first measure.
            If cnt <> MyPrimaryMeasures.Count Then
                Return GetGraphDataForPivotTable(Me.PivotMeasures(0))
            End If

            ' One primary and one secondary measure go to the two-measure overload, so the code
            ' below handles several primary measures, or one primary without exactly one
            ' secondary.
            If MyPrimaryMeasures.Count = 1 AndAlso Not MySecondaryMeasures Is Nothing AndAlso MySecondaryMeasures.Count = 1 Then
                Return GetGraphDataForPivotTable(MyPrimaryMeasures(0), MySecondaryMeasures(0))
            End If

            If Not Me.mvarCellSet Is Nothing Then
                If mvarCellSet.Axes.Count > 1 Then

                    ' The axis count was already checked to be two, so these index reads are in
                    ' range.
                    Axis0 = mvarCellSet.Axes(0)
                    Axis1 = mvarCellSet.Axes(1)

                    tps0 = Axis0.Set.Tuples
                    tps1 = Axis1.Set.Tuples

                    j = 0
                    col0 = -1

                    rngMeasures = New RangeMeasures
                    rngs = New RangeRows

                    'Creation des Measures
                    For Each pivMeas1 In MyPrimaryMeasures
                        ' Adds a RangeMeasure for each table measure whose name matches a selected
                        ' one, in the order of MyPrimaryMeasures; that order becomes the order of
                        ' series and legends below. Two table measures sharing a name are both
                        ' added.
                        For Each pivMeas In Me.PivotMeasures
                            If pivMeas1.Name = pivMeas.Name Then
                                rngMeasures.Add(New RangeMeasure(pivMeas))
                            End If
                        Next pivMeas
                    Next pivMeas1

                    ' Exit Try skips the rest of the primary pass and goes on to the secondary
                    ' pass, leaving Data uncreated.
                    If rngMeasures.Count <= 0 Then
                        Exit Try
                    End If

                    ' VisualizationParameters says which axis carries the Measures level: RowsOnly
                    ' reads it from the second-axis tuple, ColumnsOnly from the first. Any other
                    ' value builds no rows, so the pass ends at the rngs.Count check.
                    Select Case VisualizationParameters
                        Case AdomdPivotParameters.RowsOnly
                            For j = 0 To tps1.Count - 1
                                Dim tp1 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps1(j)
                                For jj = 0 To tps0.Count - 1
                                    Dim tp0 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps0(jj)
                                    Dim pivMeasure As PivotMeasure = Nothing
                                    Dim rngMeasure As RangeMeasure = Nothing

                                    'Find Measure
                                    If Me.PivotMeasures.Count > 1 Then
                                        ' Scans every member of the tuple; if more than one sits
                                        ' on the Measures level, the last one found decides the
                                        ' measure.
                                        For Each mbr As Member In tp1.Members
                                            ignr = (mbr.LevelName = "[Measures].[MeasuresLevel]")
                                            If ignr Then
                                                pivMeasure = Me.PivotMeasures.Find(mbr.UniqueName)
                                            End If
                                        Next
                                    Else
                                        pivMeasure = Me.PivotMeasures(0)
                                    End If

                                    If Not pivMeasure Is Nothing Then
                                        ' Looking the measure up in rngMeasures filters the cell
                                        ' set: a cell whose measure is in the table but not in
                                        ' this series yields Nothing here and is skipped.
                                        rngMeasure = rngMeasures(pivMeasure.UniqueName)
                                    End If

                                    If Not pivMeasure Is Nothing Then
                                        If Not rngMeasure Is Nothing Then

                                            'Creation of RangeRow
                                            rng = New RangeRow(rngMeasures)
                                            ' The measure member is left out of the key, so cells
                                            ' of different measures sharing the same dimension
                                            ' members can land on one RangeRow, one value slot per
                                            ' measure. Second-axis members are tagged AxeColumns
                                            ' and first-axis members AxeRows.
                                            For Each mbr As Member In tp1.Members
                                                'column key
                                                If mbr.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                    rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeColumns))
                                                End If
                                            Next

                                            For Each mbr As Member In tp0.Members
                                                rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeRows))
                                            Next

                                            ' The row returned by rngs.Add replaces rng, so the
                                            ' cell below is stored on the row the collection keeps
                                            ' for this key. A row with no members is not added,
                                            ' and a value written to it is not kept in rngs.
                                            If rng.Members.Count > 0 Then
                                                rng = rngs.Add(rng, True)
                                            End If

                                            'On ajoute le rang
                                            Dim cl1 As Cell = mvarCellSet.Cells(jj, j)
                                            ' A cell with no value leaves this measure's slot on
                                            ' the row without a cell.
                                            If Not cl1 Is Nothing Then
                                                If Not cl1.Value Is Nothing Then
                                                    rng.Values(pivMeasure.UniqueName).Cell = cl1
                                                End If
                                            End If
                                        End If
                                    End If
                                Next jj
                            Next j

                        ' The same walk as RowsOnly with the axes' roles swapped: the measure
                        ' comes from the first-axis tuple, and its member is dropped from the rows
                        ' part of the key.
                        Case AdomdPivotParameters.ColumnsOnly
                            For j = 0 To tps1.Count - 1
                                Dim tp1 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps1(j)
                                For jj = 0 To tps0.Count - 1
                                    Dim tp0 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps0(jj)
                                    Dim pivMeasure As PivotMeasure = Nothing
                                    Dim rngMeasure As RangeMeasure = Nothing

                                    'Find Measure
                                    If Me.PivotMeasures.Count > 1 Then
                                        For Each mbr As Member In tp0.Members
                                            ignr = (mbr.LevelName = "[Measures].[MeasuresLevel]")
                                            If ignr Then
                                                pivMeasure = Me.PivotMeasures.Find(mbr.UniqueName)
                                            End If
                                        Next
                                    Else
                                        pivMeasure = Me.PivotMeasures(0)
                                    End If

                                    If Not pivMeasure Is Nothing Then
                                        rngMeasure = rngMeasures(pivMeasure.UniqueName)
                                    End If

                                    If Not pivMeasure Is Nothing Then
                                        If Not rngMeasure Is Nothing Then

                                            'Creation of RangeRow
                                            rng = New RangeRow(rngMeasures)

                                            ' Every second-axis member is kept here, because the
                                            ' Measures level is looked for on the first axis.
                                            For Each mbr As Member In tp1.Members
                                                rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeColumns))
                                            Next

                                            For Each mbr As Member In tp0.Members
                                                If mbr.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                    rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeRows))
                                                End If
                                            Next

                                            If rng.Members.Count > 0 Then
                                                rng = rngs.Add(rng, True)
                                            End If

                                            'On ajoute le rang
                                            Dim cl1 As Cell = mvarCellSet.Cells(jj, j)
                                            ' Same indexing as RowsOnly: jj is the first-axis
                                            ' position and j the second.
                                            If Not cl1 Is Nothing Then
                                                If Not cl1.Value Is Nothing Then
                                                    rng.Values(pivMeasure.UniqueName).Cell = cl1
                                                End If
                                            End If
                                        End If
                                    End If
                                Next jj
                            Next j
                    End Select

                    ' No matching cells means nothing to chart, and the primary arrays are never
                    ' created.
                    If rngs.Count = 0 Then
                        Exit Try
                    End If

                    ' nbMeasures is taken from the first row's value slots, which come from
                    ' rngMeasures like every other row's. Example: two measures over three rows
                    ' gives CreateGraphData(2, 3), with j = 1..2 and col0 = 1..3.
                    nbMeasures = rngs(0).Values.Count
                    nbRows = rngs.Count
                    j = 0
                    col0 = 0
                    pivGraphData.CreateGraphData(nbMeasures, nbRows)

                    dataValues = pivGraphData.Data
                    ' The outer loop runs over series and the inner one over rows; col0 restarts
                    ' at 1 for each series, so row positions line up across series.
                    For j = 1 To nbMeasures
                        col0 = 0
                        For Each rng In rngs
                            col0 += 1
                            'Donnees
                            dataValues.SetValue(0, j, col0)
                            ' Values(j - 1) turns the 1-based series index back into a 0-based
                            ' slot. Zero keeps the 0 written above; values below -1.0E+308 become
                            ' 0, and values above 1.0E+308 are capped at 1.0E+308. For example,
                            ' 1.5E+308 or positive infinity is stored as 1.0E+308, while negative
                            ' infinity is stored as 0.
                            dblValue = rng.Values(j - 1).Value
                            If dblValue <> 0 Then
                                If dblValue < -1.0E+308 Then
                                    dataValues.SetValue(0, j, col0)
                                ElseIf dblValue > 1.0E+308 Then
                                    dataValues.SetValue(1.0E+308, j, col0)
                                Else
                                    dataValues.SetValue(dblValue, j, col0)
                                End If
                            End If
                            ' The row label joins the captions of the row's members with "|".
                            ' Members captioned Q1 and North give "Q1|North"; the first caption
                            ' gets no leading separator because the key is still empty.
                            Dim genRowKey As String = String.Empty
                            For Each rngmbr As RangeRowMember In rng.RangeRowMembers
                                If Not String.IsNullOrEmpty(genRowKey) Then genRowKey = genRowKey & "|"
                                genRowKey = genRowKey & rngmbr.Caption
                            Next
                            ' This runs inside the measure loop, but DataLabels receives labels
                            ' only on the first measure: one label per row, nbRows labels in all.
                            Dim labl As New PivotGraphLabel(genRowKey, genRowKey, col0, Nothing, 0)
                            ' The label keeps its RangeRow as Key, tying chart position col0 to
                            ' the source row.
                            labl.Key = rng
                            If j = 1 Then pivGraphData.DataLabels.Add(labl)
                        Next
                        ' The legend for series j takes its caption from the first row's slot for
                        ' that measure and keeps that slot as its Key; its index j matches the
                        ' series index used in Data.
                        Dim lb2 As String = rngs(0).Values(j - 1).Caption
                        Dim labl2 As New PivotGraphLabel(lb2, lb2, j, Nothing, 0)

                        labl2.Key = rngs(0).Values(j - 1)
                        pivGraphData.Legends.Add(labl2)
                    Next
                End If
            End If

        Catch ex As Exception

        End Try

        ' This pass runs even when the primary pass stopped early or threw, because the first Try
        ' swallows every exception. It repeats the primary logic but writes into Data2 and
        ' Legends2.
        If Not MySecondaryMeasures Is Nothing AndAlso MySecondaryMeasures.Count > 0 Then
            Try
                cnt = 0
                For Each pivMeas In MySecondaryMeasures
                    For Each pivMeas1 In Me.PivotMeasures
                        If pivMeas.Name = pivMeas1.Name Then
                            cnt += 1
                            Exit For
                        End If
                    Next pivMeas1
                Next pivMeas

                If Not Me.mvarCellSet Is Nothing Then
                    If mvarCellSet.Axes.Count > 1 Then

                        Axis0 = mvarCellSet.Axes(0)
                        Axis1 = mvarCellSet.Axes(1)

                        tps0 = Axis0.Set.Tuples
                        tps1 = Axis1.Set.Tuples

                        j = 0
                        col0 = -1

                        ' New collections, so measures and rows from the primary series do not
                        ' carry over into the secondary one.
                        rngMeasures = New RangeMeasures
                        rngs = New RangeRows

                        'Creation des Measures
                        For Each pivMeas1 In MySecondaryMeasures
                            ' Secondary names missing from the table are simply left out here;
                            ' unlike the primary pass, there is no fallback to the table's first
                            ' measure.
                            For Each pivMeas In Me.PivotMeasures
                                If pivMeas1.Name = pivMeas.Name Then
                                    rngMeasures.Add(New RangeMeasure(pivMeas))
                                End If
                            Next pivMeas
                        Next pivMeas1

                        ' With no matching secondary measure, the pass ends and Data2 is never
                        ' created, while the primary results stay in place.
                        If rngMeasures.Count <= 0 Then
                            Exit Try
                        End If

                        ' The same measure lookup and row building as in the primary pass, applied
                        ' to the secondary measure set.
                        Select Case VisualizationParameters
                            Case AdomdPivotParameters.RowsOnly
                                For j = 0 To tps1.Count - 1
                                    Dim tp1 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps1(j)
                                    For jj = 0 To tps0.Count - 1
                                        Dim tp0 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps0(jj)
                                        Dim pivMeasure As PivotMeasure = Nothing
                                        Dim rngMeasure As RangeMeasure = Nothing

                                        'Find Measure
                                        If Me.PivotMeasures.Count > 1 Then
                                            For Each mbr As Member In tp1.Members
                                                ignr = (mbr.LevelName = "[Measures].[MeasuresLevel]")
                                                If ignr Then
                                                    pivMeasure = Me.PivotMeasures.Find(mbr.UniqueName)
                                                End If
                                            Next
                                        Else
                                            pivMeasure = Me.PivotMeasures(0)
                                        End If

                                        If Not pivMeasure Is Nothing Then
                                            ' Only measures of the secondary set pass this lookup,
                                            ' so cells that belong only to primary measures are
                                            ' skipped.
                                            rngMeasure = rngMeasures(pivMeasure.UniqueName)
                                        End If

                                        If Not pivMeasure Is Nothing Then
                                            If Not rngMeasure Is Nothing Then

                                                'Creation of RangeRow
                                                rng = New RangeRow(rngMeasures)
                                                For Each mbr As Member In tp1.Members
                                                    'column key
                                                    If mbr.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeColumns))
                                                    End If
                                                Next

                                                For Each mbr As Member In tp0.Members
                                                    rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeRows))
                                                Next

                                                If rng.Members.Count > 0 Then
                                                    rng = rngs.Add(rng, True)
                                                End If

                                                'On ajoute le rang
                                                Dim cl1 As Cell = mvarCellSet.Cells(jj, j)
                                                If Not cl1 Is Nothing Then
                                                    If Not cl1.Value Is Nothing Then
                                                        rng.Values(pivMeasure.UniqueName).Cell = cl1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next jj
                                Next j

                            ' As in the primary ColumnsOnly branch, the measure is read from the
                            ' first-axis tuple and the second-axis members are all kept.
                            Case AdomdPivotParameters.ColumnsOnly
                                For j = 0 To tps1.Count - 1
                                    Dim tp1 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps1(j)
                                    For jj = 0 To tps0.Count - 1
                                        Dim tp0 As Microsoft.AnalysisServices.AdomdClient.Tuple = tps0(jj)
                                        Dim pivMeasure As PivotMeasure = Nothing
                                        Dim rngMeasure As RangeMeasure = Nothing

                                        'Find Measure
                                        If Me.PivotMeasures.Count > 1 Then
                                            For Each mbr As Member In tp0.Members
                                                ignr = (mbr.LevelName = "[Measures].[MeasuresLevel]")
                                                If ignr Then
                                                    pivMeasure = Me.PivotMeasures.Find(mbr.UniqueName)
                                                End If
                                            Next
                                        Else
                                            pivMeasure = Me.PivotMeasures(0)
                                        End If

                                        If Not pivMeasure Is Nothing Then
                                            rngMeasure = rngMeasures(pivMeasure.UniqueName)
                                        End If

                                        If Not pivMeasure Is Nothing Then
                                            If Not rngMeasure Is Nothing Then

                                                'Creation of RangeRow
                                                rng = New RangeRow(rngMeasures)

                                                For Each mbr As Member In tp1.Members
                                                    rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeColumns))
                                                Next

                                                For Each mbr As Member In tp0.Members
                                                    If mbr.LevelName <> "[Measures].[MeasuresLevel]" Then
                                                        rng.Members.Add(New RangeRowMember(mbr, PivotAxisIndex.AxeRows))
                                                    End If
                                                Next

                                                If rng.Members.Count > 0 Then
                                                    rng = rngs.Add(rng, True)
                                                End If

                                                'On ajoute le rang
                                                Dim cl1 As Cell = mvarCellSet.Cells(jj, j)
                                                If Not cl1 Is Nothing Then
                                                    If Not cl1.Value Is Nothing Then
                                                        rng.Values(pivMeasure.UniqueName).Cell = cl1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next jj
                                Next j
                        End Select

                        ' No secondary rows leaves Data2 uncreated and Legends2 unchanged.
                        If rngs.Count = 0 Then
                            Exit Try
                        End If

                        nbMeasures = rngs(0).Values.Count
                        nbRows = rngs.Count
                        j = 0
                        col0 = 0
                        ' Data2 is sized from the secondary rows alone, so its row count can
                        ' differ from Data. No row labels are added in this pass, so DataLabels
                        ' still describes the primary rows only.
                        pivGraphData.CreateGraphData2(nbMeasures, nbRows)

                        dataValues = pivGraphData.Data2
                        For j = 1 To nbMeasures
                            col0 = 0
                            For Each rng In rngs
                                col0 += 1
                                'Donnees
                                dataValues.SetValue(0, j, col0)
                                ' The same zero skip and clamping as in the primary pass: values
                                ' below -1.0E+308 become 0, and values above 1.0E+308 become
                                ' 1.0E+308.
                                dblValue = rng.Values(j - 1).Value
                                If dblValue <> 0 Then
                                    If dblValue < -1.0E+308 Then
                                        dataValues.SetValue(0, j, col0)
                                    ElseIf dblValue > 1.0E+308 Then
                                        dataValues.SetValue(1.0E+308, j, col0)
                                    Else
                                        dataValues.SetValue(dblValue, j, col0)
                                    End If
                                End If
                            Next
                            ' Legends2 gets one entry per secondary slot, indexed 1..nbMeasures
                            ' like Data2.
                            Dim lb2 As String = rngs(0).Values(j - 1).Caption
                            Dim labl2 As New PivotGraphLabel(lb2, lb2, j, Nothing, 0)

                            labl2.Key = rngs(0).Values(j - 1)
                            pivGraphData.Legends2.Add(labl2)
                        Next
                    End If
                End If

            Catch ex As Exception

            End Try
        End If

        ' Whatever was filled before an exception is still returned, so a failure partway through
        ' yields a partly filled graph object rather than an error.
        Return pivGraphData
    End Function

End Class
