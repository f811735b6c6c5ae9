Imports C1.Win.C1Command
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Common
Imports Cydalio.Smartcube
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Fact
Imports Cydalio.BIAnalysis.DAX
Imports Cydalio.BIAnalysis.TransactionLevel
Imports Cydalio.BIAnalysis.RFM
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels
Imports Cydalio.Connectors.Olap

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " Events "


    Private Sub OnRBSwapAxis(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pivTable As PivotTable = Me.PivotTable

        ' Nothing when there is no current panel; the swap is then skipped.
        If pivTable Is Nothing Then Exit Sub
        pivTable.DoThisOperation(PivotTableOperations.ChangeAxis, Nothing)
    End Sub

#End Region

End Class
