' Host contract that exposes a distribution analysis and receives its run notification.
Imports Cydalio.Olap.Data

Namespace Win.OLAP
Public Interface IDistributionAnalysisEvents
    ReadOnly Property DistributionAnalysis As IDistributionAnalysis
    Sub OnDistributionRun(MySender As Object, e As EventArgs)
End Interface
End Namespace
