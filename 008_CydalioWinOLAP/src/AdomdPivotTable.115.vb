' Reports whether this pivot table's snapshot counts as connected, which holds only while both its
' pivot data and its stored cell set exist.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Public Methods"


#End Region

#Region "Snap Shot"

    Public Overrides ReadOnly Property IsSnapshotConnected() As Boolean
        Get
            ' AndAlso skips the cell set check when PivotData is Nothing, so the result is False.
            Return Me.PivotData IsNot Nothing AndAlso Me.mvarCellSet IsNot Nothing
        End Get
    End Property

#End Region

#Region "Snap Shot"




#End Region

End Class
