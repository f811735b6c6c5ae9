Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Public Property AdomdMDXResult() As AdomdMDXResult
        Get
            Return MyServerResult
        End Get
        Set(ByVal value As AdomdMDXResult)
            MyServerResult = value
        End Set
    End Property

End Class
