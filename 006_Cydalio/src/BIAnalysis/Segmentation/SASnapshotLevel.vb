' Pairs a Level with the list of snapshot nodes found at it. The node list is created on first
' read, while Level stays Nothing until it is set.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SASnapshotLevel

        Private mvarSASnapshotNodes As SASnapshotNodes
        Private mvarLevel As Level

#Region "   Public Properties   "

        Public ReadOnly Property SASnapshotNodes() As SASnapshotNodes
            Get
                ' Because of this lazy creation, reading SASnapshotNodes never returns Nothing, so
                ' callers can Add to it directly.
                If mvarSASnapshotNodes Is Nothing Then mvarSASnapshotNodes = New SASnapshotNodes
                Return mvarSASnapshotNodes
            End Get
        End Property

        Public Property Level() As Level
            Get
                Return mvarLevel
            End Get
            Set(ByVal Value As Level)
                mvarLevel = Value
            End Set
        End Property

#End Region
    End Class


End Namespace
