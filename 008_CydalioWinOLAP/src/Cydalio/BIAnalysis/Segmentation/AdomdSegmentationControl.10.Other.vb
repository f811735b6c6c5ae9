' Shared helpers take untyped arguments, cast them, and forward to instance methods that either
' save current member graphs for a query or clear all graphs.
Imports Cydalio.Win.OLAP
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSaveCurrentMemberGraphs(ByVal target As Object, ByVal query As Object)
        ' DirectCast throws when target or query has another type, while a Nothing query passes
        ' through as Nothing.
        DirectCast(target, AdomdSegmentationControl).SaveCurrentMemberGraphs(DirectCast(query, SegmentationQuery))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallClearAllGraphs(ByVal target As Object)
        DirectCast(target, AdomdSegmentationControl).ClearAllGraphs()
    End Sub

End Class
End Namespace
