' Routes a right-click on a measure cell to a popup menu that depends on which pivot axis holds
' the clicked member.
Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
	Inherits PivotTable

	Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMember As Member, ByVal e As MouseEventArgs)
		Dim AxisIndex As PivotAxisIndex
		AxisIndex = Me.GetTableAxisIndex(MyMember)
		Select Case AxisIndex
			' Members on no axis or on the measure axis get no menu here.
			Case PivotAxisIndex.None, PivotAxisIndex.AxisMeasure
			Case PivotAxisIndex.AxisColumns
				Me.OnShowPopupMenuForAxisColumns(AxisIndex, MyMember, New Point(e.X, e.Y))
			' Any other axis, such as rows, takes the shared handler.
			Case Else
				Me.OnShowPopupMenuForAxisOthers(AxisIndex, MyMember, New Point(e.X, e.Y))
		End Select

	End Sub

End Class
