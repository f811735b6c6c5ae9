' An ordered list of SASnapshotNode entries, with no extra behaviour.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SASnapshotNodes
        Inherits List(Of SASnapshotNode)

    End Class

End Namespace
