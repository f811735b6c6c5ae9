' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.BIAnalysis
Imports Solutions.Components.Internal
Imports C1.Win.C1Ribbon

Partial Public Class SegmentationWindow
    Inherits C1RibbonForm
    Implements ISegmentationControlEvents, IStatusBar, IDesignOlapReport, ISuperToolTip, ILocalization, IImageList, IColorSchema

    ''' <summary>
    ''' Declared WithEvents so that any Handles clause naming this field is detached from the old
    ''' explorer and attached to the new one whenever the field is reassigned.
    ''' </summary>
    Private WithEvents SegmentationExplorer As SegmentationExplorer

#Region " Prepare -  Menu "

    ''' <summary>
    ''' Builds the segmentation settings and "Connect to" ribbon groups by code, then wires every
    ''' new item to one of three shared handlers.
    ''' </summary>
    Private Sub PrepareSegAnalysisRibbonMenus()
        ' A non-empty settings group means the menus were already built, so a repeat call stops
        ' here rather than adding a second set of items and attaching every handler twice.
        If RGSegmentationAnalysisSettings.Items.Count > 0 Then Exit Sub

        ' The controls are created afresh only on the first call, because the guard above stops
        ' every later call before this point.
        RTBSegAnalysisNodeSizeSmall = New RibbonToggleButton()
        RTBSegAnalysisNodeSizeMedium = New RibbonToggleButton()
        RTBSegAnalysisNodeSizeLarge = New RibbonToggleButton()
        RBSegmentationMaxNodes = New RibbonNumericBox()
        RBSegmentationmaxMembers = New RibbonNumericBox()
        RMSegmentationConnectToSheets = New RibbonMenu()
        RibbonLabel30 = New RibbonLabel()
        RBSEGConnectToSheetsDefault = New RibbonButton()
        RBSEGConnectToSheetsMembers = New RibbonButton()
        RBSEGConnectToSheetsContribution = New RibbonButton()
        RMSegmentationConnectToDashboard = New RibbonMenu()
        RibbonLabel31 = New RibbonLabel()
        RBSEGConnectToDashboardDefault = New RibbonButton()
        RBSEGConnectToDashboardMembers = New RibbonButton()
        RBSEGConnectToDashboardContribution = New RibbonButton()

        ' Items appear in the order they are added: the three node-size toggles, then a separator,
        ' then the two numeric limits.
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeSmall)
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeMedium)
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeLarge)
        RGSegmentationAnalysisSettings.Items.Add(New RibbonSeparator())
        RGSegmentationAnalysisSettings.Items.Add(RBSegmentationMaxNodes)
        RGSegmentationAnalysisSettings.Items.Add(RBSegmentationmaxMembers)
        RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        RGSegmentationAnalysisSettings.Text = ""

        RTBSegAnalysisNodeSizeSmall.Name = "RTBSegAnalysisNodeSizeSmall"
        RTBSegAnalysisNodeSizeSmall.Text = ""
        RTBSegAnalysisNodeSizeMedium.Name = "RTBSegAnalysisNodeSizeMedium"
        RTBSegAnalysisNodeSizeMedium.Text = ""
        RTBSegAnalysisNodeSizeLarge.Name = "RTBSegAnalysisNodeSizeLarge"
        RTBSegAnalysisNodeSizeLarge.Text = ""

        RBSegmentationMaxNodes.Label = "Max Nodes    "
        ' The Decimal(Integer()) constructor reads the array as low, middle and high 32-bit words
        ' plus a flags word, so {6, 0, 0, 0} is exactly 6 with no scale. Max Nodes therefore
        ' starts at 6.
        RBSegmentationMaxNodes.Value = New Decimal(New Integer() {6, 0, 0, 0})
        RBSegmentationMaxNodes.Name = "RBSegmentationMaxNodes"
        RBSegmentationmaxMembers.Label = ""
        ' By the same encoding, the member limit may go up to 10000 and starts at 100.
        RBSegmentationmaxMembers.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        RBSegmentationmaxMembers.Value = New Decimal(New Integer() {100, 0, 0, 0})
        RBSegmentationmaxMembers.Name = "RBSegmentationmaxMembers"

        RGSegmentationAnalysisConnectTo.Items.Add(RMSegmentationConnectToSheets)
        RGSegmentationAnalysisConnectTo.Items.Add(RMSegmentationConnectToDashboard)
        RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        RGSegmentationAnalysisConnectTo.Text = "Connect to"

        ' Each Connect-to menu opens with a heading label, followed by three buttons that are left
        ' without text here.
        RMSegmentationConnectToSheets.Items.Add(RibbonLabel30)
        RMSegmentationConnectToSheets.Items.Add(RBSEGConnectToSheetsDefault)
        RMSegmentationConnectToSheets.Items.Add(RBSEGConnectToSheetsMembers)
        RMSegmentationConnectToSheets.Items.Add(RBSEGConnectToSheetsContribution)
        RMSegmentationConnectToSheets.Name = "RMSegmentationConnectToSheets"
        RMSegmentationConnectToSheets.Text = "Sheets"
        RibbonLabel30.Name = "RibbonLabel30"
        RibbonLabel30.Text = "In Seperate Sheets"
        RBSEGConnectToSheetsDefault.Name = "RBSEGConnectToSheetsDefault"
        RBSEGConnectToSheetsDefault.Text = ""
        RBSEGConnectToSheetsMembers.Name = "RBSEGConnectToSheetsMembers"
        RBSEGConnectToSheetsMembers.Text = ""
        RBSEGConnectToSheetsContribution.Name = "RBSEGConnectToSheetsContribution"
        RBSEGConnectToSheetsContribution.Text = ""

        RMSegmentationConnectToDashboard.Items.Add(RibbonLabel31)
        RMSegmentationConnectToDashboard.Items.Add(RBSEGConnectToDashboardDefault)
        RMSegmentationConnectToDashboard.Items.Add(RBSEGConnectToDashboardMembers)
        RMSegmentationConnectToDashboard.Items.Add(RBSEGConnectToDashboardContribution)
        RMSegmentationConnectToDashboard.Name = "RMSegmentationConnectToDashboard"
        RMSegmentationConnectToDashboard.Text = "Dashboard"
        RibbonLabel31.Name = "RibbonLabel31"
        RibbonLabel31.Text = "In Dashboard"
        RBSEGConnectToDashboardDefault.Name = "RBSEGConnectToDashboardDefault"
        RBSEGConnectToDashboardDefault.Text = ""
        RBSEGConnectToDashboardMembers.Name = "RBSEGConnectToDashboardMembers"
        RBSEGConnectToDashboardMembers.Text = ""
        RBSEGConnectToDashboardContribution.Name = "RBSEGConnectToDashboardContribution"
        RBSEGConnectToDashboardContribution.Text = ""

        ' All six Connect-to buttons share one handler, which gets the clicked button as its
        ' sender.
        AddHandler RBSEGConnectToSheetsDefault.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSEGConnectToSheetsMembers.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSEGConnectToSheetsContribution.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSEGConnectToDashboardDefault.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSEGConnectToDashboardMembers.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSEGConnectToDashboardContribution.Click, AddressOf RTBSegmentConnectTo

        ' The three size toggles share OnSegAnalysisNodeSize, which tells them apart by comparing
        ' the sender's reference.
        AddHandler RTBSegAnalysisNodeSizeSmall.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeMedium.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeLarge.Click, AddressOf OnSegAnalysisNodeSize

        ' The handlers are attached only after both initial values were set, so filling in 6 and
        ' 100 above does not call UpdateData during setup.
        AddHandler RBSegmentationMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler RBSegmentationmaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged
    End Sub

    ''' <summary>
    ''' Shared by both numeric boxes, so a change to either limit makes the same UpdateData(False)
    ''' call, whichever box raised it.
    ''' </summary>
    Private Sub OnSegmentationMaxValueChanged(ByVal MySender As Object, ByVal e As EventArgs)
        UpdateData(False)
    End Sub

#End Region

#Region " Prepare -  Handlers "
    ''' <summary>
    ''' Works like a radio group: it clears all three toggles, sets the control's NodeSize from the
    ''' clicked toggle, then presses the toggle that matches the NodeSize read back from the
    ''' control.
    ''' </summary>
    Private Sub OnSegAnalysisNodeSize(ByVal MySender As Object, ByVal e As EventArgs)
        ' Without a sender there is nothing to compare against, and the toggles keep their current
        ' state.
        If MySender Is Nothing Then Exit Sub

        Dim Segmentation As SegmentationControl = SegmentationControl
        ' With no segmentation control, the method leaves before clearing the toggles, so the
        ' pressed state is not lost.
        If Segmentation Is Nothing Then Exit Sub

        RTBSegAnalysisNodeSizeSmall.Pressed = False
        RTBSegAnalysisNodeSizeMedium.Pressed = False
        RTBSegAnalysisNodeSizeLarge.Pressed = False

        ' Select Case True takes the first branch whose reference test holds. A sender that is
        ' none of the three toggles leaves NodeSize unchanged, but the toggles were already
        ' cleared.
        Select Case True
            Case MySender Is RTBSegAnalysisNodeSizeSmall
                Segmentation.NodeSize = SANodeSizeEnum.Small
            Case MySender Is RTBSegAnalysisNodeSizeMedium
                Segmentation.NodeSize = SANodeSizeEnum.Medium
            Case MySender Is RTBSegAnalysisNodeSizeLarge
                Segmentation.NodeSize = SANodeSizeEnum.Large
        End Select

        ' For example, clicking Medium sets NodeSize to Medium, and this read-back then presses
        ' only the Medium toggle. If the property returns a value outside the three cases, all
        ' toggles stay unpressed.
        Select Case SegmentationControl.NodeSize
            Case SANodeSizeEnum.Small
                RTBSegAnalysisNodeSizeSmall.Pressed = True
            Case SANodeSizeEnum.Medium
                RTBSegAnalysisNodeSizeMedium.Pressed = True
            Case SANodeSizeEnum.Large
                RTBSegAnalysisNodeSizeLarge.Pressed = True
        End Select
    End Sub

    Private Sub RTBSegmentConnectTo(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub

#End Region

End Class
