Imports System.ComponentModel
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls

Partial Public Class DistributionExplorer

' Left out: helpers that nothing calls. Three call the distribution page's range data and graph builders
' (DistributionExplorer.4/.Design, which the explorer itself runs); CopyDataIntoArray
' reads a success flag that the chart's CopyDataIn does not return.

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CopyDataIntoArray(ByVal b As Object, ByVal c As Object) As Boolean
        ' The success flag from CopyDataIn is passed back unchanged. A False result means the
        ' series was not filled, so the caller has to check it.
        Return DirectCast(b, C1.Win.C1Chart.ChartDataArray).CopyDataIn(c)
    End Function



    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareRangeAnalysisGrid(ByVal b As Object)
        DirectCast(b, DistributionExplorer).PrepareRangeAnalysisGrid()
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareRangeGraph(ByVal b As Object, ByVal c As Object)
        ' The second argument must implement Olap.Data.IDistributionAnalysis.
        DirectCast(b, DistributionExplorer).PrepareRangeGraph(DirectCast(c, Cydalio.Olap.Data.IDistributionAnalysis))
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallClearRangeGraph(ByVal b As Object)
        ' b must be a DistributionExplorer; the same holds for every Call wrapper that targets
        ' this class.
        DirectCast(b, DistributionExplorer).ClearRangeGraph()
    End Sub

End Class
