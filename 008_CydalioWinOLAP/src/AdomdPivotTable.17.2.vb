' Extends PivotTable with one private PivotStyles field; Cydalio.Win.Forms is imported only when
' the Achieve compile constant is False.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports Microsoft.AnalysisServices.AdomdClient
#If Achieve = False Then
Imports Cydalio.Win.Forms
#End If
Imports Cydalio.Common.SharedModule

Partial Public Class AdomdPivotTable
	Inherits PivotTable

    ''' <summary>
    ''' Holds a PivotStyles reference, which is Nothing until assigned.
    ''' </summary>
    Private mvarCellPivotStyles As PivotStyles




End Class
