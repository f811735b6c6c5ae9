Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Repository
Imports Cydalio.ReportingServices.ObjectModel
Imports C1.Win.C1Command

Partial Public Class PowerPanels

' Moved out of PowerPanels.86.vb: the repository button's handler shows an item's detail through
' an ExplorerManager and an RBItemSelecter of another explorer design that this form does not have;
' it stays out of the build with its button's handler (README).

    Private Sub RBPowerPanelsRepository_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Clicks are ignored while mvarFirstPass is set.
        If mvarFirstPass Then Exit Sub
        Call Me.ExplorerManager.OnShowDetail(Me.RBItemSelecter.Tag)
    End Sub


End Class
