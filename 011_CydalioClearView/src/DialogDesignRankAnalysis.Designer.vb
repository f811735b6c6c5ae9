Partial Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.CommandDockRight = New C1.Win.C1Command.C1CommandDock
        Me.TabLeft = New C1.Win.C1Command.C1DockingTab
        Me.SPCubeDimensions = New C1.Win.C1Command.C1DockingTabPage
        Me.TabCubeObjects = New Cydalio.Win.Controls.CPTabControl
        Me.PageDimensions = New Cydalio.Win.Controls.CPTabPage
        Me.PageMeasures = New Cydalio.Win.Controls.CPTabPage
        Me.PageSets = New Cydalio.Win.Controls.CPTabPage
        Me.MainPanel = New Cydalio.Win.Controls.SmartPanelGrouper
        Me.SPVData = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPRowData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderMembersData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPMeasureData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderMeasureData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPFilterData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderFilterData = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPVTimeMembers = New Cydalio.Win.Controls.SmartPanelViewer
        Me.SPStartMemberData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderStartTime = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPEndMemberData = New Cydalio.Win.Controls.SmartPanel
        Me.HeaderEndTime = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandDockRight.SuspendLayout()
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLeft.SuspendLayout()
        Me.SPCubeDimensions.SuspendLayout()
        CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainPanel.SuspendLayout()
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVData.SuspendLayout()
        CType(Me.SPVTimeMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPVTimeMembers.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 546)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(792, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Text = "Cancel"
        '
        'CommandDockRight
        '
        Me.CommandDockRight.Controls.Add(Me.TabLeft)
        Me.CommandDockRight.Dock = System.Windows.Forms.DockStyle.Left
        Me.CommandDockRight.Id = 4
        Me.CommandDockRight.Location = New System.Drawing.Point(0, 0)
        Me.CommandDockRight.Name = "CommandDockRight"
        Me.CommandDockRight.Size = New System.Drawing.Size(200, 546)
        '
        'TabLeft
        '
        Me.TabLeft.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabLeft.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabLeft.CanAutoHide = True
        Me.TabLeft.CanCloseTabs = True
        Me.TabLeft.CanMoveTabs = True
        Me.TabLeft.Controls.Add(Me.SPCubeDimensions)
        Me.TabLeft.Location = New System.Drawing.Point(0, 0)
        Me.TabLeft.Name = "TabLeft"
        Me.TabLeft.ShowSingleTab = False
        Me.TabLeft.Size = New System.Drawing.Size(200, 546)
        Me.TabLeft.TabIndex = 3
        Me.TabLeft.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.TabLeft.TabsSpacing = 5
        Me.TabLeft.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabLeft.VisualStyle = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'SPCubeDimensions
        '
        Me.SPCubeDimensions.Controls.Add(Me.TabCubeObjects)
        Me.SPCubeDimensions.Location = New System.Drawing.Point(0, 0)
        Me.SPCubeDimensions.Name = "SPCubeDimensions"
        Me.SPCubeDimensions.Size = New System.Drawing.Size(197, 545)
        Me.SPCubeDimensions.TabIndex = 0
        Me.SPCubeDimensions.Text = "Cube Objects"
        '
        'TabCubeObjects
        '
        Me.TabCubeObjects.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.TabCubeObjects.BoldSelected = True
        Me.TabCubeObjects.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.TabCubeObjects.ControlBottomOffset = 0
        Me.TabCubeObjects.ControlLeftOffset = 0
        Me.TabCubeObjects.ControlRightOffset = 0
        Me.TabCubeObjects.ControlTopOffset = 0
        Me.TabCubeObjects.Controls.Add(Me.PageDimensions)
        Me.TabCubeObjects.Controls.Add(Me.PageMeasures)
        Me.TabCubeObjects.Controls.Add(Me.PageSets)
        Me.TabCubeObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCubeObjects.DrawBorder = False
        Me.TabCubeObjects.FocusColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.TabCubeObjects.DrawFocus = True
        Me.TabCubeObjects.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCubeObjects.HighlightBorderColor = System.Drawing.Color.FromArgb(49, 106, 197)
        Me.TabCubeObjects.HighlightColor = System.Drawing.Color.White
        Me.TabCubeObjects.HotTrackColor = System.Drawing.Color.FromArgb(59, 135, 255)
        Me.TabCubeObjects.HotTrack = False
        Me.TabCubeObjects.ImageList = Nothing
        Me.TabCubeObjects.Location = New System.Drawing.Point(0, 0)
        Me.TabCubeObjects.MenuColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.TabCubeObjects.Name = "TabCubeObjects"
        Me.TabCubeObjects.RoundedCorners = False
        Me.TabCubeObjects.ScrollButtons = True
        Me.TabCubeObjects.ScrollOffset = 0
        Me.TabCubeObjects.SelectedTabPage = Me.PageDimensions
        Me.TabCubeObjects.ShowToolTips = True
        Me.TabCubeObjects.Size = New System.Drawing.Size(197, 545)
        Me.TabCubeObjects.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Tabs
        Me.TabCubeObjects.TabAreaColor = System.Drawing.Color.FromArgb(236, 239, 242)
        Me.TabCubeObjects.TabBackColor = System.Drawing.Color.White
        Me.TabCubeObjects.TabForeColor = System.Drawing.Color.Black
        Me.TabCubeObjects.TabIndex = 0
        Me.TabCubeObjects.TabLook = Cydalio.Win.Controls.TabLookEnum.tbaOutlookBar
        Me.TabCubeObjects.TextAlignment = System.Drawing.StringAlignment.Near
        Me.TabCubeObjects.TextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.TabCubeObjects.HotTextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        '
        'PageDimensions
        '
        Me.PageDimensions.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageDimensions.BorderColor = System.Drawing.Color.Transparent
        Me.PageDimensions.ButtonColor = System.Drawing.Color.Transparent
        Me.PageDimensions.ButtonIcon = Nothing
        Me.PageDimensions.HeaderRectangle = New System.Drawing.Rectangle(1, 1, 195, 23)
        Me.PageDimensions.Icon = Nothing
        Me.PageDimensions.IconSelected = Nothing
        Me.PageDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PageDimensions.Name = "PageDimensions"
        Me.PageDimensions.Selected = True
        Me.PageDimensions.Size = New System.Drawing.Size(195, 474)
        Me.PageDimensions.SmallImage = Nothing
        Me.PageDimensions.TabIndex = 2
        Me.PageDimensions.Text = "Dimensions"
        Me.PageDimensions.ToolTip = ""
        '
        'PageMeasures
        '
        Me.PageMeasures.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageMeasures.BorderColor = System.Drawing.Color.Transparent
        Me.PageMeasures.ButtonColor = System.Drawing.Color.Transparent
        Me.PageMeasures.ButtonIcon = Nothing
        Me.PageMeasures.HeaderRectangle = New System.Drawing.Rectangle(1, 498, 195, 23)
        Me.PageMeasures.Icon = Nothing
        Me.PageMeasures.IconSelected = Nothing
        Me.PageMeasures.Location = New System.Drawing.Point(0, 0)
        Me.PageMeasures.Name = "PageMeasures"
        Me.PageMeasures.Selected = False
        Me.PageMeasures.Size = New System.Drawing.Size(195, 474)
        Me.PageMeasures.SmallImage = Nothing
        Me.PageMeasures.TabIndex = 0
        Me.PageMeasures.Text = "Measures"
        Me.PageMeasures.ToolTip = ""
        '
        'PageSets
        '
        Me.PageSets.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.PageSets.BorderColor = System.Drawing.Color.Transparent
        Me.PageSets.ButtonColor = System.Drawing.Color.Transparent
        Me.PageSets.ButtonIcon = Nothing
        Me.PageSets.HeaderRectangle = New System.Drawing.Rectangle(1, 521, 195, 23)
        Me.PageSets.Icon = Nothing
        Me.PageSets.IconSelected = Nothing
        Me.PageSets.Location = New System.Drawing.Point(0, 0)
        Me.PageSets.Name = "PageSets"
        Me.PageSets.Selected = False
        Me.PageSets.Size = New System.Drawing.Size(195, 474)
        Me.PageSets.SmallImage = Nothing
        Me.PageSets.TabIndex = 1
        Me.PageSets.Text = "Sets"
        Me.PageSets.ToolTip = ""
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.MainPanel.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.MainPanel.ControlBottomOffset = 0
        Me.MainPanel.ControlLeftOffset = 0
        Me.MainPanel.ControlRightOffset = 0
        Me.MainPanel.ControlTopOffset = 0
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.DrawBorder = False
        Me.MainPanel.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.MainPanel.Location = New System.Drawing.Point(200, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.PanelDirection = Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Vertical
        Me.MainPanel.ShowSplitter = False
        Me.MainPanel.Size = New System.Drawing.Size(592, 546)
        Me.MainPanel.SmartPanelGroups.Add(Me.SPVData)
        Me.MainPanel.SmartPanelGroups.Add(Me.SPVTimeMembers)
        Me.MainPanel.SplitterbarSize = 4
        Me.MainPanel.TabIndex = 2
        '
        'SPVData
        '
        Me.SPVData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPVData.ControlBottomOffset = 0
        Me.SPVData.ControlLeftOffset = 0
        Me.SPVData.ControlRightOffset = 0
        Me.SPVData.ControlTopOffset = 0
        Me.SPVData.DrawBorder = False
        Me.SPVData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVData.Id = "_0DC82DD-FC14-4505-8D8B-975A8FD9E38"
        Me.SPVData.Index = 0
        Me.SPVData.Location = New System.Drawing.Point(0, 0)
        Me.SPVData.Name = "SPVData"
        Me.SPVData.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVData.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPVData.ShowSplitter = False
        Me.SPVData.Size = New System.Drawing.Size(592, 271)
        Me.SPVData.SmartPanelGrouper = Me.MainPanel
        Me.SPVData.SmartPanels.Add(Me.SPRowData)
        Me.SPVData.SmartPanels.Add(Me.SPMeasureData)
        Me.SPVData.SmartPanels.Add(Me.SPFilterData)
        Me.SPVData.SplitterbarSize = 4
        Me.SPVData.TabIndex = 0
        '
        'SPRowData
        '
        Me.SPRowData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPRowData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPRowData.ControlBottomOffset = 0
        Me.SPRowData.ControlLeftOffset = 0
        Me.SPRowData.ControlRightOffset = 0
        Me.SPRowData.ControlTopOffset = 0
        Me.SPRowData.CPHeaders.Add(Me.HeaderMembersData)
        Me.SPRowData.DrawBorder = False
        Me.SPRowData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPRowData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPRowData.ShowHeaders = True
        Me.SPRowData.Index = 0
        Me.SPRowData.Location = New System.Drawing.Point(0, 0)
        Me.SPRowData.Name = "SPRowData"
        Me.SPRowData.NoDataText = ""
        Me.SPRowData.PanelId = "_75220FA-3628-4537-B79F-929A5FAFF79"
        Me.SPRowData.PanelPercent = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPRowData.Resizable = True
        Me.SPRowData.ShowSplitter = False
        Me.SPRowData.Size = New System.Drawing.Size(195, 271)
        Me.SPRowData.SmartPanelViewer = Me.SPVData
        Me.SPRowData.TabIndex = 0
        '
        'HeaderMembersData
        '
        Me.HeaderMembersData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderMembersData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderMembersData.DrawBounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderMembersData.Description = ""
        Me.HeaderMembersData.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderMembersData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderMembersData.Image = Nothing
        Me.HeaderMembersData.Image = Nothing
        Me.HeaderMembersData.IsCollapsible = True
        Me.HeaderMembersData.Level = 0
        Me.HeaderMembersData.ShowCloseButton = False
        Me.HeaderMembersData.ShowMenuButton = False
        Me.HeaderMembersData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Caption
        Me.HeaderMembersData.SuperToolTip = Nothing
        Me.HeaderMembersData.Text = "Members data"
        Me.HeaderMembersData.ToolTip = ""
        '
        'SPMeasureData
        '
        Me.SPMeasureData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPMeasureData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPMeasureData.ControlBottomOffset = 0
        Me.SPMeasureData.ControlLeftOffset = 0
        Me.SPMeasureData.ControlRightOffset = 0
        Me.SPMeasureData.ControlTopOffset = 0
        Me.SPMeasureData.CPHeaders.Add(Me.HeaderMeasureData)
        Me.SPMeasureData.DrawBorder = False
        Me.SPMeasureData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPMeasureData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPMeasureData.ShowHeaders = True
        Me.SPMeasureData.Index = 0
        Me.SPMeasureData.Location = New System.Drawing.Point(199, 0)
        Me.SPMeasureData.Name = "SPMeasureData"
        Me.SPMeasureData.NoDataText = ""
        Me.SPMeasureData.PanelId = "_E18F9F7-094F-4A24-8505-66DFBCD9675"
        Me.SPMeasureData.PanelPercent = New Decimal(New Integer() {3339, 0, 0, 131072})
        Me.SPMeasureData.Resizable = True
        Me.SPMeasureData.ShowSplitter = False
        Me.SPMeasureData.Size = New System.Drawing.Size(195, 271)
        Me.SPMeasureData.SmartPanelViewer = Me.SPVData
        Me.SPMeasureData.TabIndex = 2
        '
        'HeaderMeasureData
        '
        Me.HeaderMeasureData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderMeasureData.DrawBounds = New System.Drawing.Rectangle(0, 0, 195, 21)
        Me.HeaderMeasureData.Description = ""
        Me.HeaderMeasureData.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderMeasureData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.Image = Nothing
        Me.HeaderMeasureData.IsCollapsible = True
        Me.HeaderMeasureData.Level = 0
        Me.HeaderMeasureData.ShowCloseButton = False
        Me.HeaderMeasureData.ShowMenuButton = False
        Me.HeaderMeasureData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Caption
        Me.HeaderMeasureData.SuperToolTip = Nothing
        Me.HeaderMeasureData.Text = "Measure data"
        Me.HeaderMeasureData.ToolTip = ""
        '
        'SPFilterData
        '
        Me.SPFilterData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPFilterData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPFilterData.ControlBottomOffset = 0
        Me.SPFilterData.ControlLeftOffset = 0
        Me.SPFilterData.ControlRightOffset = 0
        Me.SPFilterData.ControlTopOffset = 0
        Me.SPFilterData.CPHeaders.Add(Me.HeaderFilterData)
        Me.SPFilterData.DrawBorder = False
        Me.SPFilterData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPFilterData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPFilterData.ShowHeaders = True
        Me.SPFilterData.Index = 0
        Me.SPFilterData.Location = New System.Drawing.Point(398, 0)
        Me.SPFilterData.Name = "SPFilterData"
        Me.SPFilterData.NoDataText = ""
        Me.SPFilterData.PanelId = "_47FC2BA-A0F0-4116-BE7E-4A32634B30A"
        Me.SPFilterData.PanelPercent = New Decimal(New Integer() {3322, 0, 0, 131072})
        Me.SPFilterData.Resizable = True
        Me.SPFilterData.ShowSplitter = False
        Me.SPFilterData.Size = New System.Drawing.Size(194, 271)
        Me.SPFilterData.SmartPanelViewer = Me.SPVData
        Me.SPFilterData.TabIndex = 4
        '
        'HeaderFilterData
        '
        Me.HeaderFilterData.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderFilterData.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderFilterData.DrawBounds = New System.Drawing.Rectangle(0, 0, 194, 21)
        Me.HeaderFilterData.Description = ""
        Me.HeaderFilterData.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderFilterData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.Image = Nothing
        Me.HeaderFilterData.IsCollapsible = True
        Me.HeaderFilterData.Level = 0
        Me.HeaderFilterData.ShowCloseButton = False
        Me.HeaderFilterData.ShowMenuButton = False
        Me.HeaderFilterData.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Caption
        Me.HeaderFilterData.SuperToolTip = Nothing
        Me.HeaderFilterData.Text = "Filter data"
        Me.HeaderFilterData.ToolTip = ""
        '
        'SPVTimeMembers
        '
        Me.SPVTimeMembers.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPVTimeMembers.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPVTimeMembers.ControlBottomOffset = 0
        Me.SPVTimeMembers.ControlLeftOffset = 0
        Me.SPVTimeMembers.ControlRightOffset = 0
        Me.SPVTimeMembers.ControlTopOffset = 0
        Me.SPVTimeMembers.DrawBorder = False
        Me.SPVTimeMembers.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPVTimeMembers.Id = "_F9B8FC1-B58E-44EC-A10A-D275E63E2A6"
        Me.SPVTimeMembers.Index = 0
        Me.SPVTimeMembers.Location = New System.Drawing.Point(0, 275)
        Me.SPVTimeMembers.Name = "SPVTimeMembers"
        Me.SPVTimeMembers.PanelDirection = Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum.Horizontal
        Me.SPVTimeMembers.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPVTimeMembers.ShowSplitter = False
        Me.SPVTimeMembers.Size = New System.Drawing.Size(592, 271)
        Me.SPVTimeMembers.SmartPanelGrouper = Me.MainPanel
        Me.SPVTimeMembers.SmartPanels.Add(Me.SPStartMemberData)
        Me.SPVTimeMembers.SmartPanels.Add(Me.SPEndMemberData)
        Me.SPVTimeMembers.SplitterbarSize = 4
        Me.SPVTimeMembers.TabIndex = 2
        Me.SPVTimeMembers.Text = "SmartPanelViewer2"
        '
        'SPStartMemberData
        '
        Me.SPStartMemberData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPStartMemberData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPStartMemberData.ControlBottomOffset = 0
        Me.SPStartMemberData.ControlLeftOffset = 0
        Me.SPStartMemberData.ControlRightOffset = 0
        Me.SPStartMemberData.ControlTopOffset = 0
        Me.SPStartMemberData.CPHeaders.Add(Me.HeaderStartTime)
        Me.SPStartMemberData.DrawBorder = False
        Me.SPStartMemberData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPStartMemberData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPStartMemberData.ShowHeaders = True
        Me.SPStartMemberData.Index = 0
        Me.SPStartMemberData.Location = New System.Drawing.Point(0, 0)
        Me.SPStartMemberData.Name = "SPStartMemberData"
        Me.SPStartMemberData.NoDataText = ""
        Me.SPStartMemberData.PanelId = "_B4BCC03-AD90-458D-8251-7B02985C30E"
        Me.SPStartMemberData.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPStartMemberData.Resizable = True
        Me.SPStartMemberData.ShowSplitter = False
        Me.SPStartMemberData.Size = New System.Drawing.Size(294, 271)
        Me.SPStartMemberData.SmartPanelViewer = Me.SPVTimeMembers
        Me.SPStartMemberData.TabIndex = 0
        '
        'HeaderStartTime
        '
        Me.HeaderStartTime.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderStartTime.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderStartTime.DrawBounds = New System.Drawing.Rectangle(0, 0, 294, 21)
        Me.HeaderStartTime.Description = ""
        Me.HeaderStartTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderStartTime.Image = Nothing
        Me.HeaderStartTime.Image = Nothing
        Me.HeaderStartTime.IsCollapsible = True
        Me.HeaderStartTime.Level = 0
        Me.HeaderStartTime.ShowCloseButton = False
        Me.HeaderStartTime.ShowMenuButton = False
        Me.HeaderStartTime.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Caption
        Me.HeaderStartTime.SuperToolTip = Nothing
        Me.HeaderStartTime.Text = "Start Time"
        Me.HeaderStartTime.ToolTip = ""
        '
        'SPEndMemberData
        '
        Me.SPEndMemberData.BackColor = System.Drawing.Color.FromArgb(218, 223, 228)
        Me.SPEndMemberData.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPEndMemberData.ControlBottomOffset = 0
        Me.SPEndMemberData.ControlLeftOffset = 0
        Me.SPEndMemberData.ControlRightOffset = 0
        Me.SPEndMemberData.ControlTopOffset = 0
        Me.SPEndMemberData.CPHeaders.Add(Me.HeaderEndTime)
        Me.SPEndMemberData.DrawBorder = False
        Me.SPEndMemberData.FocusBorderColor = System.Drawing.Color.FromArgb(127, 127, 127)
        Me.SPEndMemberData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPEndMemberData.ShowHeaders = True
        Me.SPEndMemberData.Index = 0
        Me.SPEndMemberData.Location = New System.Drawing.Point(298, 0)
        Me.SPEndMemberData.Name = "SPEndMemberData"
        Me.SPEndMemberData.NoDataText = ""
        Me.SPEndMemberData.PanelId = "_AE612A8-B907-4618-9365-37B690EFDCE"
        Me.SPEndMemberData.PanelPercent = New Decimal(New Integer() {500, 0, 0, 65536})
        Me.SPEndMemberData.Resizable = True
        Me.SPEndMemberData.ShowSplitter = False
        Me.SPEndMemberData.Size = New System.Drawing.Size(294, 271)
        Me.SPEndMemberData.SmartPanelViewer = Me.SPVTimeMembers
        Me.SPEndMemberData.TabIndex = 2
        '
        'HeaderEndTime
        '
        Me.HeaderEndTime.BackColor1 = System.Drawing.Color.Transparent
        Me.HeaderEndTime.BackColor2 = System.Drawing.Color.Transparent
        Me.HeaderEndTime.DrawBounds = New System.Drawing.Rectangle(0, 0, 294, 21)
        Me.HeaderEndTime.Description = ""
        Me.HeaderEndTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderEndTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderEndTime.Image = Nothing
        Me.HeaderEndTime.Image = Nothing
        Me.HeaderEndTime.IsCollapsible = True
        Me.HeaderEndTime.Level = 0
        Me.HeaderEndTime.ShowCloseButton = False
        Me.HeaderEndTime.ShowMenuButton = False
        Me.HeaderEndTime.SuperHeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Caption
        Me.HeaderEndTime.SuperToolTip = Nothing
        Me.HeaderEndTime.Text = "End Time"
        Me.HeaderEndTime.ToolTip = ""
        '
        'DialogDesignRankAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 569)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.CommandDockRight)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogDesignRankAnalysis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Design Rank and Trend Analysis"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommandDockRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandDockRight.ResumeLayout(False)
        CType(Me.TabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLeft.ResumeLayout(False)
        Me.SPCubeDimensions.ResumeLayout(False)
        CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainPanel.ResumeLayout(False)
        CType(Me.SPVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVData.ResumeLayout(False)
        CType(Me.SPVTimeMembers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPVTimeMembers.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPCubeDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents MainPanel As Cydalio.Win.Controls.SmartPanelGrouper
    Friend WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderMembersData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPMeasureData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderMeasureData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderFilterData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPVTimeMembers As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPStartMemberData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderStartTime As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPEndMemberData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderEndTime As Cydalio.Win.Controls.CPHeader

End Class
