' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.137.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    Private Sub InitialiseStartPage()

        ' Each call creates a new start page and adds it to DockingTabFill.
        DCStartPage = New DockStartPage(Me)
        DCStartPage.Text = My.Resources.StartPageCaption
        DockingTabFill.Controls.Add(DCStartPage)
        DCStartPage.Show()

    End Sub

End Class
