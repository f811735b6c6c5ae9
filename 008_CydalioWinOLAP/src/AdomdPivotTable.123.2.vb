Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

''' <summary>
''' Represents an Adomd pivot table.
''' </summary>
''' <remarks></remarks>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Drag and drop support =========================================================================="



#End Region ' Drag and drop support --------------------------------------------------------------------------------------------

End Class
