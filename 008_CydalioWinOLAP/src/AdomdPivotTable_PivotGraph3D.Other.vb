' Feeds each 3D pivot graph of the table from the current cell set. For every graph it resets the
' defaults and matches the measure names in its setting's data fields against the cell set's
' measures. It then builds a PivotGraph3DData from the matched measures and passes it to SetData
' before CreateChartData draws the chart. With one data field, the graph falls back to the cell
' set's first measure when the name matches none. With several, unmatched names are dropped, and
' the first measure is used only when no name matched.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Display pivot graph 3ds
    ''' </summary>
    Private Sub DisplayPivotGraph3D()
        ' Both guards return before any graph's defaults are reset, so the graphs keep their
        ' previous state when there is no cell set or no graph.
        If Me.PivotCubeCellset Is Nothing Then Exit Sub
        If Me.PivotGraph3Ds.Count <= 0 Then Exit Sub
        ' The single Try wraps the whole loop, so an exception from one graph ends the pass for
        ' all graphs after it and is discarded.
        Try
            For Each MyPivotGraph3D As PivotGraph3D In Me.PivotGraph3Ds
                MyPivotGraph3D.ChangeDefaults()
                Dim uniqueNames As CVStrings = MyPivotGraph3D.Setting.DataFields
                ' A graph with no data fields has only had its defaults reset and receives no
                ' data.
                If uniqueNames IsNot Nothing AndAlso uniqueNames.Count > 0 Then
                    Select Case uniqueNames.Count
                        Case 1
                            Dim measure As PivotMeasure = GetPivotMeasure(Me.PivotCubeCellset.PivotMeasures, uniqueNames(0))
                            If measure Is Nothing AndAlso Me.PivotCubeCellset.PivotMeasures.Count > 0 Then
                                measure = Me.PivotCubeCellset.PivotMeasures(0)
                            End If
                            If measure IsNot Nothing Then
                                Dim MyGraph3DData As PivotGraph3DData = GetPivotGraph3DData(measure)
                                MyPivotGraph3D.SetData(MyGraph3DData)
                                MyPivotGraph3D.CreateChartData()
                            Else
                                If Me.PivotCubeCellset.PivotMeasures.Count > 0 Then
                                    Dim myGraph3DData As PivotGraph3DData = GetPivotGraph3DData(Me.PivotCubeCellset.PivotMeasures(0))
                                    MyPivotGraph3D.SetData(myGraph3DData)
                                    MyPivotGraph3D.CreateChartData()
                                End If
                            End If
                        ' Example: fields "[Measures].[A]" and "[Measures].[X]", with only A in
                        ' the cell set, give data built from A alone.
                        Case Is > 1
                            Dim PivotMeasures As New PivotMeasures
                            For Each uniqueName As String In uniqueNames
                                Dim MyPivotMeasure As PivotMeasure = GetPivotMeasure(Me.PivotCubeCellset.PivotMeasures, uniqueName)
                                If Not MyPivotMeasure Is Nothing Then PivotMeasures.Add(MyPivotMeasure)
                            Next
                            If PivotMeasures.Count > 0 Then
                                Dim MyGraph3DData As PivotGraph3DData = GetPivotGraph3DData(PivotMeasures)
                                MyPivotGraph3D.SetData(MyGraph3DData)
                                MyPivotGraph3D.CreateChartData()
                            Else
                                If Me.PivotCubeCellset.PivotMeasures.Count > 0 Then
                                    PivotMeasures.Add(Me.PivotCubeCellset.PivotMeasures(0))
                                    Dim MyGraph3DData As PivotGraph3DData = GetPivotGraph3DData(PivotMeasures)
                                    MyPivotGraph3D.SetData(MyGraph3DData)
                                    MyPivotGraph3D.CreateChartData()
                                End If
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
