' Builds the distribution-analysis ribbon group of the main window and sends clicks on its items
' to the distribution analysis panel. PrepareDistibutionMenus creates the group's buttons and
' attaches their handlers only while the group is still empty. On every call it then clears the
' selected measure and refreshes the menus. The shared flag mvarFirstPass is held true while the
' group is being built, and OnRBDistributionExplorer does nothing while it is set.
' OnDistributionExplorer tells clicked items apart by reference and opens the panel on tab 0 or
' tab 1, checking or unchecking all entries first when those buttons were clicked.
Partial Public Class PowerWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Win.OLAP.IPivotTableEvents
	Implements Cydalio.Win.OLAP.ISQLTableEvents
	Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
	Implements IStatusBar
	Implements Cydalio.Win.OLAP.IRankTrendTableEvents
	Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
	Implements Cydalio.Win.OLAP.IDAXTableEvents
	Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
	Implements Cydalio.Win.OLAP.IPivotGraphEvents
	Implements ISmartPanel
	Implements IExplorers
	Implements Cydalio.Common.ILicense
	Implements IExecuteDocuments
	Implements ICurrentObjects
	Implements Cydalio.Common.IImageList
	Implements Cydalio.Common.ISuperToolTip
	Implements Cydalio.Common.ILocalization
	Implements Cydalio.Common.IColorSchema

#Region " Windows Form Designer generated code "

#End Region

	''' <summary>
	''' MyRunDistrbution is only forwarded to UpdateDistributionMenus. A repeat call skips
	''' construction and AddHandler, so handlers are not attached twice.
	''' </summary>
	Friend Sub PrepareDistibutionMenus(ByVal MyRunDistrbution As Boolean)
		Dim MyFirstPass As Boolean
		
		' Set before building so that OnRBDistributionExplorer ignores requests until the group is
		' complete.
		mvarFirstPass = True
		
		' An empty group marks the first call, and later calls reuse the existing button fields.
		' For example, after the first call the group holds eight items: the split button, three
		' separators, Check All, Uncheck All, Run and the explorer. The count is then 8, so
		' building is skipped.
		MyFirstPass = (RGSegmentationAnalysisGathering.Items.Count = 0)
		
		If MyFirstPass Then
			
			RSBDistributionSelected = New C1.Win.C1Ribbon.RibbonSplitButton
			With RSBDistributionSelected
				.LargeImage = Me.ImageList32.Images(54)
				.Text = "(none)"
				.Name = "RBDistributionSelected"
			End With
			
			RBDistributionCheckAll = New C1.Win.C1Ribbon.RibbonButton
			With RBDistributionCheckAll
				.Text = "Check All"
				.Name = "RBDistributionCheckAll"
			End With
			
			RBDistributionUnCheckAll = New C1.Win.C1Ribbon.RibbonButton
			With RBDistributionUnCheckAll
				.Text = "Uncheck All"
				.Name = "RBDistributionUnCheckAll"
			End With
			
			RBDistributionRun = New C1.Win.C1Ribbon.RibbonButton
			With RBDistributionRun
				.Text = "Run Analysis"
				.Name = "RBDistributionRun"
			End With
			
			' The explorer split button's dropdown holds Ranges and Range data. The button, both
			' entries and the group's dialog launcher are all handled by OnDistributionExplorer.
			RBDistributionExplorer = New C1.Win.C1Ribbon.RibbonSplitButton
			With RBDistributionExplorer
				.LargeImage = Me.ImageList32.Images(59)
				.Text = "Show"
				.Name = "RBDistributionExplorer"
			End With
			
			RBDistributionShowRanges = New C1.Win.C1Ribbon.RibbonButton
			With RBDistributionShowRanges
				.Text = "Ranges"
				.Name = "RBDistributionShowRanges"
				.SmallImage = Me.ImageList16.Images(100)
			End With
			
			RBDistributionShowRangeData = New C1.Win.C1Ribbon.RibbonButton
			With RBDistributionShowRangeData
				.Text = "Range data"
				.Name = "RBDistributionShowRangeData"
				.SmallImage = Me.ImageList16.Images(100)
			End With
			
			RGSegmentationAnalysisGathering.Items.Add(RSBDistributionSelected)
			'Add separator
			RGSegmentationAnalysisGathering.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
			
			RGSegmentationAnalysisGathering.Items.Add(RBDistributionCheckAll)
			RGSegmentationAnalysisGathering.Items.Add(RBDistributionUnCheckAll)
			'Add separator
			RGSegmentationAnalysisGathering.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
			RGSegmentationAnalysisGathering.Items.Add(RBDistributionRun)
			'Add separator
			RGSegmentationAnalysisGathering.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
			RGSegmentationAnalysisGathering.Items.Add(RBDistributionExplorer)
			
			RBDistributionExplorer.Items.Add(RBDistributionShowRanges)
			RBDistributionExplorer.Items.Add(RBDistributionShowRangeData)
			
			SetDistributionSuperToolTips()
			LocalizeDistributionMenus()
			SetDistributionColorSchema()
			
			AddHandler RSBDistributionSelected.Click, AddressOf OnDistributionSelectedMeasure
			AddHandler RGSegmentationAnalysisGathering.DialogLauncherClick, AddressOf OnDistributionExplorer
			AddHandler RBDistributionExplorer.Click, AddressOf OnDistributionExplorer
			AddHandler RBDistributionShowRanges.Click, AddressOf OnDistributionExplorer
			AddHandler RBDistributionShowRangeData.Click, AddressOf OnDistributionExplorer
			AddHandler RBDistributionCheckAll.Click, AddressOf OnDistributionExplorer
			AddHandler RBDistributionUnCheckAll.Click, AddressOf OnDistributionExplorer
			' Run has its own handler. Every other item shares OnDistributionExplorer, which
			' identifies them by sender.
			AddHandler RBDistributionRun.Click, AddressOf OnDistributionRun
			
		End If
		
		' Cleared before UpdateDistributionMenus and RefreshDistributionRibbon, so the panel can
		' be activated by later clicks.
		mvarFirstPass = False
		
		' Runs on every call, first or repeat, dropping whatever the split button's Tag held.
		RSBDistributionSelected.Tag = Nothing
		UpdateDistributionMenus(MyRunDistrbution)
		RefreshDistributionRibbon()
	End Sub
	
	Private Sub OnRBDistributionExplorer(ByVal sender As Object, ByVal e As System.EventArgs)
		
		Dim MyFirstPass As Boolean
		MyFirstPass = mvarFirstPass
		' While PrepareDistibutionMenus is building the group, this returns without showing the
		' panel.
		If MyFirstPass Then Exit Sub
		
		If Not DistributionAnalysis1.Visible Then DistributionAnalysis1.Visible = True
		
		' Neither sender nor e is read, so callers in this class pass Nothing and EventArgs.Empty.
		DistributionDockPanel.ActivateControl(DistributionAnalysis1)
		
	End Sub
	
	
	Private Sub OnDistributionExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
		
		' Select Case True takes the first case whose reference test holds. A sender matching none
		' of them falls through and nothing happens.
		If MySender Is Nothing Then Exit Sub
		
		Select Case True
			Case MySender Is RGSegmentationAnalysisGathering
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 0
				DistributionAnalysis1.RefreshView()
				DistributionAnalysis1.Select()
				
			Case MySender Is RBDistributionExplorer
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 0
				DistributionAnalysis1.RefreshView()
				DistributionAnalysis1.Select()
				
			Case MySender Is RBDistributionShowRanges
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 0
				DistributionAnalysis1.RefreshView()
				DistributionAnalysis1.Select()
				
			Case MySender Is RBDistributionShowRangeData
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				' Range data opens tab 1, while every other item in this Select opens tab 0.
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 1
				DistributionAnalysis1.RefreshView()
				DistributionAnalysis1.Select()
				
			Case MySender Is RBDistributionCheckAll
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 0
				' OnDistributionChecksChanged is called directly with a Nothing sender after the
				' checks change. RefreshView is not called on this path or the uncheck path.
				DistributionAnalysis1.CheckAll()
				OnDistributionChecksChanged(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.Select()
				
			Case MySender Is RBDistributionUnCheckAll
				OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.C1ViewTabs.SelectedIndex = 0
				DistributionAnalysis1.UnCheckAll()
				OnDistributionChecksChanged(Nothing, System.EventArgs.Empty)
				DistributionAnalysis1.Select()
				
		End Select
		
	End Sub
	
End Class
