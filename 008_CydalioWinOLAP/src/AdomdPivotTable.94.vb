Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Olap.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Microsoft.AnalysisServices.AdomdClient

''' <summary>
''' Pivot table over ADOMD cube definitions. It overrides the show and remove handlers so that
''' each layout in mvarLayouts has its fields rebuilt for the chosen PivotShowMode.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Overridable Methods"



#End Region

End Class
