' Routes two ribbon commands to the form's pivot table: finding a hierarchy carried in the clicked
' control's Tag, and swapping axes. Each handler quietly does nothing when its input or the pivot
' table is missing.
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


    ''' <summary>
    ''' Only a sender whose runtime type is exactly CVRibbonButton or RibbonSplitButton is handled;
    ''' a subclass of either matches no branch, so nothing happens.
    ''' </summary>
    Private Sub OnFind(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' Guards the GetType calls below, which would throw on Nothing.
        If MySender Is Nothing Then Exit Sub

        '//Hierarchy

        Select Case True
            Case MySender.GetType Is GetType(CVRibbonButton)
                Dim lCommandbutton As CVRibbonButton = CType(MySender, CVRibbonButton)
                If lCommandbutton.Tag Is Nothing Then Exit Sub
                ' The exact type comparison also rejects a Tag whose type derives from Hierarchy,
                ' not just unrelated Tag values.
                If Not lCommandbutton.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                If Me.PivotTable Is Nothing Then Exit Sub
                Me.PivotTable.Find(CType(lCommandbutton.Tag, Cydalio.Connectors.Olap.Hierarchy))
            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)
                Dim lSplitButton As C1.Win.C1Ribbon.RibbonSplitButton = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)
                If lSplitButton.Tag Is Nothing Then Exit Sub
                If Not lSplitButton.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                If Me.PivotTable Is Nothing Then Exit Sub
                Me.PivotTable.Find(CType(lSplitButton.Tag, Cydalio.Connectors.Olap.Hierarchy))
        End Select

    End Sub

    Private Sub OnRBSwapAxis(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The property is read once, so the Nothing check and the call below act on the same
        ' instance.
        Dim pivTable As PivotTable = Me.PivotTable

        If pivTable Is Nothing Then Exit Sub
        pivTable.DoThisOperation(PivotTableOperations.ChangeAxis, Nothing)
    End Sub

#End Region

End Class
