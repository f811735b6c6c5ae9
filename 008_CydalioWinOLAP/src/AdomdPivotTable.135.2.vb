' Runs the OLAP action attached to a clicked context-menu item. A URL action is passed on through
' the ShowReportRequested property-change notification, and a drill-through action is handed to a
' new OlapDrillThrough whose Excel export is routed back to this table's ExportToExcel. Any other
' action type does nothing.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "PivotTable Overrides"


#End Region

#Region " Actions "

    Private Sub OnRunAction(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' This is an exact type match, so a class derived from ToolStripMenuItem is ignored.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub

        Dim mnuAction As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If mnuAction Is Nothing Then Exit Sub
        If mnuAction.Tag Is Nothing Then Exit Sub
        ' The action must be stored in the item's Tag as exactly this type.
        If mnuAction.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Action) Then Exit Sub

        Dim mAction As Cydalio.Connectors.Olap.Action = CType(mnuAction.Tag, Cydalio.Connectors.Olap.Action)
        Dim mType As ActionTypeEnum = mAction.Type

        If mType = ActionTypeEnum.Url Then
            Me.OnPropertyChanged(Me, PivotTableEvents.ShowReportRequested, mAction)
        ElseIf mType = ActionTypeEnum.DrillThrough Then

            Dim mOlapDrillThrough As New OlapDrillThrough(Me)
            ' The handler is attached before the run so that export requests raised during the
            ' drill-through reach this table.
            AddHandler mOlapDrillThrough.ExportToExcel, AddressOf ExportToExcel

            mOlapDrillThrough.RunExcelReports(mAction)
            mOlapDrillThrough.OlapRowset(SelectedConnection)
            mOlapDrillThrough.DrillThrough()
            mOlapDrillThrough.RunDrillThrough()
        End If

    End Sub




#End Region

#Region " Creates Cell-Button "


#End Region

#Region " Pivot Table Layout Drill / Undrill "


#End Region
End Class
