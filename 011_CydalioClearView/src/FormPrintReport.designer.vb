' Left out (README): the print dialog: called only by pieces that are themselves left out.
Partial Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPrintReport))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RBOpen2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBSave2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RBReflow2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.rbtnPageSetup2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBPrint2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat
        Me.rtPreview1 = New C1.Win.C1Ribbon.RibbonTab
        Me.rgFile = New C1.Win.C1Ribbon.RibbonGroup
        Me.RBReflow = New C1.Win.C1Ribbon.RibbonButton
        Me.rgPrint = New C1.Win.C1Ribbon.RibbonGroup
        Me.RBPrint = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RBPagePortrait = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBPageLandscape = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBPageSetup = New C1.Win.C1Ribbon.RibbonButton
        Me.rgZoom = New C1.Win.C1Ribbon.RibbonGroup
        Me.RMZoom = New C1.Win.C1Ribbon.RibbonMenu
        Me.RBZoomFitToWindow = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.ribbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.rbtnZoom10 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom25 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom50 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom75 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom100 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom150 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom200 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom500 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoom1000 = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBZoomOnePage = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBZoomTwoPages = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RMZoomMorePages = New C1.Win.C1Ribbon.RibbonMenu
        Me.rbtnZoomFourPages = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoomEightPages = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnZoomTwelvePages = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rgNavigation = New C1.Win.C1Ribbon.RibbonGroup
        Me.ribbonToolBar11 = New C1.Win.C1Ribbon.RibbonToolBar
        Me.RBFirstPage = New C1.Win.C1Ribbon.RibbonButton
        Me.RBPreviousPage = New C1.Win.C1Ribbon.RibbonButton
        Me.rebPageNo = New C1.Win.C1Ribbon.RibbonTextBox
        Me.rlblPageCount = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBNextPage = New C1.Win.C1Ribbon.RibbonButton
        Me.RBLastPage = New C1.Win.C1Ribbon.RibbonButton
        Me.ribbonToolBar21 = New C1.Win.C1Ribbon.RibbonToolBar
        Me.rbtnHistoryBack = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.ribbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.rbtnHistoryNext = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.rgTools = New C1.Win.C1Ribbon.RibbonGroup
        Me.rbtnHandTool = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnTextSelectTool = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.ribbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.rbtnPages = New C1.Win.C1Ribbon.RibbonButton
        Me.rbtnOutline = New C1.Win.C1Ribbon.RibbonButton
        Me.rbtnSearch = New C1.Win.C1Ribbon.RibbonButton
        Me.C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar
        Me.rbtnViewSinglePage = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnViewContinuous = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnViewPagesFacing = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbtnViewPagesFacingContinuous = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.rlblZoom = New C1.Win.C1Ribbon.RibbonLabel
        Me.rtbZoom = New C1.Win.C1Ribbon.RibbonTrackBar
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock
        Me.dtMain = New C1.Win.C1Command.C1DockingTab
        Me.dtpPages = New C1.Win.C1Command.C1DockingTabPage
        Me.ptvMain = New C1.Win.C1Preview.C1PreviewThumbnailView
        Me.ppMain = New C1.Win.C1Preview.C1PreviewPane
        Me.dtpOutline = New C1.Win.C1Command.C1DockingTabPage
        Me.povMain = New C1.Win.C1Preview.C1PreviewOutlineView
        Me.dtpSearch = New C1.Win.C1Command.C1DockingTabPage
        Me.ptspMain = New C1.Win.C1Preview.C1PreviewTextSearchPanel
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.dtMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtMain.SuspendLayout()
        Me.dtpPages.SuspendLayout()
        CType(Me.ppMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtpOutline.SuspendLayout()
        Me.dtpSearch.SuspendLayout()
        Me.SuspendLayout()
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Tabs.Add(Me.rtPreview1)
        Me.RibbonApplicationMenu1.ColoredButton = C1.Win.C1Ribbon.ColoredButton.Blue
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RBOpen2)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RBSave2)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RibbonSeparator6)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RBReflow2)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.rbtnPageSetup2)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.RBPrint2)
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Text = "File"
        Me.RibbonApplicationMenu1.Visible = True
        Me.RBOpen2.LargeImage = CType(resources.GetObject("RBOpen2.LargeImage"), System.Drawing.Image)
        Me.RBOpen2.Name = "RBOpen2"
        Me.RBOpen2.Text = "Open"
        Me.RBSave2.LargeImage = CType(resources.GetObject("RBSave2.LargeImage"), System.Drawing.Image)
        Me.RBSave2.Name = "RBSave2"
        Me.RBSave2.Text = "Save"
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        Me.RBReflow2.LargeImage = CType(resources.GetObject("RBReflow2.LargeImage"), System.Drawing.Image)
        Me.RBReflow2.Name = "RBReflow2"
        Me.RBReflow2.Text = "Reflow"
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        Me.rbtnPageSetup2.LargeImage = CType(resources.GetObject("rbtnPageSetup2.LargeImage"), System.Drawing.Image)
        Me.rbtnPageSetup2.Name = "rbtnPageSetup2"
        Me.rbtnPageSetup2.Text = "Page Setup"
        Me.RBPrint2.LargeImage = CType(resources.GetObject("RBPrint2.LargeImage"), System.Drawing.Image)
        Me.RBPrint2.Name = "RBPrint2"
        Me.RBPrint2.Text = "Print"
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.rtPreview1.Groups.Add(Me.rgFile)
        Me.rtPreview1.Groups.Add(Me.rgPrint)
        Me.rtPreview1.Groups.Add(Me.rgZoom)
        Me.rtPreview1.Groups.Add(Me.rgNavigation)
        Me.rtPreview1.Groups.Add(Me.rgTools)
        Me.rtPreview1.Name = "rtPreview1"
        Me.rtPreview1.Text = "Preview"
        Me.rgFile.Items.Add(Me.RBReflow)
        Me.rgFile.Name = "rgFile"
        Me.rgFile.Text = "File"
        Me.RBReflow.LargeImage = CType(resources.GetObject("RBReflow.LargeImage"), System.Drawing.Image)
        Me.RBReflow.Name = "RBReflow"
        Me.RBReflow.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RBReflow.Text = "Reflow"
        Me.RBReflow.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        Me.RBReflow.ToolTip = "Reflow (F5)"
        Me.rgPrint.Items.Add(Me.RBPrint)
        Me.rgPrint.Items.Add(Me.RibbonSeparator1)
        Me.rgPrint.Items.Add(Me.RBPagePortrait)
        Me.rgPrint.Items.Add(Me.RBPageLandscape)
        Me.rgPrint.Items.Add(Me.RBPageSetup)
        Me.rgPrint.Name = "rgPrint"
        Me.rgPrint.Text = "Print"
        Me.RBPrint.LargeImage = CType(resources.GetObject("RBPrint.LargeImage"), System.Drawing.Image)
        Me.RBPrint.Name = "RBPrint"
        Me.RBPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.RBPrint.Text = "Print"
        Me.RBPrint.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        Me.RBPrint.ToolTip = "Print (Ctrl+P)"
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        Me.RBPagePortrait.Name = "RBPagePortrait"
        Me.RBPagePortrait.SmallImage = CType(resources.GetObject("RBPagePortrait.SmallImage"), System.Drawing.Image)
        Me.RBPagePortrait.Text = "Portrait"
        Me.RBPagePortrait.ToolTip = "Portrait"
        Me.RBPageLandscape.Name = "RBPageLandscape"
        Me.RBPageLandscape.SmallImage = CType(resources.GetObject("RBPageLandscape.SmallImage"), System.Drawing.Image)
        Me.RBPageLandscape.Text = "Landscape"
        Me.RBPageLandscape.ToolTip = "Landscape"
        Me.RBPageSetup.Name = "RBPageSetup"
        Me.RBPageSetup.SmallImage = CType(resources.GetObject("RBPageSetup.SmallImage"), System.Drawing.Image)
        Me.RBPageSetup.Text = "Page Setup"
        Me.RBPageSetup.ToolTip = "Page Setup"
        Me.rgZoom.Items.Add(Me.RMZoom)
        Me.rgZoom.Items.Add(Me.RBZoomOnePage)
        Me.rgZoom.Items.Add(Me.RBZoomTwoPages)
        Me.rgZoom.Items.Add(Me.RMZoomMorePages)
        Me.rgZoom.Name = "rgZoom"
        Me.rgZoom.Text = "Zoom"
        Me.RMZoom.Items.Add(Me.RBZoomFitToWindow)
        Me.RMZoom.Items.Add(Me.ribbonSeparator10)
        Me.RMZoom.Items.Add(Me.rbtnZoom10)
        Me.RMZoom.Items.Add(Me.rbtnZoom25)
        Me.RMZoom.Items.Add(Me.rbtnZoom50)
        Me.RMZoom.Items.Add(Me.rbtnZoom75)
        Me.RMZoom.Items.Add(Me.rbtnZoom100)
        Me.RMZoom.Items.Add(Me.rbtnZoom150)
        Me.RMZoom.Items.Add(Me.rbtnZoom200)
        Me.RMZoom.Items.Add(Me.rbtnZoom500)
        Me.RMZoom.Items.Add(Me.rbtnZoom1000)
        Me.RMZoom.LargeImage = CType(resources.GetObject("RMZoom.LargeImage"), System.Drawing.Image)
        Me.RMZoom.Name = "RMZoom"
        Me.RMZoom.Text = "Zoom"
        Me.RMZoom.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        Me.RBZoomFitToWindow.Name = "RBZoomFitToWindow"
        Me.RBZoomFitToWindow.SmallImage = CType(resources.GetObject("RBZoomFitToWindow.SmallImage"), System.Drawing.Image)
        Me.RBZoomFitToWindow.Text = "Fit to Window"
        Me.RBZoomFitToWindow.ToolTip = "Fit to Window"
        Me.ribbonSeparator10.Name = "ribbonSeparator10"
        Me.rbtnZoom10.Name = "rbtnZoom10"
        Me.rbtnZoom10.Text = "10%"
        Me.rbtnZoom25.Name = "rbtnZoom25"
        Me.rbtnZoom25.Text = "25%"
        Me.rbtnZoom50.Name = "rbtnZoom50"
        Me.rbtnZoom50.Text = "50%"
        Me.rbtnZoom75.Name = "rbtnZoom75"
        Me.rbtnZoom75.Text = "75%"
        Me.rbtnZoom100.Name = "rbtnZoom100"
        Me.rbtnZoom100.SmallImage = CType(resources.GetObject("rbtnZoom100.SmallImage"), System.Drawing.Image)
        Me.rbtnZoom100.Text = "Zoom 100%"
        Me.rbtnZoom150.Name = "rbtnZoom150"
        Me.rbtnZoom150.Text = "150%"
        Me.rbtnZoom200.Name = "rbtnZoom200"
        Me.rbtnZoom200.Text = "200%"
        Me.rbtnZoom500.Name = "rbtnZoom500"
        Me.rbtnZoom500.Text = "500%"
        Me.rbtnZoom1000.Name = "rbtnZoom1000"
        Me.rbtnZoom1000.Text = "Maximum 1000%"
        Me.RBZoomOnePage.Name = "RBZoomOnePage"
        Me.RBZoomOnePage.SmallImage = CType(resources.GetObject("RBZoomOnePage.SmallImage"), System.Drawing.Image)
        Me.RBZoomOnePage.Text = "One page"
        Me.RBZoomOnePage.ToolTip = "One page"
        Me.RBZoomTwoPages.Name = "RBZoomTwoPages"
        Me.RBZoomTwoPages.SmallImage = CType(resources.GetObject("RBZoomTwoPages.SmallImage"), System.Drawing.Image)
        Me.RBZoomTwoPages.Text = "Two pages"
        Me.RBZoomTwoPages.ToolTip = "Two pages"
        Me.RMZoomMorePages.Items.Add(Me.rbtnZoomFourPages)
        Me.RMZoomMorePages.Items.Add(Me.rbtnZoomEightPages)
        Me.RMZoomMorePages.Items.Add(Me.rbtnZoomTwelvePages)
        Me.RMZoomMorePages.Name = "RMZoomMorePages"
        Me.RMZoomMorePages.SmallImage = CType(resources.GetObject("RMZoomMorePages.SmallImage"), System.Drawing.Image)
        Me.RMZoomMorePages.Text = "More Pages"
        Me.RMZoomMorePages.ToolTip = "More Pages"
        Me.rbtnZoomFourPages.Name = "rbtnZoomFourPages"
        Me.rbtnZoomFourPages.Text = "Four pages"
        Me.rbtnZoomEightPages.Name = "rbtnZoomEightPages"
        Me.rbtnZoomEightPages.Text = "Eight pages"
        Me.rbtnZoomTwelvePages.Name = "rbtnZoomTwelvePages"
        Me.rbtnZoomTwelvePages.Text = "Twelve Pages"
        Me.rgNavigation.Items.Add(Me.ribbonToolBar11)
        Me.rgNavigation.Items.Add(Me.ribbonToolBar21)
        Me.rgNavigation.Name = "rgNavigation"
        Me.rgNavigation.Text = "Navigation"
        Me.ribbonToolBar11.Items.Add(Me.RBFirstPage)
        Me.ribbonToolBar11.Items.Add(Me.RBPreviousPage)
        Me.ribbonToolBar11.Items.Add(Me.rebPageNo)
        Me.ribbonToolBar11.Items.Add(Me.rlblPageCount)
        Me.ribbonToolBar11.Items.Add(Me.RBNextPage)
        Me.ribbonToolBar11.Items.Add(Me.RBLastPage)
        Me.ribbonToolBar11.Name = "ribbonToolBar11"
        Me.RBFirstPage.Name = "RBFirstPage"
        Me.RBFirstPage.SmallImage = CType(resources.GetObject("RBFirstPage.SmallImage"), System.Drawing.Image)
        Me.RBFirstPage.ToolTip = "Go To First Page"
        Me.RBPreviousPage.Name = "RBPreviousPage"
        Me.RBPreviousPage.SmallImage = CType(resources.GetObject("RBPreviousPage.SmallImage"), System.Drawing.Image)
        Me.RBPreviousPage.ToolTip = "Go To Previous Page"
        Me.rebPageNo.Label = "Page"
        Me.rebPageNo.Name = "rebPageNo"
        Me.rebPageNo.TextAreaWidth = 40
        Me.rlblPageCount.Name = "rlblPageCount"
        Me.rlblPageCount.Text = "of 100000"
        Me.RBNextPage.Name = "RBNextPage"
        Me.RBNextPage.SmallImage = CType(resources.GetObject("RBNextPage.SmallImage"), System.Drawing.Image)
        Me.RBNextPage.ToolTip = "Go To Next Page"
        Me.RBLastPage.Name = "RBLastPage"
        Me.RBLastPage.SmallImage = CType(resources.GetObject("RBLastPage.SmallImage"), System.Drawing.Image)
        Me.RBLastPage.ToolTip = "Go To Last Page"
        Me.ribbonToolBar21.Items.Add(Me.rbtnHistoryBack)
        Me.ribbonToolBar21.Items.Add(Me.ribbonSeparator5)
        Me.ribbonToolBar21.Items.Add(Me.rbtnHistoryNext)
        Me.ribbonToolBar21.Name = "ribbonToolBar21"
        Me.rbtnHistoryBack.Name = "rbtnHistoryBack"
        Me.rbtnHistoryBack.SmallImage = CType(resources.GetObject("rbtnHistoryBack.SmallImage"), System.Drawing.Image)
        Me.rbtnHistoryBack.Text = "History Back"
        Me.rbtnHistoryBack.ToolTip = "History Back"
        Me.ribbonSeparator5.Name = "ribbonSeparator5"
        Me.rbtnHistoryNext.Name = "rbtnHistoryNext"
        Me.rbtnHistoryNext.SmallImage = CType(resources.GetObject("rbtnHistoryNext.SmallImage"), System.Drawing.Image)
        Me.rbtnHistoryNext.Text = "History Next"
        Me.rbtnHistoryNext.ToolTip = "History Next"
        Me.rgTools.Items.Add(Me.rbtnHandTool)
        Me.rgTools.Items.Add(Me.rbtnTextSelectTool)
        Me.rgTools.Items.Add(Me.ribbonSeparator11)
        Me.rgTools.Items.Add(Me.rbtnPages)
        Me.rgTools.Items.Add(Me.rbtnOutline)
        Me.rgTools.Items.Add(Me.rbtnSearch)
        Me.rgTools.Name = "rgTools"
        Me.rgTools.Text = "Tools"
        Me.rbtnHandTool.Name = "rbtnHandTool"
        Me.rbtnHandTool.SmallImage = CType(resources.GetObject("rbtnHandTool.SmallImage"), System.Drawing.Image)
        Me.rbtnHandTool.Text = "Hand Tool"
        Me.rbtnHandTool.ToolTip = "Hand Tool"
        Me.rbtnTextSelectTool.Name = "rbtnTextSelectTool"
        Me.rbtnTextSelectTool.SmallImage = CType(resources.GetObject("rbtnTextSelectTool.SmallImage"), System.Drawing.Image)
        Me.rbtnTextSelectTool.Text = "Text Select Tool"
        Me.rbtnTextSelectTool.ToolTip = "Text Select Tool"
        Me.ribbonSeparator11.Name = "ribbonSeparator11"
        Me.rbtnPages.Name = "rbtnPages"
        Me.rbtnPages.SmallImage = CType(resources.GetObject("rbtnPages.SmallImage"), System.Drawing.Image)
        Me.rbtnPages.Text = "Pages"
        Me.rbtnPages.ToolTip = "Show or Hide Pages View"
        Me.rbtnOutline.Name = "rbtnOutline"
        Me.rbtnOutline.SmallImage = CType(resources.GetObject("rbtnOutline.SmallImage"), System.Drawing.Image)
        Me.rbtnOutline.Text = "Outline"
        Me.rbtnOutline.ToolTip = "Show or Hide Outline View"
        Me.rbtnSearch.Name = "rbtnSearch"
        Me.rbtnSearch.SmallImage = CType(resources.GetObject("rbtnSearch.SmallImage"), System.Drawing.Image)
        Me.rbtnSearch.Text = "Find"
        Me.rbtnSearch.ToolTip = "Show or Hide Search Panel"
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.rbtnViewSinglePage)
        Me.C1StatusBar1.RightPaneItems.Add(Me.rbtnViewContinuous)
        Me.C1StatusBar1.RightPaneItems.Add(Me.rbtnViewPagesFacing)
        Me.C1StatusBar1.RightPaneItems.Add(Me.rbtnViewPagesFacingContinuous)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonSeparator2)
        Me.C1StatusBar1.RightPaneItems.Add(Me.rlblZoom)
        Me.C1StatusBar1.RightPaneItems.Add(Me.rtbZoom)
        Me.rbtnViewSinglePage.Name = "rbtnViewSinglePage"
        Me.rbtnViewSinglePage.SmallImage = CType(resources.GetObject("rbtnViewSinglePage.SmallImage"), System.Drawing.Image)
        Me.rbtnViewSinglePage.ToolTip = "Single Page View"
        Me.rbtnViewContinuous.Name = "rbtnViewContinuous"
        Me.rbtnViewContinuous.SmallImage = CType(resources.GetObject("rbtnViewContinuous.SmallImage"), System.Drawing.Image)
        Me.rbtnViewContinuous.ToolTip = "Continuous View"
        Me.rbtnViewPagesFacing.Name = "rbtnViewPagesFacing"
        Me.rbtnViewPagesFacing.SmallImage = CType(resources.GetObject("rbtnViewPagesFacing.SmallImage"), System.Drawing.Image)
        Me.rbtnViewPagesFacing.ToolTip = "Pages Facing View"
        Me.rbtnViewPagesFacingContinuous.Name = "rbtnViewPagesFacingContinuous"
        Me.rbtnViewPagesFacingContinuous.SmallImage = CType(resources.GetObject("rbtnViewPagesFacingContinuous.SmallImage"), System.Drawing.Image)
        Me.rbtnViewPagesFacingContinuous.ToolTip = "Pages Facing Continuous View"
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        Me.rlblZoom.Name = "rlblZoom"
        Me.rlblZoom.Text = "100%"
        Me.rtbZoom.Maximum = 1000
        Me.rtbZoom.Minimum = 10
        Me.rtbZoom.Name = "rtbZoom"
        Me.rtbZoom.SmallChange = 10
        Me.rtbZoom.ToolTip = "Zoom"
        Me.rtbZoom.Value = 10
        Me.C1CommandDock1.Controls.Add(Me.dtMain)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 156)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(232, 480)
        Me.dtMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.dtMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dtMain.CanAutoHide = True
        Me.dtMain.CanCloseTabs = True
        Me.dtMain.CanMoveTabs = True
        Me.dtMain.Controls.Add(Me.dtpPages)
        Me.dtMain.Controls.Add(Me.dtpOutline)
        Me.dtMain.Controls.Add(Me.dtpSearch)
        Me.dtMain.Location = New System.Drawing.Point(0, 0)
        Me.dtMain.Name = "dtMain"
        Me.dtMain.ShowCaption = True
        Me.dtMain.Size = New System.Drawing.Size(232, 480)
        Me.dtMain.TabIndex = 8
        Me.dtMain.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.dtMain.TabsSpacing = 5
        Me.dtMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.dtMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.dtpPages.Controls.Add(Me.ptvMain)
        Me.dtpPages.Image = CType(resources.GetObject("dtpPages.Image"), System.Drawing.Image)
        Me.dtpPages.Location = New System.Drawing.Point(0, 0)
        Me.dtpPages.Name = "dtpPages"
        Me.dtpPages.Size = New System.Drawing.Size(229, 455)
        Me.dtpPages.TabIndex = 1
        Me.dtpPages.Text = "Pages"
        Me.ptvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ptvMain.Location = New System.Drawing.Point(0, 20)
        Me.ptvMain.Name = "ptvMain"
        Me.ptvMain.PreviewPane = Me.ppMain
        Me.ptvMain.Size = New System.Drawing.Size(229, 432)
        Me.ptvMain.TabIndex = 0
        Me.ptvMain.UseImageAsThumbnail = False
        Me.ppMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppMain.Location = New System.Drawing.Point(232, 156)
        Me.ppMain.Name = "ppMain"
        Me.ppMain.Size = New System.Drawing.Size(566, 480)
        Me.ppMain.TabIndex = 9
        Me.dtpOutline.Controls.Add(Me.povMain)
        Me.dtpOutline.Image = CType(resources.GetObject("dtpOutline.Image"), System.Drawing.Image)
        Me.dtpOutline.Location = New System.Drawing.Point(0, 0)
        Me.dtpOutline.Name = "dtpOutline"
        Me.dtpOutline.Size = New System.Drawing.Size(229, 455)
        Me.dtpOutline.TabIndex = 0
        Me.dtpOutline.Text = "Outline"
        Me.povMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.povMain.Location = New System.Drawing.Point(0, 20)
        Me.povMain.Name = "povMain"
        Me.povMain.PreviewPane = Me.ppMain
        Me.povMain.Size = New System.Drawing.Size(229, 432)
        Me.povMain.TabIndex = 0
        Me.dtpSearch.Controls.Add(Me.ptspMain)
        Me.dtpSearch.Image = CType(resources.GetObject("dtpSearch.Image"), System.Drawing.Image)
        Me.dtpSearch.Location = New System.Drawing.Point(0, 0)
        Me.dtpSearch.Name = "dtpSearch"
        Me.dtpSearch.Size = New System.Drawing.Size(229, 455)
        Me.dtpSearch.TabIndex = 2
        Me.dtpSearch.Text = "Search"
        Me.ptspMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ptspMain.Location = New System.Drawing.Point(0, 20)
        Me.ptspMain.MinimumSize = New System.Drawing.Size(200, 240)
        Me.ptspMain.Name = "ptspMain"
        Me.ptspMain.Size = New System.Drawing.Size(229, 432)
        Me.ptspMain.TabIndex = 0
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 659)
        Me.Controls.Add(Me.ppMain)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormPrintReport"
        Me.Text = "Print Preview"
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.dtMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtMain.ResumeLayout(False)
        Me.dtpPages.ResumeLayout(False)
        CType(Me.ppMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtpOutline.ResumeLayout(False)
        Me.dtpSearch.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
