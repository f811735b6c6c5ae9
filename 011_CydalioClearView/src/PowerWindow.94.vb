' Builds, on demand, the segmentation analysis controls inside the form's ribbon groups and wires
' their events. PrepareSegAnalysisRibbonMenus creates three node-size toggles and two numeric
' limit boxes in the settings group, and three icon buttons in the connect-to group. The controls
' are kept in form fields, which are the same objects whose events reach the handlers. Events are
' attached only after the initial values are set.
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub PrepareSegAnalysisRibbonMenus()
        ' The settings group's item count acts as a built-once flag. On a second call the group is
        ' non-empty, so nothing is re-created and no handler is attached twice. The connect-to
        ' group is not checked, so it is filled only on the same first pass.
        If RGSegmentationAnalysisSettings.Items.Count > 0 Then
            Return
        End If

        RTBSegAnalysisNodeSizeSmall = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBSegAnalysisNodeSizeMedium = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBSegAnalysisNodeSizeLarge = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBSegAnalysisMaxNodes = New C1.Win.C1Ribbon.RibbonNumericBox()
        RBSegAnalysisMaxMembers = New C1.Win.C1Ribbon.RibbonNumericBox()
        RBSegAnalysisInDashboardDefault = New C1.Win.C1Ribbon.RibbonButton()
        RBSegAnalysisInDashboardMembers = New C1.Win.C1Ribbon.RibbonButton()
        RBSegAnalysisInDashboardContribution = New C1.Win.C1Ribbon.RibbonButton()

        'RGSegmentationAnalysisSettings
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeSmall)
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeMedium)
        RGSegmentationAnalysisSettings.Items.Add(RTBSegAnalysisNodeSizeLarge)
        ' A new separator instance goes between the size toggles and the numeric boxes; the
        ' RibbonSeparator21 field is not the one added here.
        RGSegmentationAnalysisSettings.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RGSegmentationAnalysisSettings.Items.Add(RBSegAnalysisMaxNodes)
        RGSegmentationAnalysisSettings.Items.Add(RBSegAnalysisMaxMembers)
        RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        RGSegmentationAnalysisSettings.Text = ""

        'RTBSegAnalysisNodeSizeSmall
        RTBSegAnalysisNodeSizeSmall.Name = "RTBSegAnalysisNodeSizeSmall"
        RTBSegAnalysisNodeSizeSmall.Text = ""

        'RTBSegAnalysisNodeSizeMedium
        RTBSegAnalysisNodeSizeMedium.Name = "RTBSegAnalysisNodeSizeMedium"
        RTBSegAnalysisNodeSizeMedium.Text = ""

        'RTBSegAnalysisNodeSizeLarge
        RTBSegAnalysisNodeSizeLarge.Name = "RTBSegAnalysisNodeSizeLarge"
        RTBSegAnalysisNodeSizeLarge.Text = ""

        'RibbonSeparator21
        RibbonSeparator21.Name = "RibbonSeparator21"

        'RBSegAnalysisMaxNodes
        RBSegAnalysisMaxNodes.Label = "Max Nodes    "
        ' The four-integer Decimal constructor takes the low, middle and high 32-bit parts plus a
        ' flags word. {6,0,0,0} has scale 0 and a positive sign, so the value is exactly 6.
        RBSegAnalysisMaxNodes.Value = New Decimal(New Integer() {6, 0, 0, 0})
        ' The Name string differs from the field name, so any lookup by Name must use this string.
        RBSegAnalysisMaxNodes.Name = "RBSegmentationMaxNodes"

        'RBSegAnalysisMaxMembers
        RBSegAnalysisMaxMembers.Label = ""
        ' Maximum is assigned before Value, so the 10000 upper bound is already in place when 100
        ' is set.
        RBSegAnalysisMaxMembers.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        RBSegAnalysisMaxMembers.Value = New Decimal(New Integer() {100, 0, 0, 0})
        RBSegAnalysisMaxMembers.Name = "RBSegmentationmaxMembers"

        'RGSegmentationAnalysisConnectTo
        RGSegmentationAnalysisConnectTo.Name = "RGSegmentationAnalysisConnectTo"
        RGSegmentationAnalysisConnectTo.Text = "Connect to"
        RGSegmentationAnalysisConnectTo.Items.Add(RBSegAnalysisInDashboardDefault)
        RGSegmentationAnalysisConnectTo.Items.Add(RBSegAnalysisInDashboardMembers)
        RGSegmentationAnalysisConnectTo.Items.Add(RBSegAnalysisInDashboardContribution)

        'RBSegAnalysisInDashboardDefault
        RBSegAnalysisInDashboardDefault.Name = "RBSEGConnectToDashboardDefault"
        RBSegAnalysisInDashboardDefault.Text = ""
        ' Images are taken by position, so ImageListSmall must hold indices 8 through 10 or this
        ' lookup fails.
        RBSegAnalysisInDashboardDefault.SmallImage = ImageListSmall.Images(8)

        'RBSegAnalysisInDashboardMembers
        RBSegAnalysisInDashboardMembers.Name = "RBSEGConnectToDashboardMembers"
        RBSegAnalysisInDashboardMembers.Text = ""
        RBSegAnalysisInDashboardMembers.SmallImage = ImageListSmall.Images(9)

        'RBSegAnalysisInDashboardContribution
        RBSegAnalysisInDashboardContribution.Name = "RBSEGConnectToDashboardContribution"
        RBSegAnalysisInDashboardContribution.Text = ""
        RBSegAnalysisInDashboardContribution.SmallImage = ImageListSmall.Images(10)

        ' Each set of similar controls shares one handler, which receives the clicked control as
        ' its sender.
        AddHandler RBSegAnalysisInDashboardDefault.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardMembers.Click, AddressOf RTBSegmentConnectTo
        AddHandler RBSegAnalysisInDashboardContribution.Click, AddressOf RTBSegmentConnectTo
        AddHandler RTBSegAnalysisNodeSizeSmall.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeMedium.Click, AddressOf OnSegAnalysisNodeSize
        AddHandler RTBSegAnalysisNodeSizeLarge.Click, AddressOf OnSegAnalysisNodeSize
        ' These handlers are attached after Value was assigned, so the initial 6 and 100 do not
        ' raise OnSegmentationMaxValueChanged.
        AddHandler RBSegAnalysisMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler RBSegAnalysisMaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged
    End Sub
End Class
