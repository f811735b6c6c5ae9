' Builds the ribbon controls for segmentation analysis on demand and refreshes them.
' PrepareSegAnalysisMenus creates a measure split button, three segmentation-type toggles, four
' view buttons and a toolbar of segment toggles labelled A to J. It adds them to the existing
' ribbon groups and hooks their clicks to shared handlers. This happens only on the first call,
' while mvarFirstPass is True. Every call, whether or not it builds, then clears the measure
' button's Tag and hands off to UpdateSegmentationMenus. The controls are stored in form fields
' that later code reuses, so they must not be recreated.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Safe to call more than once. The build runs only while RSBSegSelectedMeasure is Nothing, but
    ''' the flag reset, Tag clearing and menu update run on every call.
    ''' </summary>
    Friend Sub PrepareSegAnalysisMenus()
        ' Segmentation
        mvarFirstPass = True
        ' A missing measure button is the sign that nothing has been built yet (the designer puts
        ' the explorer button in the measure group). It also keeps later calls from adding the
        ' items and click handlers a second time.
        If RSBSegSelectedMeasure Is Nothing Then
            ' Each button, toggle and toolbar created in this block starts hidden, and nothing
            ' here makes any of them visible, so a freshly built ribbon shows none of them until
            ' other code changes Visible.
            RSBSegSelectedMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
            RSBSegSelectedMeasure.SmallImage = Me.ImageList16.Images(54)
            RSBSegSelectedMeasure.Text = "(none)"
            RSBSegSelectedMeasure.Name = "RSBSegmentation3Selected"
            RGSegmentationSelectedMeasure3.Items.Add(RSBSegSelectedMeasure)
            RSBSegSelectedMeasure.Visible = False

            ' The three type toggles are wired to the same OnSegmentationType handler below, so
            ' only their Name and Text set them apart when a click arrives.
            RTBSegTypeSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeContribution = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeMembers = New C1.Win.C1Ribbon.RibbonToggleButton()

            RTBSegTypeSimple.Visible = False
            RTBSegTypeSimple.Name = "RTBSegmentation3TypeSimple"
            ' The image indices are fixed positions in ImageList16 and ImageList32. Reordering
            ' either list changes which icon these controls show.
            RTBSegTypeSimple.SmallImage = Me.ImageList16.Images(8)
            RTBSegTypeSimple.Text = My.Resources.SegTypeSimple

            RTBSegTypeContribution.Visible = False
            RTBSegTypeContribution.Name = "RTBSegmentation3TypeContribution"
            RTBSegTypeContribution.Text = My.Resources.SegTypeContribution
            RTBSegTypeContribution.SmallImage = Me.ImageList16.Images(10)

            RTBSegTypeMembers.Visible = False
            RTBSegTypeMembers.Name = "RTBSegmentation3TypeMembers"
            RTBSegTypeMembers.SmallImage = Me.ImageList16.Images(9)
            RTBSegTypeMembers.Text = My.Resources.SegTypeMembers

            RGSegementationBasedOn3.Items.Add(RTBSegTypeSimple)
            RGSegementationBasedOn3.Items.Add(RTBSegTypeContribution)
            RGSegementationBasedOn3.Items.Add(RTBSegTypeMembers)

            ' All four view buttons share OnShowSegmentationSource. Only the source button gets a
            ' small image; the other three get 32-pixel LargeImage icons from ImageList32.
            RBSegViewSimulationSource = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewDefault = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewContribution = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewMembers = New C1.Win.C1Ribbon.RibbonButton()

            RBSegViewSimulationSource.Visible = False
            RBSegViewSimulationSource.Name = "RBSegmentation3ViewSimulationSource"
            RBSegViewSimulationSource.Text = My.Resources.SegViewSimulationSource
            RBSegViewSimulationSource.SmallImage = Me.ImageList16.Images(7)

            RBSegViewDefault.Visible = False
            RBSegViewDefault.Name = "RBSegmentation3ViewDefault"
            RBSegViewDefault.Text = My.Resources.SegViewDefault
            RBSegViewDefault.LargeImage = Me.ImageList32.Images(103)

            RBSegViewContribution.Visible = False
            RBSegViewContribution.Name = "RBSegmentation3ViewContribution"
            RBSegViewContribution.Text = My.Resources.SegViewContribution
            RBSegViewContribution.LargeImage = Me.ImageList32.Images(105)

            RBSegViewMembers.Visible = False
            RBSegViewMembers.Name = "RBSegmentationViewMembers3"
            RBSegViewMembers.Text = My.Resources.SegViewMembers
            RBSegViewMembers.LargeImage = Me.ImageList32.Images(104)

            ' Items appear in the order they are added. The group reads: source button, separator,
            ' the three view buttons, separator, then the segment toolbar added just after.
            RGSegementation3View.Items.Add(RBSegViewSimulationSource)
            RGSegementation3View.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            RGSegementation3View.Items.Add(RBSegViewDefault)
            RGSegementation3View.Items.Add(RBSegViewContribution)
            RGSegementation3View.Items.Add(RBSegViewMembers)
            RGSegementation3View.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())

            ' The toolbar is created before its children and added to the view group first. Its
            ' items are filled in below.
            RTSegViewSelected = New C1.Win.C1Ribbon.RibbonToolBar()
            RGSegementation3View.Items.Add(RTSegViewSelected)

            RLSegViewSegments = New C1.Win.C1Ribbon.RibbonLabel()
            ' The ten segment toggles are not hidden one by one. Setting Visible to False on the
            ' toolbar at the end of the block is what keeps them out of sight.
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

            ' The label goes in first, so inside the toolbar it sits before the separator and the
            ' A to J toggles.
            RTSegViewSelected.Items.Add(RLSegViewSegments)
            RLSegViewSegments.Name = "RLSegmentation3Segments"
            RLSegViewSegments.Text = My.Resources.SegViewSegments

            ' Text holds the single letter shown on the ribbon. Name is the identifier the control
            ' carries.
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
            RTSegViewSelected.Visible = False

            ' Handlers are attached only inside this block, which runs once. Attaching them
            ' outside it would add a duplicate handler on every call, and each click would then
            ' fire the handler several times.
            AddHandler RSBSegSelectedMeasure.Click, AddressOf OnSegmentationSelectedMeasure
            AddHandler RTBSegTypeSimple.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeContribution.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeMembers.Click, AddressOf OnSegmentationType
            AddHandler RBSegViewSimulationSource.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewDefault.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewContribution.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewMembers.Click, AddressOf OnShowSegmentationSource
            ' All ten segment toggles route to OnShowSelectedSegment, so that handler sees which
            ' segment was picked only through the sender.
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
        ' The flag goes back to False before UpdateSegmentationMenus runs, whether or not the
        ' controls were just built. The flag is True only while the build block above executes.
        mvarFirstPass = False
        ' The Tag is cleared on every call, including calls that skip the build, so nothing an
        ' earlier pass stored on the measure button carries into the refresh below.
        RSBSegSelectedMeasure.Tag = Nothing
        ' Runs on every call, after the block above has made sure every segmentation control field
        ' is assigned.
        UpdateSegmentationMenus()
    End Sub
End Class
