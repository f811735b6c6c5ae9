' Left out (README): the segmentation ribbon's max nodes/members boxes and its connect-to-dashboard group of PrepareSegAnalysisRibbonMenus, resting on names of another design (their handlers OnSegmentationMaxValueChanged and RTBSegmentConnectTo read the current document as a SegmentationControl with a SegmentationGrid and SelectedNode: PowerPanelsSegmentation.Other.vb); moved line for line from PowerPanels.101.vb.
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the segmentation ribbon's two numeric boxes and three connect-to buttons, adds them
    ''' to their ribbon groups and wires their events. The boxes follow a separator in the settings
    ''' group, and the buttons fill the Connect to group. Both boxes share
    ''' OnSegmentationMaxValueChanged and all three buttons share RTBSegmentConnectTo, so those
    ''' handlers must tell their sender apart. Each call creates fresh controls and adds them again,
    ''' so it is meant to run once.
    ''' </summary>
    Private Sub PrepareSegAnalysisMaxAndConnectMenus()
        RBSegAnalysisMaxNodes = New RibbonNumericBox
        RBSegAnalysisMaxMembers = New RibbonNumericBox

        RBSegAnalysisInDashboardDefault = New RibbonButton
        RBSegAnalysisInDashboardMembers = New RibbonButton
        RBSegAnalysisInDashboardContribution = New RibbonButton
        Me.RGSegmentationAnalysisSettings.Items.Add(New RibbonSeparator)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RBSegAnalysisMaxNodes)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RBSegAnalysisMaxMembers)
        Me.RBSegAnalysisMaxNodes.Label = "Max Nodes    "
        ' Only the members box is given a Maximum of 10000; the nodes box keeps the control's own
        ' limits and starts at 6.
        Me.RBSegAnalysisMaxNodes.Value = 6
        RBSegAnalysisMaxNodes.Name = "RBSegmentationMaxNodes"

        Me.RBSegAnalysisMaxMembers.Label = ""
        Me.RBSegAnalysisMaxMembers.Maximum = 10000
        Me.RBSegAnalysisMaxMembers.Value = 100
        RBSegAnalysisMaxMembers.Name = "RBSegmentationmaxMembers"

        Me.RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        Me.RGSegmentationAnalysisConnectTo.Text = "Connect to"
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardDefault)
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardMembers)
        Me.RGSegmentationAnalysisConnectTo.Items.Add(Me.RBSegAnalysisInDashboardContribution)

        RBSegAnalysisInDashboardDefault.Name = "RBSEGConnectToDashboardDefault"
        Me.RBSegAnalysisInDashboardDefault.Text = ""
        ' The three buttons carry no text, so their images (indexes 8, 9 and 10 of ImageList16)
        ' are all that tells them apart on screen.
        Me.RBSegAnalysisInDashboardDefault.SmallImage = Me.ImageList16.Images(8)

        RBSegAnalysisInDashboardMembers.Name = "RBSEGConnectToDashboardMembers"
        Me.RBSegAnalysisInDashboardMembers.Text = ""
        Me.RBSegAnalysisInDashboardMembers.SmallImage = Me.ImageList16.Images(9)

        RBSegAnalysisInDashboardContribution.Name = "RBSEGConnectToDashboardContribution"
        Me.RBSegAnalysisInDashboardContribution.Text = ""
        Me.RBSegAnalysisInDashboardContribution.SmallImage = Me.ImageList16.Images(10)

        AddHandler RBSegAnalysisInDashboardDefault.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardMembers.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardContribution.Click, AddressOf RTBSegmentConnectTo

        AddHandler RBSegAnalysisMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler RBSegAnalysisMaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged
    End Sub

End Class
