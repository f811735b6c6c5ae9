' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports PowerPanels.Common
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports Cydalio.Common.Notifications


Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
#Region " Windows Forms Designer generated code "

#End Region

    ''' <summary>
    ''' Builds the segmentation ribbon controls the first time it runs, and refreshes the measure
    ''' list on every call. When the measure group is empty, it creates a split button, three type
    ''' toggles, four view buttons and a toolbar of ten lettered toggles. Each of these starts
    ''' disabled, either itself or inside the disabled toolbar. It adds them to their ribbon groups
    ''' and wires their Click events to four shared handlers. mvarFirstPass is True while this runs
    ''' and False before RefreshSegmentationMeasures is called. The measure button's Tag is cleared
    ''' on every call, so repeat calls only reset that state and refresh.
    ''' </summary>
    Friend Sub PrepareSegAnalysisMenus()
        mvarFirstPass = True
        ' The empty measure group is the only marker that the controls have not been built yet. On
        ' a later call they already exist, and rebuilding them would add duplicate items and
        ' attach every handler a second time, so one click would run its handler twice. If this
        ' group was filled some other way, RSBSegSelectedMeasure must already hold a button,
        ' because the Tag reset after the block uses it.
        If RGSegMeasure.Items.Count = 0 Then
            ' The split button starts with the text (none) and disabled. It is the only control
            ' placed in the measure group, so the count check above depends on it being added
            ' here.
            RSBSegSelectedMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
            RSBSegSelectedMeasure.SmallImage = ImageListSmall.Images(50)
            RSBSegSelectedMeasure.Text = "(none)"
            RSBSegSelectedMeasure.Name = "RSBSegmentation3Selected"
            RGSegMeasure.Items.Add(RSBSegSelectedMeasure)
            RSBSegSelectedMeasure.Enabled = False

            ' The three type toggles get empty text and differ only by image and name. They are
            ' added to RGSegType in simple, contribution, members order, which sets their order in
            ' the group.
            RTBSegTypeSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeContribution = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeMembers = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeSimple.Enabled = False
            RTBSegTypeSimple.Name = "RTBSegTypeSimple"
            RTBSegTypeSimple.Text = ""
            RTBSegTypeSimple.SmallImage = ImageListSmall.Images(8)
            RTBSegTypeContribution.Enabled = False
            RTBSegTypeContribution.Name = "RTBSegTypeContribution"
            RTBSegTypeContribution.Text = ""
            RTBSegTypeContribution.SmallImage = ImageListSmall.Images(9)
            RTBSegTypeMembers.Enabled = False
            RTBSegTypeMembers.Name = "RTBSegTypeMembers"
            RTBSegTypeMembers.Text = ""
            RTBSegTypeMembers.SmallImage = ImageListSmall.Images(10)
            RGSegType.Items.Add(RTBSegTypeSimple)
            RGSegType.Items.Add(RTBSegTypeContribution)
            RGSegType.Items.Add(RTBSegTypeMembers)

            ' The view group is laid out as the simulation-source button, a separator, the
            ' default, contribution and members buttons with large images, a second separator, and
            ' then the segment toolbar built below.
            RBSegViewSimulationSource = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewDefault = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewContribution = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewMembers = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewSimulationSource.Enabled = False
            RBSegViewSimulationSource.Name = "RBSegmentation3ViewSimulationSource"
            RBSegViewSimulationSource.Text = ""
            RBSegViewSimulationSource.SmallImage = ImageListSmall.Images(7)
            RBSegViewDefault.Enabled = False
            RBSegViewDefault.Name = "RBSegmentation3ViewDefault"
            RBSegViewDefault.Text = ""
            RBSegViewDefault.LargeImage = ImageListLarge.Images(101)
            RBSegViewContribution.Enabled = False
            RBSegViewContribution.Name = "RBSegmentation3ViewContribution"
            RBSegViewContribution.Text = ""
            RBSegViewContribution.LargeImage = ImageListLarge.Images(103)
            RBSegViewMembers.Enabled = False
            RBSegViewMembers.Name = "RBSegmentation3ViewMembers3"
            RBSegViewMembers.Text = ""
            RBSegViewMembers.LargeImage = ImageListLarge.Images(102)
            RGSegView.Items.Add(RBSegViewSimulationSource)
            RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            RGSegView.Items.Add(RBSegViewDefault)
            RGSegView.Items.Add(RBSegViewContribution)
            RGSegView.Items.Add(RBSegViewMembers)
            RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())

            ' The toolbar is added to the view group before its items are created, so it lands
            ' after the second separator. The label with empty text comes first, followed by a
            ' separator and the ten letter toggles A to J.
            RTSegViewSelected = New C1.Win.C1Ribbon.RibbonToolBar()
            RGSegView.Items.Add(RTSegViewSelected)
            RLSegViewSegments = New C1.Win.C1Ribbon.RibbonLabel()
            RTBSegViewSelectedA = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedB = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedC = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedD = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedE = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedF = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedG = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedH = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedI = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegViewSelectedJ = New C1.Win.C1Ribbon.RibbonToggleButton()
            RLSegViewSegments.Name = "RLSegmentation3Segments"
            RLSegViewSegments.Text = ""
            RTBSegViewSelectedA.Name = "RTBSegmentation3AnalyzeA'"
            RTBSegViewSelectedA.Text = "A"
            RTBSegViewSelectedB.Name = "RTBSegmentation3AnalyzeB'"
            RTBSegViewSelectedB.Text = "B"
            RTBSegViewSelectedC.Name = "RTBSegmentation3AnalyzeC'"
            RTBSegViewSelectedC.Text = "C"
            RTBSegViewSelectedD.Name = "RTBSegmentation3AnalyzeD'"
            RTBSegViewSelectedD.Text = "D"
            RTBSegViewSelectedE.Name = "RTBSegmentation3AnalyzeE'"
            RTBSegViewSelectedE.Text = "E"
            RTBSegViewSelectedF.Name = "RTBSegmentation3AnalyzeF'"
            RTBSegViewSelectedF.Text = "F"
            RTBSegViewSelectedG.Name = "RTBSegmentation3AnalyzeG'"
            RTBSegViewSelectedG.Text = "G"
            RTBSegViewSelectedH.Name = "RTBSegmentation3AnalyzeH'"
            RTBSegViewSelectedH.Text = "H"
            RTBSegViewSelectedI.Name = "RTBSegmentation3AnalyzeI'"
            RTBSegViewSelectedI.Text = "I"
            RTBSegViewSelectedJ.Name = "RTBSegmentation3AnalyzeJ'"
            RTBSegViewSelectedJ.Text = "J"
            RTSegViewSelected.Items.Add(RLSegViewSegments)
            RTSegViewSelected.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            RTSegViewSelected.Items.Add(RTBSegViewSelectedA)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedB)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedC)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedD)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedE)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedF)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedG)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedH)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedI)
            RTSegViewSelected.Items.Add(RTBSegViewSelectedJ)
            ' Disabling the toolbar as a whole covers the label and all ten toggles, none of which
            ' is disabled on its own.
            RTSegViewSelected.Enabled = False

            ' Each group shares one handler, so the handler receives the clicked control as sender
            ' and must tell the buttons apart from it. A button added to a group later needs its
            ' own AddHandler line here, or this method wires no handler to it.
            AddHandler RSBSegSelectedMeasure.Click, AddressOf OnSegmentationSelectedMeasure
            AddHandler RTBSegTypeSimple.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeContribution.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeMembers.Click, AddressOf OnSegmentationType
            AddHandler RBSegViewSimulationSource.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewDefault.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewContribution.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewMembers.Click, AddressOf OnShowSegmentationSource
            AddHandler RTBSegViewSelectedA.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedB.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedC.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedD.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedE.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedF.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedG.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedH.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedI.Click, AddressOf OnShowSelectedSegment
            AddHandler RTBSegViewSelectedJ.Click, AddressOf OnShowSelectedSegment
        End If
        ' The flag is True only while the controls are being built. It is cleared before the
        ' refresh, so code that reads mvarFirstPass during RefreshSegmentationMeasures sees False.
        mvarFirstPass = False
        ' Runs on every call, outside the guard, so whatever an earlier use stored in the measure
        ' button's Tag does not carry into the refresh.
        RSBSegSelectedMeasure.Tag = Nothing
        ' Called last, after the controls exist and the flag and Tag have been reset, on both
        ' first and later calls.
        Me.RefreshSegmentationMeasures()
    End Sub
End Class
