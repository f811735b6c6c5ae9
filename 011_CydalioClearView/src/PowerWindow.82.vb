' Builds the segmentation-analysis ribbon controls for the form and wires their click handlers,
' then resets the selected-measure state and refreshes the menus. PrepareSegAnalysisMenus creates
' the controls only while RGSegMeasure is still empty, so later calls reuse the same field
' instances. The split button, type toggles, view buttons and segment toggles are all created
' hidden. Each group of controls reports through one shared handler per group. The flag
' mvarFirstPass is True while the controls are built and False before UpdateSegAnalysisMenus is
' called.
Imports System.Drawing
Imports System.Drawing.Printing
Imports Cydalio.ClearView.lormetro.Core
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Forecasting
Imports Cydalio.BIAnalysis.Exceptions
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Views
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements ISmartPanel
    Implements ILicense
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema
    Implements Win.OLAP.IPivotTableEvents
    Implements Win.OLAP.ISQLTableEvents
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Win.OLAP.IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements IExplorers
    Implements IExecuteDocuments
    Implements ICurrentObjects


#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Safe to call more than once. The first call builds and wires every control. Every call,
    ''' including the first, then clears the measure button's Tag and calls UpdateSegAnalysisMenus.
    ''' The build check depends on the split button being added to RGSegMeasure, because that one
    ''' item is what makes later calls skip the build.
    ''' </summary>
    Friend Sub PrepareSegAnalysisMenus()

        '------ Segmentation Analysis Menu --------------------------------------------

        mvarFirstPass = True

        ' Example: on the first call Count is 0, so everything is created. On a second call Count
        ' is 1, because the split button was added below, so no duplicate items or handler
        ' subscriptions appear.
        If Me.RGSegMeasure.Items.Count = 0 Then

            ' Starts hidden with the placeholder text "(none)". Its clicks go to
            ' OnSegmentationSelectedMeasure.
            RSBSegSelectedMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
            RSBSegSelectedMeasure.SmallImage = Me.ImageList16.Images(54)
            RSBSegSelectedMeasure.Text = "(none)"
            RSBSegSelectedMeasure.Name = "RSBSegmentation3Selected"
            Me.RGSegMeasure.Items.Add(RSBSegSelectedMeasure)
            RSBSegSelectedMeasure.Visible = False

            ' The three type toggles all raise OnSegmentationType. The handler can tell them apart
            ' only by which control fired it.
            RTBSegTypeSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeContribution = New C1.Win.C1Ribbon.RibbonToggleButton()
            RTBSegTypeMembers = New C1.Win.C1Ribbon.RibbonToggleButton()

            RTBSegTypeSimple.Visible = False
            RTBSegTypeSimple.Name = "RTBSegmentation3TypeSimple"
            RTBSegTypeSimple.SmallImage = Me.ImageList16.Images(8)
            RTBSegTypeSimple.Text = "Single Segment"

            RTBSegTypeContribution.Visible = False
            RTBSegTypeContribution.Name = "RTBSegmentation3TypeContribution"
            RTBSegTypeContribution.Text = "Contribution"
            RTBSegTypeContribution.SmallImage = Me.ImageList16.Images(10)

            RTBSegTypeMembers.Visible = False
            RTBSegTypeMembers.Name = "RTBSegmentation3TypeMembers"
            RTBSegTypeMembers.SmallImage = Me.ImageList16.Images(9)
            RTBSegTypeMembers.Text = "Members"

            ' Added to RGSegType in this order: single segment, contribution, members.
            Me.RGSegType.Items.Add(RTBSegTypeSimple)
            Me.RGSegType.Items.Add(RTBSegTypeContribution)
            Me.RGSegType.Items.Add(RTBSegTypeMembers)

            ' The four view buttons share OnShowSegmentationSource. Only the simulation-source
            ' button uses a small image; the other three use large images.
            RBSegViewSimulationSource = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewDefault = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewContribution = New C1.Win.C1Ribbon.RibbonButton()
            RBSegViewMembers = New C1.Win.C1Ribbon.RibbonButton()

            RBSegViewSimulationSource.Visible = False
            RBSegViewSimulationSource.Name = "RBSegmentation3ViewSimulationSource"
            RBSegViewSimulationSource.Text = "Simulation Source"
            RBSegViewSimulationSource.SmallImage = Me.ImageList16.Images(7)

            RBSegViewDefault.Visible = False
            RBSegViewDefault.Name = "RBSegmentation3ViewDefault"
            RBSegViewDefault.Text = "View Source"
            RBSegViewDefault.LargeImage = Me.ImageList32.Images(103)

            RBSegViewContribution.Visible = False
            RBSegViewContribution.Name = "RBSegmentation3ViewContribution"
            RBSegViewContribution.Text = "View Contribution"
            RBSegViewContribution.LargeImage = Me.ImageList32.Images(105)

            RBSegViewMembers.Visible = False
            RBSegViewMembers.Name = "RBSegmentationViewMembers3"
            RBSegViewMembers.Text = "View Members"
            RBSegViewMembers.LargeImage = Me.ImageList32.Images(104)

            ' Group layout is: simulation source, a separator, the three view buttons, another
            ' separator, then the segment toolbar.
            Me.RGSegView.Items.Add(RBSegViewSimulationSource)
            Me.RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RGSegView.Items.Add(RBSegViewDefault)
            Me.RGSegView.Items.Add(RBSegViewContribution)
            Me.RGSegView.Items.Add(RBSegViewMembers)
            Me.RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())

            ' The toolbar joins the group before it has any items. Items added to this same
            ' instance afterwards still appear in the group.
            RTSegViewSelected = New C1.Win.C1Ribbon.RibbonToolBar()
            Me.RGSegView.Items.Add(RTSegViewSelected)

            ' One label plus ten toggles, lettered A to J. The toggles keep their default
            ' visibility. Hiding the toolbar further down hides the label and all ten toggles
            ' together.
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
            RLSegViewSegments.Text = "Segments"

            ' Each Name is set separately from its one-letter Text. Only Text is what the user
            ' sees on the button.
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

            ' The label and a separator come first, then the toggles in letter order A to J.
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
            ' Only the container is hidden here. Showing RTSegViewSelected later reveals every
            ' segment toggle at once.
            RTSegViewSelected.Visible = False

            ' Handlers are attached only inside the build block, so each control gets exactly one
            ' subscription. Attaching them on every call would run a handler several times per
            ' click.
            AddHandler RSBSegSelectedMeasure.Click, AddressOf OnSegmentationSelectedMeasure

            AddHandler RTBSegTypeSimple.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeContribution.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeMembers.Click, AddressOf OnSegmentationType

            AddHandler RBSegViewSimulationSource.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewDefault.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewContribution.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewMembers.Click, AddressOf OnShowSegmentationSource

            ' All ten segment toggles route to OnShowSelectedSegment, which receives the clicked
            ' toggle as its sender.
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

        ' Lowered whether or not the build block ran, so a call that skips the build still ends
        ' with the flag False.
        mvarFirstPass = False

        ' Cleared on every call, so UpdateSegAnalysisMenus starts with no measure stored on the
        ' split button. This holds even when the controls already existed from an earlier call.
        RSBSegSelectedMeasure.Tag = Nothing
        ' Runs on every call after the controls are known to exist. The visibility and state of
        ' the hidden controls are left to this update.
        Me.UpdateSegAnalysisMenus()

    End Sub

End Class
