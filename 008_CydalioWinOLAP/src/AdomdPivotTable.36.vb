' Adds to the partial AdomdPivotTable class a read/write property that keeps an AdomdMDXResult in
' a backing field.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Public Property AdomdMDXResult() As AdomdMDXResult
        Get
            Return mvarAdomdMDXResult
        End Get
        Set(ByVal value As AdomdMDXResult)
            ' Assigned as given with no validation, so Nothing is accepted and later reads return
            ' it.
            mvarAdomdMDXResult = value
        End Set
    End Property

End Class
