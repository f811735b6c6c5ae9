' Holds a snapshot as a list of levels, reached through SASnapshotLevels.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SASnapshot

        Private mvarSASnapshotLevels As SASnapshotLevels

#Region "   Public Properties   "

        Public ReadOnly Property SASnapshotLevels() As SASnapshotLevels
            Get
                ' The list is created on first read and the same instance is returned afterwards,
                ' so callers can add levels without a null check.
                If mvarSASnapshotLevels Is Nothing Then mvarSASnapshotLevels = New SASnapshotLevels
                Return mvarSASnapshotLevels
            End Get
        End Property

#End Region
    End Class


End Namespace
