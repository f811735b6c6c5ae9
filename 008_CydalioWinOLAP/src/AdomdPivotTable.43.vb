#Region "Imports Statements"
Imports Cydalio.Win.Controls
Imports ADOMD = Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1Chart
Imports Cydalio.Common
#End Region

''' <summary>
''' Extended the <see cref="PivotTable" /> concrete class to use <b>ADOMD</b> method of retrieval 
''' for Microsoft OLAP.
''' </summary>
''' <seealso cref="Cydalio.Win.OLAP.PivotTable" />
Partial Public Class AdomdPivotTable
    Inherits PivotTable

End Class
