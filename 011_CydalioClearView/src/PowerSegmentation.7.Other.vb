' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.7.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports C1.C1Excel
Imports Cydalio.Win.Controls

Partial Public Class PowerSegmentation

    ''' <summary>
    ''' Builds the segmentation settings ribbon group only once: if the group already holds any
    ''' item, the method returns at once, so repeated calls add neither duplicate items nor a second
    ''' pair of handlers. Otherwise it creates a node-size menu with three toggle buttons and two
    ''' numeric boxes, places them in the group and wires both boxes to one handler.
    ''' </summary>
    Friend Sub PrepareSegmentationAnalysisMenus()
        Dim DataAvailable As Boolean

        DataAvailable = (Me.RGSegmentationAnalysisSettings.Items.Count > 0)
        If DataAvailable Then Exit Sub

        ' Each of these fields is assigned a new control here, replacing any control it held
        ' before.
        Me.RMSegmentationAnalysisNodeSize = New C1.Win.C1Ribbon.RibbonMenu()
        Me.RTGABCAnalysisNodeSize = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBABCAnalysisNodeSizeSmall = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBABCAnalysisNodeSizeMedium = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBABCAnalysisNodeSizeLarge = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.NMBSegmentationMaxNodes = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.NMBSegmentationMaxMembers = New C1.Win.C1Ribbon.RibbonNumericBox()
        ' 
        ' RMSegmentationAnalysisNodeSize
        ' 
        Me.RMSegmentationAnalysisNodeSize.Items.Add(Me.RTGABCAnalysisNodeSize)
        Me.RMSegmentationAnalysisNodeSize.Name = "RMSegmentationAnalysisNodeSize"
        Me.RMSegmentationAnalysisNodeSize.Text = "Node Size"
        ' 
        ' RTGABCAnalysisNodeSize
        ' 
        Me.RTGABCAnalysisNodeSize.Items.Add(Me.RTBABCAnalysisNodeSizeSmall)
        Me.RTGABCAnalysisNodeSize.Items.Add(Me.RTBABCAnalysisNodeSizeMedium)
        Me.RTGABCAnalysisNodeSize.Items.Add(Me.RTBABCAnalysisNodeSizeLarge)
        Me.RTGABCAnalysisNodeSize.Name = "RTGABCAnalysisNodeSize"
        ' 
        ' RTBABCAnalysisNodeSizeSmall
        ' 
        Me.RTBABCAnalysisNodeSizeSmall.Name = "RTBABCAnalysisNodeSizeSmall"
        Me.RTBABCAnalysisNodeSizeSmall.Text = "Small"
        ' 
        ' RTBABCAnalysisNodeSizeMedium
        ' 
        Me.RTBABCAnalysisNodeSizeMedium.Name = "RTBABCAnalysisNodeSizeMedium"
        Me.RTBABCAnalysisNodeSizeMedium.Text = "Medium"
        ' 
        ' RTBABCAnalysisNodeSizeLarge
        ' 
        Me.RTBABCAnalysisNodeSizeLarge.Name = "RTBABCAnalysisNodeSizeLarge"
        Me.RTBABCAnalysisNodeSizeLarge.Text = "Large"
        ' 
        ' NMBSegmentationMaxNodes
        ' 
        Me.NMBSegmentationMaxNodes.Label = "Max Nodes    "
        ' The array holds a Decimal's low, middle and high 32 bits plus flags, so {6, 0, 0, 0} is
        ' 6 with no scale; the box starts at its lowest allowed value, and no maximum is set here.
        Me.NMBSegmentationMaxNodes.Minimum = New [Decimal](New Integer() {6, 0, 0, 0})
        Me.NMBSegmentationMaxNodes.Value = 6
        ' This Name differs from the field name, so any lookup by name must use this string.
        Me.NMBSegmentationMaxNodes.Name = "RBSegmentationMaxNodes"
        ' 
        ' NMBSegmentationMaxMembers
        ' 
        Me.NMBSegmentationMaxMembers.Label = "Max Members"
        ' {10000, 0, 0, 0} is 10000 and {100, 0, 0, 0} is 100, so Max Members ranges from 100 to
        ' 10000 and starts at 500.
        Me.NMBSegmentationMaxMembers.Maximum = New [Decimal](New Integer() {10000, 0, 0, 0})
        Me.NMBSegmentationMaxMembers.Minimum = New [Decimal](New Integer() {100, 0, 0, 0})
        Me.NMBSegmentationMaxMembers.Value = 500
        Me.NMBSegmentationMaxMembers.Name = "RBSegmentationmaxMembers"
        ' 
        ' RGSegmentationAnalysisSettings
        ' 
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.RMSegmentationAnalysisNodeSize)
        ' The order of these adds sets the display order: node-size menu, separator, Max Nodes,
        ' Max Members.
        Me.RGSegmentationAnalysisSettings.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.NMBSegmentationMaxNodes)
        Me.RGSegmentationAnalysisSettings.Items.Add(Me.NMBSegmentationMaxMembers)
        Me.RGSegmentationAnalysisSettings.Name = "RGSegmentationAnalysisSettings"
        Me.RGSegmentationAnalysisSettings.Text = "General"
        ' 
        AddHandler Me.NMBSegmentationMaxNodes.ValueChanged, AddressOf OnSegmentationMaxValueChanged
        AddHandler Me.NMBSegmentationMaxMembers.ValueChanged, AddressOf OnSegmentationMaxValueChanged
    End Sub

End Class
