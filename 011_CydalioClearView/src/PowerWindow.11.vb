Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

#Region "IDistributionAnalysisEvents Members"

    Public ReadOnly Property DistributionAnalysis() As Cydalio.Olap.Data.IDistributionAnalysis Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.DistributionAnalysis
        Get
            Dim PT As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
            If PT Is Nothing Then Return Nothing
            If PT.PivotTableSource Is Nothing Then Return Nothing
            If PT.PivotTableSource.FieldAxesCount <= 0 Then Return Nothing
            If RSBDistributionSelected.Tag Is Nothing Then Return Nothing
            ' This is an exact type match, so a Tag of any other type, a subclass included,
            ' yields Nothing.
            If RSBDistributionSelected.Tag.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then Return Nothing
            Return CType(CType(RSBDistributionSelected.Tag, Cydalio.Olap.Data.PivotMeasure).DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        End Get
    End Property

    Friend Sub InitialiseDistibutionMenus(ByVal MyRunDistribution As Boolean)
        ' With no groups this returns before anything is reset.
        If RTDistribution.Groups.Count = 0 Then Exit Sub
        RTDistribution.Visible = False

        ' These controls are disabled before the early exits below. They stay disabled unless
        ' the loop completes and EnableDistributionMenus runs.
        RBDistributionCheckAll.Enabled = False
        RBDistributionUnCheckAll.Enabled = False
        RBDistributionRun.Enabled = False
        RBDistributionExplorer.Enabled = False
        RTLowAreaSegments.Enabled = False
        RTLowAreaColor.Enabled = False
        RTHighAreaSegments.Enabled = False
        RTHighAreaColor.Enabled = False
        RTBParameter.Enabled = False
        RTBReferenceColor.Enabled = False

        RSBDistributionSelected.Text = "(none)"
        RSBDistributionSelected.Tag = Nothing
        RSBDistributionSelected.Items.Clear()

        Dim PT As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
        If PT Is Nothing Then Exit Sub
        If PT.PivotTableSource Is Nothing Then Exit Sub
        If PT.PivotTableSource.FieldAxesCount <= 0 Then Exit Sub
        Dim ps As PivotMeasures = PT.PivotTableSource.PivotMeasures
        If ps Is Nothing Then Exit Sub

        Dim myMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim ExpandItem As C1.Win.C1Ribbon.RibbonButton
        Dim miDistributionRemove As C1.Win.C1Ribbon.RibbonButton
        Dim strMenuTitle As String
        ' Each measure with an analysis overwrites the split button's Text and Tag, so the
        ' last such measure in the collection ends up selected.
        For Each Item As Cydalio.Olap.Data.PivotMeasure In ps
            If Item.HasDistributionAnalysis Then
                strMenuTitle = Item.Caption
                ' A caption longer than 20 characters is cut for the button. For example, a
                ' 25-character caption shows its first 20 characters plus "...", 23 in all.
                ' The submenu title keeps the full caption.
                If strMenuTitle.Length > 20 Then
                    RSBDistributionSelected.Text = strMenuTitle.Substring(0, System.Math.Min(20, strMenuTitle.Length)) & "..."
                Else
                    RSBDistributionSelected.Text = Item.Caption
                End If

                ' The "Remove/Edit" header is added only once, above the first measure's
                ' submenu. With no such measure the list stays empty and the text stays
                ' "(none)".
                If RSBDistributionSelected.Items.Count = 0 Then
                    RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                myMenu = New C1.Win.C1Ribbon.RibbonMenu()
                myMenu.Text = strMenuTitle
                myMenu.SmallImage = Me.ImageList16.Images(77)

                ExpandItem = New C1.Win.C1Ribbon.RibbonButton(Language.GetApplicationString("8502"))
                ' The Tag tells the shared click handler which measure to edit.
                ExpandItem.Tag = Item
                AddHandler ExpandItem.Click, AddressOf OnEditDistribution
                myMenu.Items.Add(ExpandItem)

                miDistributionRemove = New C1.Win.C1Ribbon.RibbonButton(Language.GetApplicationString("8503"))
                miDistributionRemove.SmallImage = Me.ImageList16.Images(7)
                miDistributionRemove.Tag = Item
                AddHandler miDistributionRemove.Click, AddressOf OnRemoveDistribution
                myMenu.Items.Add(miDistributionRemove)

                RSBDistributionSelected.Items.Add(myMenu)
                RSBDistributionSelected.Tag = Item
                ' This runs for every matching measure, so the last call matches the selected
                ' measure.
                InitialiseDistributionToolBar(Item.DistributionAnalysis, MyRunDistribution)
            End If
        Next
        EnableDistributionMenus()
    End Sub
#End Region

End Class
