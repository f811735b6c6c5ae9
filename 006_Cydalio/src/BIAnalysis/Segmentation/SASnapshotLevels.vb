' An ordered list of SASnapshotLevel entries, with no extra behaviour.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SASnapshotLevels
        Inherits List(Of SASnapshotLevel)

    End Class

End Namespace
