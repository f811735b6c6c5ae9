' Turns a two-axis ADOMD cell set held in mvarCellSet into PivotGraphData that charts several
' chosen measures together. It first checks the axes and the measure selection, and hands
' single-measure or mismatched selections to GetPivotGraphData. It then walks each pair of
' row-axis and column-axis tuples and keys each cell by the non-measure members of both tuples.
' Cells are gathered into RangeRow entries through RangeRows.AddRow. Finally it fills a grid with
' one row per measure and one column per range row, clamps the values, and attaches row labels and
' measure legends.
Imports Cydalio.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Function GetGraphDataForPivotTable(ByVal MyPrimaryMeasures As PivotMeasures) As PivotGraphData
        Dim i As Integer
        Dim MyPivotMeasure, mySelectedMeasure As PivotMeasure
        Dim Axis0 As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim Axis1 As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim axe0p As Microsoft.AnalysisServices.AdomdClient.TupleCollection
        Dim axe1p As Microsoft.AnalysisServices.AdomdClient.TupleCollection
        Dim ik As Integer
        Dim AxeIndex As Integer
        Dim numRanges As Integer
        Dim MyValues As Array
        Dim MyMeasures As RangeMeasures
        Dim MyRow As RangeRow
        Dim Myrows As RangeRows
        Dim MyPivotGraphData As PivotGraphData
        Dim numRows0 As Integer
        Dim i0 As Integer
        Dim tuple0 As Microsoft.AnalysisServices.AdomdClient.Tuple
        Dim tuple1 As Microsoft.AnalysisServices.AdomdClient.Tuple
        Dim measureMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim MyMeasureMember As RangeMeasure
        Dim MyMember, MyMember2 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyRowMember As RangeRowMember
        Dim MyPivotGraphLabel As PivotGraphLabel
        Dim ColName As String
        Dim colValue As Double
        Dim rowLabel As PivotGraphLabel
        Dim RowName As String
        Dim AxesCount As Integer
        Dim MatchCount As Integer

        MyPivotGraphData = New PivotGraphData()
        AxesCount = mvarCellSet.Axes.Count
        ' Only a cell set with exactly two axes is charted; zero, one or more than two axes return
        ' Nothing rather than an empty PivotGraphData, while the empty Case 2 lets execution
        ' continue.
        Select Case AxesCount
            Case 0
                Return Nothing
            Case 1
                Return Nothing
            Case 2
            Case Is > 2
                Return Nothing
        End Select

        ' Missing or empty selections, or a profile without measures, return an empty
        ' PivotGraphData instead of Nothing.
        If MyPrimaryMeasures Is Nothing Then Return MyPivotGraphData
        If MyPrimaryMeasures.Count <= 0 Then Return MyPivotGraphData
        If Me.PivotQueryProfile.PivotMeasures Is Nothing Then Return MyPivotGraphData
        If Me.PivotQueryProfile.PivotMeasures.Count <= 0 Then Return MyPivotGraphData
        ' With a single measure in the profile there is nothing to combine, so the single-measure
        ' builder GetPivotGraphData handles it.
        If Me.PivotQueryProfile.PivotMeasures.Count = 1 Then Return GetPivotGraphData(Me.PivotQueryProfile.PivotMeasures.Item(0))

        ' Counts how many selected measures exist in the profile by name; the inner Exit For makes
        ' each selected measure count at most once.
        MatchCount = 0
        For Each mySelectedMeasure In MyPrimaryMeasures
            For Each MyPivotMeasure In Me.PivotQueryProfile.PivotMeasures
                If mySelectedMeasure.Name = MyPivotMeasure.Name Then
                    MatchCount += 1
                    Exit For
                End If
            Next
        Next
        ' If any selected name is absent from the profile, the selection is dropped and the graph
        ' falls back to the profile's first measure; e.g. 3 selected with 2 found gives MatchCount
        ' 2 and takes this path.
        If Not MatchCount = MyPrimaryMeasures.Count Then Return GetPivotGraphData(Me.PivotQueryProfile.PivotMeasures.Item(0))
        ' A single valid selected measure also goes to the single-measure builder.
        If MyPrimaryMeasures.Count = 1 Then Return GetPivotGraphData(MyPrimaryMeasures.Item(0))

        Try

            If mvarCellSet Is Nothing Then Return MyPivotGraphData

            If mvarCellSet.Axes.Count <= 1 Then Return MyPivotGraphData
            Axis0 = mvarCellSet.Axes(0)
            Axis1 = mvarCellSet.Axes(1)
            ' Axis 0 holds the column tuples and axis 1 the row tuples; their collections drive
            ' the two nested loops of each layout.
            axe0p = CType(Axis0.Set.Tuples, TupleCollection)
            axe1p = CType(Axis1.Set.Tuples, TupleCollection)

            AxeIndex = 0
            ik = -1

            MyMeasures = New RangeMeasures
            Myrows = New RangeRows
            ' MyMeasures is built in selection order, one RangeMeasure per profile measure whose
            ' name matches, and every new RangeRow below is created from it.
            For Each mySelectedMeasure In MyPrimaryMeasures
                For Each MyPivotMeasure In Me.PivotQueryProfile.PivotMeasures
                    If MyPivotMeasure.Name = mySelectedMeasure.Name Then
                        MyMeasures.Add(New RangeMeasure(MyPivotMeasure))
                    End If
                Next
            Next

            If MyMeasures.Count <= 0 Then Return MyPivotGraphData

            Select Case Me.PivotLayout
                ' Tabular: the measure member sits on the row-axis tuple, so it is searched in
                ' tuple0 and left out of the row key, while every column-axis member joins the
                ' key.
                Case PivotTableLayout.Tabular
                    For AxeIndex = 0 To axe1p.Count - 1
                        tuple0 = CType(axe1p.Item(AxeIndex), Microsoft.AnalysisServices.AdomdClient.Tuple)
                        For i = 0 To axe0p.Count - 1
                            tuple1 = CType(axe0p.Item(i), Microsoft.AnalysisServices.AdomdClient.Tuple)
                            'Membre axe1
                            MyPivotMeasure = Nothing
                            MyMeasureMember = Nothing
                            ' The cell's measure comes from the member on the measures level,
                            ' looked up in the profile by its unique name; if several such members
                            ' appear, the last one wins.
                            If PivotQueryProfile.PivotMeasures.Count > 1 Then
                                For Each measureMember In tuple0.Members
                                    If measureMember.LevelName = "[Measures].[MeasuresLevel]" Then MyPivotMeasure = Me.PivotQueryProfile.PivotMeasures.Item(measureMember.UniqueName)
                                Next
                            Else
                                MyPivotMeasure = Me.PivotQueryProfile.PivotMeasures.Item(0)
                            End If
                            ' A cell is kept only when both its profile measure and the matching
                            ' RangeMeasure were found; otherwise this tuple pair is skipped.
                            If Not MyPivotMeasure Is Nothing Then MyMeasureMember = MyMeasures(MyPivotMeasure.Name)
                            If Not MyPivotMeasure Is Nothing AndAlso Not MyMeasureMember Is Nothing Then
                                MyRow = New RangeRow(MyMeasures)
                                'Construction de l'identifiant de la ligne
                                For Each MyMember In tuple0.Members
                                    ' The measures member is left out so that cells of different
                                    ' measures with the same other members get the same key.
                                    If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then MyRow.Members.Add(New RangeRowMember(MyMember, PivotAxisIndex.Row))
                                Next
                                'constribution seconde dimension
                                For Each MyMember2 In tuple1.Members
                                    MyRow.Members.Add(New RangeRowMember(MyMember2, PivotAxisIndex.Column))
                                Next
                                'Ajout/Complétion de la ligne au GridRowSet
                                If MyRow.Members.Count > 0 Then
                                    ' The returned row replaces MyRow, so the cell below is added
                                    ' to the row held by Myrows and cells of other measures with
                                    ' the same key can complete that same row.
                                    MyRow = Myrows.AddRow(MyRow, True)
                                End If
                                'Chargement de la cellule du cellSet en mémoire
                                mCell = mvarCellSet.Cells(i, AxeIndex)
                                ' Cells(i, AxeIndex) takes the axis-0 position first and the
                                ' axis-1 position second; an empty cell adds nothing to the row's
                                ' item for that measure.
                                If Not mCell Is Nothing AndAlso Not mCell.Value Is Nothing Then
                                    'Ajout de la valeur à la ligne en cours
                                    MyRow.Items.Item(MyPivotMeasure.Name).Add(mCell)
                                End If
                            End If
                        Next
                    Next
                ' Vertical mirrors Tabular with the axes swapped: the measure member is read from
                ' the column-axis tuple1 and dropped from the Column part of the key, while all
                ' row-axis members are kept.
                Case PivotTableLayout.Vertical
                    For AxeIndex = 0 To axe1p.Count - 1
                        tuple0 = CType(axe1p.Item(AxeIndex), Microsoft.AnalysisServices.AdomdClient.Tuple)
                        For i = 0 To axe0p.Count - 1
                            tuple1 = CType(axe0p.Item(i), Microsoft.AnalysisServices.AdomdClient.Tuple)
                            'Membre axe1
                            MyPivotMeasure = Nothing
                            MyMeasureMember = Nothing
                            If PivotQueryProfile.PivotMeasures.Count > 1 Then
                                For Each measureMember In tuple1.Members
                                    If measureMember.LevelName = "[Measures].[MeasuresLevel]" Then MyPivotMeasure = Me.PivotQueryProfile.PivotMeasures.Item(measureMember.UniqueName)
                                Next
                            Else
                                MyPivotMeasure = Me.PivotQueryProfile.PivotMeasures.Item(0)
                            End If
                            If Not MyPivotMeasure Is Nothing Then MyMeasureMember = MyMeasures(MyPivotMeasure.Name)
                            If Not MyPivotMeasure Is Nothing AndAlso Not MyMeasureMember Is Nothing Then
                                MyRow = New RangeRow(MyMeasures)
                                'Construction de l'identifiant de la ligne
                                For Each MyMember In tuple0.Members
                                    MyRow.Members.Add(New RangeRowMember(MyMember, PivotAxisIndex.Row))
                                Next
                                'constribution seconde dimension
                                For Each MyMember2 In tuple1.Members
                                    If MyMember2.LevelName <> "[Measures].[MeasuresLevel]" Then MyRow.Members.Add(New RangeRowMember(MyMember2, PivotAxisIndex.Column))
                                Next
                                'Ajout/Complétion de la ligne au GridRowSet
                                If MyRow.Members.Count > 0 Then
                                    MyRow = Myrows.AddRow(MyRow, True)
                                End If
                                'Chargement de la cellule du cellSet en mémoire
                                mCell = mvarCellSet.Cells(i, AxeIndex)
                                If Not mCell Is Nothing AndAlso Not mCell.Value Is Nothing Then
                                    'Ajout de la valeur à la ligne en cours
                                    MyRow.Items.Item(MyPivotMeasure.Name).Add(mCell)
                                End If
                            End If
                        Next
                    Next
            End Select

            'Data
            If Myrows.Count = 0 Then Return MyPivotGraphData
            ' The first row's item count gives the number of measures and the row count the number
            ' of ranges; e.g. 2 measures over 3 range rows give a 2 by 3 grid.
            numRows0 = Myrows(0).Items.Count 'number of labels
            numRanges = Myrows.Count

            ik = 0
            AxeIndex = 0
            'Myrows(0) contient la première ligne
            MyPivotGraphData.[ReDim](numRows0, numRanges)
            ' The grid is used from index 1 in both dimensions: i0 runs over measures and ik over
            ' rows.
            MyValues = MyPivotGraphData.Data
            For i0 = 1 To numRows0
                ik = 0
                For Each MyRow In Myrows
                    ik += 1
                    MyValues(i0, ik) = 0
                    ' Each item is read by position, with i0 - 1 mapping the 1-based grid row back
                    ' to the 0-based Items index.
                    colValue = CDbl(MyRow.Items(i0 - 1))
                    If colValue <> 0 Then
                        ' A value of 1.5E+308 is stored as 1.0E+308, while -1.5E+308 becomes 0
                        ' rather than a negative limit; a zero value skips these checks and keeps
                        ' the 0 written above.
                        If colValue < -1.0E+308 Then
                            MyValues(i0, ik) = 0
                        ElseIf colValue > 1.0E+308 Then
                            MyValues(i0, ik) = 1.0E+308
                        Else
                            MyValues(i0, ik) = colValue
                        End If
                    End If
                    RowName = String.Empty
                    ' The row label joins the ToString of each key member with "|", e.g. members A
                    ' and B give "A|B".
                    For Each MyRowMember In MyRow.RangeRowMembers
                        If RowName <> "" Then RowName = RowName & "|"
                        RowName = RowName & MyRowMember.ToString
                    Next
                    ' A label is added for every row on the first measure pass only. For
                    ' example, 3 rows and 2 measures give 3 data labels, where ik is the range column.
                    rowLabel = New PivotGraphLabel(RowName, RowName, ik, Nothing, 0)
                    RenvoyerAttributs(rowLabel, MyRow)
                    If i0 = 1 Then MyPivotGraphData.DataLabels.Add(rowLabel)
                Next
                ' Legends come from the first row's items, one per measure, so legend i0 matches
                ' grid row i0.
                ColName = DirectCast(Myrows(0).Items(i0 - 1), RangeRowMeasure)
                MyPivotGraphLabel = New PivotGraphLabel(ColName, ColName, i0, Nothing, 0)
                RenvoyerAttributs(MyPivotGraphLabel, Myrows(0).Items(i0 - 1))
                MyPivotGraphData.Legends.Add(MyPivotGraphLabel)
            Next

        Catch ex As Exception
            ' Exceptions are rethrown unchanged, keeping their original stack trace.
            Throw
        End Try

        ' At this point the grid, DataLabels (one per row) and Legends (one per measure) are all
        ' filled.
        Return MyPivotGraphData

    End Function


End Class
