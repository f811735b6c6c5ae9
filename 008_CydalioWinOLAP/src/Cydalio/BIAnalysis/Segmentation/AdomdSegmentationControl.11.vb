' Adds to the segmentation control a shared helper that takes an untyped graph and collection,
' casts both to the OLAP pivot types and adds one to the other, plus a delegate shape for handing
' a cell set, error and two flags along.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Modeling
Imports Cydalio.MVC
Imports Cydalio.OlapServer
Imports System.Windows.Forms

Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        ''' <summary>
        ''' NoInlining keeps this as its own call frame, so the JIT never folds it into callers.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Friend Shared Function AddPivotGraph(ByVal graphs As Object, ByVal graph As Object) As Integer
            ' CType throws InvalidCastException when either argument is of another type; a Nothing
            ' collection passes the cast and then fails on Add.
            Return CType(graphs, Cydalio.Win.OLAP.PivotGraphs).Add(CType(graph, Cydalio.Win.OLAP.PivotGraph))
        End Function

        ' delegates

        Private Delegate Sub GUICellSet(ByVal MyCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet, ByVal MyLastError As ErrorInfo.ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)

    End Class
End Namespace
