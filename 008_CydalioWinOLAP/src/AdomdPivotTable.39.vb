' Charts every pivot graph attached to the table from the table's current measures. For each
' graph, the names in its X and Y dimension lists are looked up in the table's PivotMeasures and
' the matches are passed to GetPivotGraphData: the two-list form when Y names exist, the one-list
' form otherwise. The result is stored in the graph's Online property, then FillChart is called on
' that graph. PivotMeasures must therefore be filled before this runs.
Imports Cydalio
Imports Cydalio.Win.Controls
Imports Cydalio.Win.RDL.ReportSolutions
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Extensions
Imports Cydalio.Olap.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Graphs are processed one after another, and each one's data depends only on its own
    ''' dimension names and the table's measures.
    ''' </summary>
    Private Sub DisplayPivotGraph()
        If PivotGraphs.Count <= 0 Then
            Exit Sub
        End If

        ' The Try wraps the whole loop, so an exception on one graph silently skips every graph
        ' after it.
        Try
            For Each objGraph In PivotGraphs
                Dim Measure As String
                Dim objPivotMeasure As PivotMeasure
                Dim Measure1 As String
                Dim objPivotMeasure1 As PivotMeasure

                Dim XDimensions As CVStrings = objGraph.xDimensions
                Dim YDimensions As CVStrings = objGraph.yDimensions

                ' Nothing and an empty list both count as absent. For example, two X names with Y
                ' set to Nothing leads to the single-list branch below.
                Dim bolXDimensionExists As Boolean = Not (XDimensions Is Nothing OrElse XDimensions.Count <= 0)
                Dim bolYDimensionExists As Boolean = Not (YDimensions Is Nothing OrElse YDimensions.Count <= 0)

                ' A graph with no X dimensions is skipped, even if it has Y dimensions.
                If Not bolXDimensionExists Then
                    Continue For
                ElseIf bolYDimensionExists Then
                    Dim yMeasures As New PivotMeasures
                    Dim xMeasures As New PivotMeasures
                    ' X-dimension names fill yMeasures, which goes first to GetPivotGraphData;
                    ' Y-dimension names fill xMeasures, which goes second. Names that yield
                    ' Nothing are dropped.
                    For Each Measure In XDimensions
                        objPivotMeasure = Nothing
                        ' Measures are looked up by name. Assigning Nothing just before the lookup
                        ' means a result left over from the previous name cannot pass the check
                        ' below.
                        objPivotMeasure = Me.PivotMeasures(Measure)
                        If Not objPivotMeasure Is Nothing Then
                            yMeasures.Add(objPivotMeasure)
                        End If
                    Next

                    For Each Measure1 In YDimensions
                        objPivotMeasure1 = Nothing
                        objPivotMeasure1 = Me.PivotMeasures(Measure1)
                        If Not objPivotMeasure1 Is Nothing Then
                            xMeasures.Add(objPivotMeasure1)
                        End If
                    Next

                    ' If no X name matched, the table's first measure stands in, and xMeasures
                    ' keeps whatever Y names matched. If the table has no measures, this graph's
                    ' Online and chart are left as they were.
                    If yMeasures.Count > 0 Then
                        Dim data As PivotGraphData = GetPivotGraphData(yMeasures, xMeasures)
                        objGraph.Online = data
                        objGraph.FillChart()
                    ElseIf Me.PivotMeasures.Count > 0 Then
                        yMeasures.Add(Me.PivotMeasures(0))
                        Dim data As PivotGraphData = GetPivotGraphData(yMeasures, xMeasures)
                        objGraph.Online = data
                        objGraph.FillChart()

                    End If
                Else
                    ' With no Y dimensions, only the matched X names are charted, through the
                    ' one-argument GetPivotGraphData.
                    Dim measures As New PivotMeasures
                    For Each Measure In XDimensions
                        objPivotMeasure = Nothing
                        objPivotMeasure = Me.PivotMeasures(Measure)
                        If Not objPivotMeasure Is Nothing Then
                            measures.Add(objPivotMeasure)
                        End If
                    Next
                    If measures.Count > 0 Then
                        Dim data As PivotGraphData = GetPivotGraphData(measures)
                        objGraph.Online = data
                        objGraph.FillChart()
                    ElseIf Me.PivotMeasures.Count > 0 Then
                        measures.Add(Me.PivotMeasures(0))
                        Dim data As PivotGraphData = GetPivotGraphData(measures)
                        objGraph.Online = data
                        objGraph.FillChart()
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
