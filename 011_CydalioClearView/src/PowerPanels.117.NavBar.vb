Imports C1.Win.C1Ribbon

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents,
    IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents


' Moved out of PowerPanels.117.vb: this handler was written for another navigation bar
' (DBObjectExplorer with ObjectExplorerPanel, SourceDataPanel and StylesPanel), which this form
' does not have; it stays out of the build (README).
#Region "Object Explorer"
    Private Sub ObjectExplorer_SelectedPanelChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Select Case True runs only the first case whose test is true. A selected panel that is
        ' none of these three leaves the collapsed-bar caption as it was.
        Select Case True
            Case DBObjectExplorer.SelectedPanel Is ObjectExplorerPanel
                ' Each branch reloads only the collapsed-bar caption, so it names the panel that
                ' is now selected.
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.ObjectExplorerText})
            Case DBObjectExplorer.SelectedPanel Is SourceDataPanel
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.SourceDataText})
            Case DBObjectExplorer.SelectedPanel Is StylesPanel
                DBObjectExplorer.Strings.Load(New String() {"NavBarCollapsedBarText:" & My.Resources.StylesText})
        End Select

    End Sub
#End Region
End Class
