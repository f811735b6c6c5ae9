Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Get pivot graph by final chart setting and pivot measure
    ''' </summary>
    ''' <param name="MyPivotGraphSetting">Pivot graph setting</param>
    ''' <param name="MyPivotMeasure">Pivot measure</param>
    ''' <returns>Pivot graph</returns>
    Public Overrides Function GetPivotGraph3D(ByVal MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyPivotMeasure As PivotMeasure) As PivotGraph3D
        ' On any failure Nothing is returned, including when MyPivotMeasure is Nothing.
        Try
            Dim ResultPivotGraph3D As PivotGraph3D
            Dim MyAdomdPivotGraph3D As New AdomdPivotGraph3D(Me)

            ' Set pivot graph setting
            MyAdomdPivotGraph3D.PivotGraph3DSetting = MyPivotGraphSetting

            ' Set measures of graph
            Dim uniqueNames As New CVStrings
            uniqueNames.Add(MyPivotMeasure.Name)


            ' Attach data for pivot graph
            MyAdomdPivotGraph3D.PivotGraph3DData = GetPivotGraphData3D(MyPivotMeasure)

            ' The graph is only added after its data is attached, so a failure earlier leaves
            ' PivotGraph3Ds unchanged. Once added, DisplayPivotGraph3D refreshes it with the other
            ' graphs.
            Me.PivotGraphs3D.Add(MyAdomdPivotGraph3D)
            ResultPivotGraph3D = MyAdomdPivotGraph3D
            Return ResultPivotGraph3D

        Catch ex As Exception
        End Try
        Return Nothing
    End Function


End Class
