' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
#Region " Imports "
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Data
Imports Cydalio.Common.Extensions
Imports Cydalio.Common.Localization
Imports Cydalio.Common.SuperToolTip
Imports Cydalio.Olap.Data
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.FlowChart
Imports Cydalio.Win.LORMETRO
Imports Cydalio.Win.SQL
Imports PowerPanels.Repositories
Imports C1.C1Report
#End Region

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Refreshes segments only when the first control on the first right-hand docking tab
    ''' implements IQuery; an empty tab page or any other control makes the click do nothing.
    ''' </summary>
    Private Sub RBRefresh_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim t As Type = Nothing

        If Me.DockingTabRight.TabPages(0).Controls.Count > 0 Then
            ' GetInterface matches by the interface's full type name and returns Nothing when the
            ' control does not implement it.
            t = CType(Me.DockingTabRight.TabPages(0).Controls(0), Object).GetType.GetInterface(GetType(IQuery).ToString)
        End If

        ' The cast below runs only after the lookup succeeded, so it cannot raise
        ' InvalidCastException.
        If Not t Is Nothing AndAlso t.IsInterface Then
            CType(Me.DockingTabRight.TabPages(0).Controls(0), IQuery).RefreshAllSegments()
        End If

    End Sub

    ''' <summary>
    ''' Exits silently unless a pivot table, its data source and that source's connection all exist.
    ''' </summary>
    Private Sub RBChangeDataSource_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.PivotTable Is Nothing Then Exit Sub
        If Me.PivotTable.DataSource Is Nothing Then Exit Sub
        If Me.PivotTable.DataSource.Connection Is Nothing Then Exit Sub

        Dim newDS As DataSource = Nothing

        ' Assumes the MDI parent implements IPowerPanel; any other parent form makes CType throw.
        Dim pp As IPowerPanel = CType(Me.MdiParent, IPowerPanel)

        Using dlg As New FormPivotChangeDataSource(pp, CType(Me.PivotTable.DataSource, DataSource))
            dlg.ShowDialog(Me)
            If dlg.DialogOk Then
                ' The chosen source is copied out before the Using block disposes the dialog.
                newDS = CType(dlg.DataSource, DataSource)
            End If
        End Using

        ' A cancelled dialog or a source without a connection leaves the current data source in
        ' place.
        If newDS Is Nothing Then Exit Sub
        If newDS.Connection Is Nothing Then Exit Sub

        Me.PivotTable.DataSource = newDS

    End Sub

End Class
