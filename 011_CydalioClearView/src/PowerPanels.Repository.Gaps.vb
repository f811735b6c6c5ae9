' PowerPanels: a member the repository's Publish needs and no file of the first commit holds.

Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

    ' What Publish stores as a repository report's command: the current document's report file XML, which Execute(Report)
    ' opens again. The document is written into a new file of the solution's external reports (the file Execute(Report)
    ' writes a repository report into) and the file's XML is read back; the document keeps its own file, or none.
    Private Function GetRepositoryCommand(ByVal MyDocument As IBaseDocument) As String
        Dim MySolution As Cydalio.Solutions.Solution = Me.SolutionClient.Solutions(0)
        Dim MyFile As Cydalio.Solutions.SolutionFile = MySolution.ExternalReports.GetQueryFile(MySolution.GetRepositoryReportFileName())
        If MyFile Is Nothing Then Return String.Empty
        CType(MyDocument, DockMultiReport).WriteReportFile(MyFile)
        Return MyFile.Document.OuterXml
    End Function

End Class
