' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.11.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow

    ''' <summary>
    ''' Rebuilds the distribution split button from the pivot measures. It first resets the
    ''' controls, then adds one submenu for each measure that has distribution analysis, and ends
    ''' with EnableDistributionMenus. MyRunDistribution is passed unchanged to
    ''' InitialiseDistributionToolBar for each such measure.
    ''' </summary>
    Friend Sub InitialiseDistibutionMenus(ByVal MyRunDistribution As Boolean)
        ' When the distribution tab has no groups, nothing is touched, not even the reset below.
        If RTDistribution.Groups.Count = 0 Then Exit Sub
        ' The tab is hidden before the reset, and nothing in this method makes it visible again.
        RTDistribution.Visible = False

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

        ' The button's text, tag and items are cleared before the null checks, so every early exit
        ' below leaves the button at "(none)" with no stale submenus.
        RSBDistributionSelected.Text = "(none)"
        RSBDistributionSelected.Tag = Nothing
        RSBDistributionSelected.Items.Clear()

        Dim PT As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
        If PT Is Nothing Then Exit Sub
        If PT.PivotTableSource Is Nothing Then Exit Sub
        ' A source with no field axes exits here, so the controls stay disabled and
        ' EnableDistributionMenus is not called.
        If PT.PivotTableSource.FieldAxesCount <= 0 Then Exit Sub
        Dim ps As PivotMeasures = PT.PivotTableSource.PivotMeasures
        If ps Is Nothing Then Exit Sub

        Dim myMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim ExpandItem As C1.Win.C1Ribbon.RibbonButton
        Dim miDistributionRemove As C1.Win.C1Ribbon.RibbonButton
        Dim strMenuTitle As String
        ' The button's text and Tag and the toolbar are overwritten for each matching measure, so
        ' after the loop they reflect the last one.
        For Each Item As Cydalio.Olap.Data.PivotMeasure In ps
            If Item.HasDistributionAnalysis Then
                strMenuTitle = Item.Caption
                ' For a 25-character caption, the button shows the first 20 characters plus "...",
                ' which is 23 characters, while the submenu title keeps the full caption.
                If strMenuTitle.Length > 20 Then
                    RSBDistributionSelected.Text = strMenuTitle.Substring(0, System.Math.Min(20, strMenuTitle.Length)) & "..."
                Else
                    RSBDistributionSelected.Text = Item.Caption
                End If

                ' The "Remove/Edit" label is added only before the first submenu, so it heads the
                ' list.
                If RSBDistributionSelected.Items.Count = 0 Then
                    RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                myMenu = New C1.Win.C1Ribbon.RibbonMenu()
                myMenu.Text = strMenuTitle
                myMenu.SmallImage = Me.ImageList16.Images(77)

                ExpandItem = New C1.Win.C1Ribbon.RibbonButton(Language.GetApplicationString("8502"))
                ' Both buttons carry the measure in Tag, which ties each click back to this
                ' measure.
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
                InitialiseDistributionToolBar(Item.DistributionAnalysis, MyRunDistribution)
            End If
        Next
        ' This is reached whenever the pivot table, its source and its measures exist, even when
        ' no measure has distribution analysis.
        EnableDistributionMenus()
    End Sub

End Class
