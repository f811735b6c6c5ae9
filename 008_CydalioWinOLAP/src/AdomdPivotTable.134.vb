' Extends the partial AdomdPivotTable class, a PivotTable subclass, with a handler for a popup
' menu over a measure cell.
Imports System
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "protected Class"


    ''' <summary>
    ''' Receives the grid row and column under the mouse, that cell's AdomdMembers and the mouse
    ''' event, but its empty body does nothing.
    ''' </summary>
    Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
#End Region

End Class
