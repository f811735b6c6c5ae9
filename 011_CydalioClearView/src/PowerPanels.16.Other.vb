' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.16.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' Resets the distribution ribbon controls, then adds one submenu to RSBDistributionSelected
    ''' for each cube measure with a distribution defined. Each submenu holds Edit and Remove
    ''' buttons tagged with that measure, and RunDistribution is called for the measure with
    ''' MyRunDistribution. Once the controls have been disabled, every path ends in
    ''' SetDistributionButtons.
    ''' </summary>
    Friend Sub InitialiseDistibutionMenus(ByVal MyRunDistribution As Boolean)
        Dim MyMeasures As Olap.Data.PivotMeasures
        Dim MyPivotTable As PivotTable
        Dim MyMeasure As Olap.Data.PivotMeasure
        Dim MyName As String
        Dim MyRibbonButton As RibbonButton
        Dim MyRibbonMenu As RibbonMenu
        Dim MyLabel As RibbonButton

        ' An explorer with no items returns before anything is disabled or cleared, leaving the
        ' previous ribbon state in place.
        If DistributionExplorer.Items.Count = 0 Then
            Exit Sub
        End If

        'This part cleans the power panel.
        DistributionExplorer.Enabled = False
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
        ' If no measure qualifies, the caption stays (none) and Tag stays Nothing.
        RSBDistributionSelected.Text = "(none)"
        RSBDistributionSelected.Tag = Nothing
        RSBDistributionSelected.Items.Clear()

        MyPivotTable = Me.PivotTable

        If MyPivotTable Is Nothing Then
            SetDistributionButtons()
            Exit Sub
        End If

        If MyPivotTable.Cube Is Nothing Then
            SetDistributionButtons()
            Exit Sub
        End If

        If MyPivotTable.Cube.MeasureCount <= 0 Then
            SetDistributionButtons()
            Exit Sub
        End If

        MyMeasures = MyPivotTable.Cube.Measures

        If MyMeasures Is Nothing Then
            SetDistributionButtons()
            Exit Sub
        End If

        For Each MyMeasure In MyMeasures
            If MyMeasure.IsDistributionDefined Then
                MyName = MyMeasure.Caption

                ' Captions longer than 20 characters are cut to 20 plus "...", so a 25-character
                ' caption shows as 23 characters, while the submenu keeps the full name. Each
                ' qualifying measure overwrites the caption, so the last one found is shown.
                If MyName.Length > 20 Then
                    RSBDistributionSelected.Text = MyName.Substring(0, Math.Min(20, MyName.Length)) & "..."
                Else
                    RSBDistributionSelected.Text = MyMeasure.Caption
                End If

                ' The Remove/Edit label is added only once, as the first dropdown item, before the
                ' first submenu.
                If RSBDistributionSelected.Items.Count = 0 Then
                    RSBDistributionSelected.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                MyRibbonMenu = New RibbonMenu
                MyRibbonMenu.Text = MyName
                MyRibbonMenu.SmallImage = ImageList16.Images(77)

                MyRibbonButton = New RibbonButton(My.Resources.Edit)
                MyRibbonButton.Tag = MyMeasure
                AddHandler MyRibbonButton.Click, AddressOf OnEditDistribution
                MyRibbonMenu.Items.Add(MyRibbonButton)

                MyLabel = New RibbonButton(My.Resources.Remove)
                MyLabel.SmallImage = ImageList16.Images(7)
                MyLabel.Tag = MyMeasure
                AddHandler MyLabel.Click, AddressOf OnRemoveDistribution
                MyRibbonMenu.Items.Add(MyLabel)

                RSBDistributionSelected.Items.Add(MyRibbonMenu)
                ' Tag is also overwritten for each measure and ends on the last qualifying one.
                RSBDistributionSelected.Tag = MyMeasure

                RunDistribution(MyMeasure.DistributionAnalysis, MyRunDistribution)
            End If
        Next

        SetDistributionButtons()
    End Sub

End Class
