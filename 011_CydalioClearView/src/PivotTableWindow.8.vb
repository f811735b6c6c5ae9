' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Common.Localization
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.ReportingServices
Imports System.IO.Packaging
Imports Cydalio.Common.SuperToolTip
Imports Cydalio.Common.SuperGrid
Imports System.Drawing.Imaging

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Editors
Imports System.Threading.Thread
Imports C1.Win.C1Chart
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Environment
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

#End Region

Partial Public Class PivotTableWindow

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region " Ribbon - Distribution Tab "

    ''' <summary>
    ''' Builds the Distribution ribbon group on the first call and refreshes its state on every
    ''' call. The controls are created only while group 0 is still empty, so later calls skip
    ''' straight to resetting the selection, reloading measures and enabling the menus.
    ''' mvarFirstPass is True for the whole build, including the ColorScheme, Localize and
    ''' SuperToolTips calls, and is cleared before measures load. It is set True even when nothing
    ''' is built.
    ''' </summary>
    Friend Sub PrepareDistibutionMenus(ByVal MyRunDistrbution As Boolean)

        mvarFirstPass = True

        ' Prepare the Distribution menu 

        If Me.RibbonDistribution.Groups(0).Items.Count = 0 Then

            ' Distribution selected measure
            Me.RSBDistributionSelected = New C1.Win.C1Ribbon.RibbonSplitButton
            Me.RSBDistributionSelected.SmallImage = Me.ImageList16.Images(50)
            Me.RSBDistributionSelected.Text = "(none)"
            Me.RSBDistributionSelected.Name = "RBDistributionSelected"

            ' Check all measures
            Me.RBDistributionCheckAll = New C1.Win.C1Ribbon.RibbonButton
            Me.RBDistributionCheckAll.Text = "Check All"
            Me.RBDistributionCheckAll.Name = "RBDistributionCheckAll"

            ' Uncheck all measures
            Me.RBDistributionUnCheckAll = New C1.Win.C1Ribbon.RibbonButton
            Me.RBDistributionUnCheckAll.Text = "Uncheck All"
            Me.RBDistributionUnCheckAll.Name = "RBDistributionUnCheckAll"

            ' Run analysis
            Me.RBDistributionRun = New C1.Win.C1Ribbon.RibbonButton
            Me.RBDistributionRun.Text = "Run Analysis"
            Me.RBDistributionRun.Name = "RBDistributionRun"

            ' Drop down explorer button
            Me.RBDistributionExplorer = New C1.Win.C1Ribbon.RibbonSplitButton
            Me.RBDistributionExplorer.SmallImage = Me.ImageList16.Images(55)
            Me.RBDistributionExplorer.Text = "Show"
            Me.RBDistributionExplorer.Name = "RBDistributionExplorer"

            ' Distribution ranges show 
            Me.RBDistributionShowRanges = New C1.Win.C1Ribbon.RibbonButton
            Me.RBDistributionShowRanges.Text = "Ranges"
            Me.RBDistributionShowRanges.Name = "RBDistributionShowRanges"
            Me.RBDistributionShowRanges.Image = Me.ImageList32.Images(98)

            ' Distribution show range data
            Me.RBDistributionShowRangeData = New C1.Win.C1Ribbon.RibbonButton
            Me.RBDistributionShowRangeData.Text = "Range data"
            Me.RBDistributionShowRangeData.Name = "RBDistributionShowRangeData"
            Me.RBDistributionShowRangeData.Image = Me.ImageList32.Images(98)

            ' The order of these Add calls is the on-screen order. The separators split the group
            ' into four parts: the selected measure, Check All with Uncheck All, Run Analysis, and
            ' the Show button.
            Me.RibbonDistribution.Groups(0).Items.Add(Me.RSBDistributionSelected)
            Me.RibbonDistribution.Groups(0).Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
            Me.RibbonDistribution.Groups(0).Items.Add(Me.RBDistributionCheckAll)
            Me.RibbonDistribution.Groups(0).Items.Add(Me.RBDistributionUnCheckAll)
            Me.RibbonDistribution.Groups(0).Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
            Me.RibbonDistribution.Groups(0).Items.Add(Me.RBDistributionRun)
            Me.RibbonDistribution.Groups(0).Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
            Me.RibbonDistribution.Groups(0).Items.Add(Me.RBDistributionExplorer)

            ' Ranges and Range data go into the Show split button's own drop-down list, not into
            ' the group.
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRanges)
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRangeData)

            ' These run after every new item exists and has been added, so they can reach the new
            ' buttons.
            Me.ColorScheme()
            Me.Localize()
            Me.SuperToolTips()

            ' The handlers are attached inside the empty-group guard, so repeated calls never
            ' subscribe a handler twice. The dialog launcher and five of the buttons share
            ' OnDistributionExplorer, which tells them apart by sender. Run Analysis gets its own
            ' handler.
            AddHandler Me.RSBDistributionSelected.Click, AddressOf OnDistributionSelectedMeasure
            AddHandler Me.RibbonDistribution.Groups(0).DialogLauncherClick, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionExplorer.Click, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionShowRanges.Click, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionShowRangeData.Click, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionCheckAll.Click, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionUnCheckAll.Click, AddressOf OnDistributionExplorer
            AddHandler Me.RBDistributionRun.Click, AddressOf OnDistributionRun

        End If

        mvarFirstPass = False

        ' Clearing the Tag on every call means LoadDistributionMeasures starts with no measure
        ' carried over from an earlier call. The caller's flag is passed through unchanged.
        Me.RSBDistributionSelected.Tag = Nothing

        Me.LoadDistributionMeasures(MyRunDistrbution)

        ' Now enable it when all that is required is been set
        Me.EnableDistributionMenus()

    End Sub

#End Region

#Region " Events "


    ''' <summary>
    ''' Dispatches by comparing the sender's identity with each distribution control. A Nothing
    ''' sender, or one that matches no control, does nothing. Each branch first calls
    ''' OnRBDistributionExplorer, then sets DistributionFilters.CheckedVisible before any
    ''' pivot-table work.
    ''' </summary>
    Private Sub OnDistributionExplorer(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The group's dialog launcher, the Show button and the Ranges entry run identical steps:
        ' CheckedVisible 0, then calculate, then refresh.
        If MySender Is Me.RibbonDistribution.Groups(0) Then
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            ' CheckedVisible is set before DistributionCalculate, so the calculation runs with the
            ' new value.
            PivotTable.DistributionFilters.CheckedVisible = 0
            PivotTable.DistributionCalculate()
            PivotTable.DistributionRefresh()

        ElseIf MySender Is Me.RBDistributionExplorer Then
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionFilters.CheckedVisible = 0
            PivotTable.DistributionCalculate()
            PivotTable.DistributionRefresh()

        ElseIf MySender Is Me.RBDistributionShowRanges Then
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionFilters.CheckedVisible = 0
            PivotTable.DistributionCalculate()
            PivotTable.DistributionRefresh()

        ElseIf MySender Is Me.RBDistributionShowRangeData Then
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            ' Range data is the only branch that sets CheckedVisible to 1. Every other branch sets
            ' 0.
            PivotTable.DistributionFilters.CheckedVisible = 1
            PivotTable.DistributionCalculate()
            PivotTable.DistributionRefresh()

        ElseIf MySender Is Me.RBDistributionCheckAll Then
            ' Check All and Uncheck All do not call DistributionCalculate. They change the check
            ' state, call OnDistributionSelectedMeasure with a Nothing sender, and only then
            ' refresh.
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionFilters.CheckedVisible = 0
            PivotTable.DistributionCheckAll()
            ' The handler is called directly with Nothing and empty args, so it must accept a
            ' Nothing sender.
            Me.OnDistributionSelectedMeasure(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionRefresh()

        ElseIf MySender Is Me.RBDistributionUnCheckAll Then
            Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionFilters.CheckedVisible = 0
            ' Mirrors the Check All branch, calling DistributionUnCheckAll in place of
            ' DistributionCheckAll.
            PivotTable.DistributionUnCheckAll()
            Me.OnDistributionSelectedMeasure(Nothing, System.EventArgs.Empty)
            PivotTable.DistributionRefresh()

        End If

    End Sub

#End Region

End Class
