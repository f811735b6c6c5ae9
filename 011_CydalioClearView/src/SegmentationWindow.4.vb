' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports System.XML.XmlTextReader
Imports System.XML.XmlDocument
Imports System.XML.XmlElement
Imports System.XML.XmlNodeList
Imports System.XML.XmlNode
Imports System.XML.XmlAttributeCollection
Imports System.XML.XmlAttribute
Imports C1.Win.C1Input.C1NumericEdit
Imports C1.Win.C1Input.C1DateEdit
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.SolverSQLRepository
Imports Cydalio.Win.Connection

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents, IStatusBar, IDesignOlapReport, ISuperToolTip, ILocalization, IImageList, IColorSchema



#Region "  Ribbon  "


#End Region

#Region "  Segmentation 2 Menus  "
    ''' <summary>
    ''' Builds the ribbon items for choosing a segmentation measure, type and view, then hands them
    ''' to ResetSegAnalysisMenus on every call. The items are built only when the measure group is
    ''' still empty, so a second call keeps the existing items and attaches no further Click
    ''' handlers. mvarFirstPass is True throughout that build step and is cleared before the reset.
    ''' Every item is created disabled, and the measure's Tag is cleared each time, so each call
    ''' leaves the menus in the state the reset sets up.
    ''' </summary>
    Friend Sub PrepareSegAnalysisMenus()

        ' Set before the emptiness check, so the flag is True during the build step whether or not
        ' anything is actually created.
        mvarFirstPass = True

        ' An empty measure group marks a first call, since RSBSegSelectedMeasure is the first item
        ' added to it. After one call the count is 1, the whole block is skipped and no Click
        ' handler is attached twice. A duplicate AddHandler would run the same handler once more
        ' for each click.
        If Me.RGSegMeasure.Items.Count = 0 Then

            With Me
                ' The split button shows "(none)" and stays disabled until other code sets a
                ' measure. Its Tag is cleared again at the end of the method.
                .RSBSegSelectedMeasure = New C1.Win.C1Ribbon.RibbonSplitButton()
                .RSBSegSelectedMeasure.SmallImage = .SmallImageList.Images(50)
                .RSBSegSelectedMeasure.Text = "(none)"
                .RSBSegSelectedMeasure.Name = "RSBSegmentation3Selected"
                .RGSegMeasure.Items.Add(.RSBSegSelectedMeasure)
                .RSBSegSelectedMeasure.Enabled = False

                ' The three type toggles share one handler, OnSegmentationType, so the clicked
                ' button reaches it only as the sender.
                .RTBSegTypeSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegTypeContribution = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegTypeMembers = New C1.Win.C1Ribbon.RibbonToggleButton()

                .RTBSegTypeSimple.Enabled = False
                .RTBSegTypeSimple.Name = "RTBSegTypeSimple"
                .RTBSegTypeSimple.Text = My.Resources.SegTypeSimple
                .RTBSegTypeSimple.SmallImage = .SmallImageList.Images(8)

                .RTBSegTypeContribution.Enabled = False
                .RTBSegTypeContribution.Name = "RTBSegTypeContribution"
                .RTBSegTypeContribution.Text = My.Resources.SegTypeContribution
                .RTBSegTypeContribution.SmallImage = .SmallImageList.Images(9)

                .RTBSegTypeMembers.Enabled = False
                .RTBSegTypeMembers.Name = "RTBSegTypeMembers"
                .RTBSegTypeMembers.Text = My.Resources.SegTypeMembers
                .RTBSegTypeMembers.SmallImage = .SmallImageList.Images(10)

                .RGSegType.Items.Add(.RTBSegTypeSimple)
                .RGSegType.Items.Add(.RTBSegTypeContribution)
                .RGSegType.Items.Add(.RTBSegTypeMembers)

                ' The four view buttons share OnShowSegmentationSource. The simulation-source
                ' button gets a small image and the other three large ones.
                .RBSegViewSimulationSource = New C1.Win.C1Ribbon.RibbonButton()
                .RBSegViewDefault = New C1.Win.C1Ribbon.RibbonButton()
                .RBSegViewContribution = New C1.Win.C1Ribbon.RibbonButton()
                .RBSegViewMembers = New C1.Win.C1Ribbon.RibbonButton()

                .RBSegViewSimulationSource.Enabled = False
                .RBSegViewSimulationSource.Name = "RBSegViewSimulationSource"
                .RBSegViewSimulationSource.Text = My.Resources.SegViewSimulationSource
                .RBSegViewSimulationSource.SmallImage = .SmallImageList.Images(7)

                .RBSegViewDefault.Enabled = False
                .RBSegViewDefault.Name = "RBSegmentation3ViewDefault"
                .RBSegViewDefault.Text = My.Resources.SegViewDefault
                .RBSegViewDefault.LargeImage = .LargeImageList.Images(101)

                .RBSegViewContribution.Enabled = False
                .RBSegViewContribution.Name = "RBSegViewDefault"
                .RBSegViewContribution.Text = My.Resources.SegViewContribution
                .RBSegViewContribution.LargeImage = .LargeImageList.Images(103)

                .RBSegViewMembers.Enabled = False
                .RBSegViewMembers.Name = "RBSegViewMembers"
                .RBSegViewMembers.Text = My.Resources.SegViewMembers
                .RBSegViewMembers.LargeImage = .LargeImageList.Images(102)

                ' Separators split the group into the simulation-source button, the three view
                ' buttons and the segment toolbar, in that order.
                .RGSegView.Items.Add(.RBSegViewSimulationSource)
                .RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
                .RGSegView.Items.Add(.RBSegViewDefault)
                .RGSegView.Items.Add(.RBSegViewContribution)
                .RGSegView.Items.Add(.RBSegViewMembers)
                .RGSegView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())

                ' The toolbar holds a label and ten segment toggles, A to J. It is added to the
                ' view group before its own items are filled in.
                .RTSegViewSelected = New C1.Win.C1Ribbon.RibbonToolBar()
                .RGSegView.Items.Add(.RTSegViewSelected)

                .RLSegViewSegments = New C1.Win.C1Ribbon.RibbonLabel()
                .RTBSegViewSelectedA = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedB = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedC = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedD = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedE = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedF = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedG = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedH = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedI = New C1.Win.C1Ribbon.RibbonToggleButton()
                .RTBSegViewSelectedJ = New C1.Win.C1Ribbon.RibbonToggleButton()

                .RLSegViewSegments.Name = "RLSegmentation3Segments"
                .RLSegViewSegments.Text = My.Resources.SegViewSegments

                ' Each toggle's Text is the single letter it shows, from A to J.
                .RTBSegViewSelectedA.Name = "RTBSegmentation3AnalyzeA'"
                .RTBSegViewSelectedA.Text = "A"
                .RTBSegViewSelectedB.Name = "RTBSegmentation3AnalyzeB'"
                .RTBSegViewSelectedB.Text = "B"
                .RTBSegViewSelectedC.Name = "RTBSegmentation3AnalyzeC'"
                .RTBSegViewSelectedC.Text = "C"
                .RTBSegViewSelectedD.Name = "RTBSegmentation3AnalyzeD'"
                .RTBSegViewSelectedD.Text = "D"
                .RTBSegViewSelectedE.Name = "RTBSegmentation3AnalyzeE'"
                .RTBSegViewSelectedE.Text = "E"
                .RTBSegViewSelectedF.Name = "RTBSegmentation3AnalyzeF'"
                .RTBSegViewSelectedF.Text = "F"
                .RTBSegViewSelectedG.Name = "RTBSegmentation3AnalyzeG'"
                .RTBSegViewSelectedG.Text = "G"
                .RTBSegViewSelectedH.Name = "RTBSegmentation3AnalyzeH'"
                .RTBSegViewSelectedH.Text = "H"
                .RTBSegViewSelectedI.Name = "RTBSegmentation3AnalyzeI'"
                .RTBSegViewSelectedI.Text = "I"
                .RTBSegViewSelectedJ.Name = "RTBSegmentation3AnalyzeJ'"
                .RTBSegViewSelectedJ.Text = "J"

                ' The order of adding sets the order on screen: the label, a separator, then A to
                ' J.
                .RTSegViewSelected.Items.Add(.RLSegViewSegments)
                .RTSegViewSelected.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedA)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedB)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedC)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedD)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedE)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedF)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedG)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedH)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedI)
                .RTSegViewSelected.Items.Add(.RTBSegViewSelectedJ)

                ' Disabling the toolbar disables all of its toggles at once, so none of them is
                ' disabled one by one.
                .RTSegViewSelected.Enabled = False
            End With

            ' Every handler is attached inside the If block, so it is wired only on the call that
            ' creates the items. Items created elsewhere would get no handlers from this method.
            AddHandler RSBSegSelectedMeasure.Click, AddressOf OnSegmentationSelectedMeasure

            AddHandler RTBSegTypeSimple.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeContribution.Click, AddressOf OnSegmentationType
            AddHandler RTBSegTypeMembers.Click, AddressOf OnSegmentationType

            AddHandler RBSegViewSimulationSource.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewDefault.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewContribution.Click, AddressOf OnShowSegmentationSource
            AddHandler RBSegViewMembers.Click, AddressOf OnShowSegmentationSource

            ' All ten segment toggles share OnRTBSelectedSegment and are told apart only by the
            ' sender.
            AddHandler RTBSegViewSelectedA.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedB.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedC.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedD.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedE.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedF.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedG.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedH.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedI.Click, AddressOf OnRTBSelectedSegment
            AddHandler RTBSegViewSelectedJ.Click, AddressOf OnRTBSelectedSegment

        End If

        ' The flag is cleared before the reset, so the reset always runs with mvarFirstPass set to
        ' False.
        mvarFirstPass = False
        ' This runs on every call, including those that skip the build, so no measure from an
        ' earlier pass stays on the split button.
        Me.RSBSegSelectedMeasure.Tag = Nothing
        ' The reset comes last, after the build step, so it can count on every item above existing
        ' and being wired.
        Me.ResetSegAnalysisMenus()

    End Sub
#End Region

End Class
