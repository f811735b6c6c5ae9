' Left out (README): the Delete key handler calls OnDatasourceChanged, which no file holds (nothing wires the handler either); moved line for line from DataOlapReport.2.vb.

Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Partial Public Class DataOlapReport

    Private Sub DataOlapReport_KeyDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim boDelete As Boolean


        boDelete = (e.KeyCode = Keys.Delete)

        If Not boDelete Then Exit Sub

        ' Delete only notifies the owner with no sender. Nothing is removed from the list
        ' here.
        OnDatasourceChanged(Nothing, EventArgs.Empty)
    End Sub

End Class
