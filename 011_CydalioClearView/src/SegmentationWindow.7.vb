' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1Report
Imports Cydalio.Solutions
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports Cydalio.Common.Security
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports Lormetro.Core.net2
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.OlapExtensions
Imports C1.C1Excel
Imports Cydalio.Win.Connection

Imports PowerPanels.Repositories

Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class SegmentationWindow
    Inherits C1RibbonForm


#Region "Start of implementation of ISegmentationControlEvents"

    ''' <summary>
    ''' Turns each segmentation control event into a status-panel update. Events that start work
    ''' pass a progress message with True. Ready, AfterSegmentationAnalysis and
    ''' AfterActionClearGraph pass "Ready" with False. The other listed cases, and any unlisted
    ''' event, fall through with no effect.
    ''' </summary>
    Public Sub OnSegmentationControlEvents(ByVal MySender As SegmentationControl, ByVal MyProperty As SegmentationEvents, ByRef MyData As Object) Implements ISegmentationControlEvents.OnSegmentationControlEvents
        Select Case MyProperty
            Case SegmentationEvents.Ready
                SetPanelProgress("Ready", False)

            Case SegmentationEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)

            Case SegmentationEvents.BeforePrepareSegmentationAnalysis
                SetPanelProgress("Preparing data...", True)

            Case SegmentationEvents.BeforeSegmentationAnalysis
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case SegmentationEvents.AfterSegmentationAnalysis
                SetPanelProgress("Ready", False)


            Case SegmentationEvents.AfterGetSegmentation
                ' MyData must not be Nothing here, since GetType is called on it directly. The
                ' exact-type test matches only a Segmentation itself, never a subclass of it.
                If MyData.GetType Is GetType(Segmentation) Then
                    Dim xSegmentationMeasure As PivotMeasure = DirectCast(DirectCast(MyData, Segmentation).SegmentationMeasure, PivotMeasure)
                End If

            Case SegmentationEvents.BeforeGetSegmentToDrillDown

            Case SegmentationEvents.AfterActionDisplayGraph
                SetPanelProgress("Displaying data...", True)

            Case SegmentationEvents.AfterActionClearGraph
                SetPanelProgress("Ready", False)

            Case SegmentationEvents.AfterActionGroup

            Case SegmentationEvents.AfterActionAggregate

            Case SegmentationEvents.AfterDDGroupOneSegmnetColumns

            Case SegmentationEvents.AfterDDGroupTwoSegmnetColumns

            Case SegmentationEvents.AfterDDDescendantsColumns

            Case SegmentationEvents.AfterActionDefineGroup

            Case SegmentationEvents.AfterDblClickGroupGraph

            Case SegmentationEvents.AfterDblClickDescendantsGraph

            Case SegmentationEvents.AfterActionDrillDownNegative

            Case SegmentationEvents.AfterActionRepeatedSearch

            Case SegmentationEvents.AfterDDMeasureColumns

            Case SegmentationEvents.AfterActionDrillDownPositive

            Case SegmentationEvents.AfterActionCross

            Case SegmentationEvents.AfterLoadSegementValues

            Case SegmentationEvents.AfterLoadSegmentationCriteria

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Hands the segmentation to the window's own control to run. When no control is attached the
    ''' request is dropped silently.
    ''' </summary>
    Public Sub OnRunSegmentation(ByRef MySegmentation As Segmentation) Implements ISegmentationControlEvents.OnRunSegmentation

        If Me.SegmentationControl Is Nothing Then Exit Sub
        ' DirectCast requires the member to hold a SegmentationControl at run time and throws
        ' InvalidCastException otherwise.
        DirectCast(Me.SegmentationControl, SegmentationControl).RunSegmentation(MySegmentation)

    End Sub

    Public Sub OnResetSegmentation(ByRef MySegmentation As Segmentation) Implements ISegmentationControlEvents.OnResetSegmentation

    End Sub

    Public ReadOnly Property SegmentationMeasure() As PivotMeasure Implements ISegmentationControlEvents.SegmentationMeasure
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Shared handler for the graph ribbon buttons; the sender decides which graph is meant. When
    ''' the main tab control has no separate tab, the button shows or toggles a docked tab page.
    ''' When it has one, the button either rebuilds the active graph or switches to that graph's
    ''' result tab. Any other sender shows the segmentation analysis graph.
    ''' </summary>
    Private Sub OnRBSegmentationAnalysisGraph(ByVal MySender As Object, ByVal e As EventArgs)

        If Me.MainTabControl Is Nothing Then Exit Sub

        Dim xSegmentation As Segmentation

        If Me.btnSegmentationAnalysisGraph Is MySender Then
            If Not Me.MainTabControl.HasSeparateTab Then
                If Me.SegmentationControl Is Nothing Then Exit Sub
                If Me.SegmentationControl.SegmentationGraph Is Nothing Then Exit Sub
                If Me.SegmentationControl.SegmentationGraph.GraphDataGrid.DataSource Is Nothing Then Exit Sub
                ' The grid needs at least two rows; with zero or one row the button does nothing.
                If Me.SegmentationControl.SegmentationGraph.GraphDataGrid.Rows.Count > 1 Then
                    ' Only while the graph tab is active does the button toggle the page, so
                    ' visible becomes hidden and hidden becomes visible. From any other tab it can
                    ' only show the page, never hide it.
                    If Me.MainTabControl.IsActiveTab(Me.SegmentationAnalysisGraphTab) Then
                        Me.tabpageSegmentationAnalysisGraph.IsVisible = Not Me.tabpageSegmentationAnalysisGraph.IsVisible
                        myShowDockTabPage(tabpageSegmentationAnalysisGraph, Me.tabpageSegmentationAnalysisGraph.IsVisible)
                    Else
                        If Not Me.tabpageSegmentationAnalysisGraph.IsVisible Then
                            Me.tabpageSegmentationAnalysisGraph.IsVisible = True
                            myShowDockTabPage(tabpageSegmentationAnalysisGraph, True)
                        End If
                    End If
                End If
            Else
                If Me.MainTabControl.IsActiveTab(Me.SegmentationAnalysisGraphTab) Then
                    If Me.SegmentationControl Is Nothing Then Exit Sub
                    ' The graph is built from Clone() results of the segmentation, its cells and
                    ' its summary rather than from the control's own objects. CurrentSegmentation
                    ' must not be Nothing here.
                    xSegmentation = DirectCast(Me.SegmentationControl.CurrentSegmentation.Clone(), Segmentation)
                    ' Without a summary the graph is left unchanged.
                    If xSegmentation.SegementationSummay IsNot Nothing Then
                        Me.SegmentationAnalysisGraph.PrepareGraph(
                            DirectCast(xSegmentation.SegmentationCells.Clone(), SegmentationCells),
                            DirectCast(xSegmentation.SegementationSummay.Clone(), SegementationSummary))
                    End If
                Else
                    Me.ShowResultTab(Me.SegmentationAnalysisGraph)
                End If
            End If
        ElseIf Me.btnDrillDownAnalysisGraph Is MySender Then
            If Not Me.MainTabControl.HasSeparateTab Then
                ' With no control attached, the click falls back to showing the segmentation
                ' analysis graph tab.
                If Me.SegmentationControl Is Nothing Then ShowResultTab(Me.SegmentationAnalysisGraph) : Exit Sub
                ' More than one graph level is required; with a Count of 0 or 1 the click has no
                ' effect.
                If Me.SegmentationControl.GraphLevels.Count > 1 Then
                    If Me.MainTabControl.IsActiveTab(Me.DrillDownAnalysisGraphTab) Then

                        Me.tabpageDrillDownAnalysisGraph.IsVisible = Not Me.tabpageDrillDownAnalysisGraph.IsVisible
                        myShowDockTabPage(tabpageDrillDownAnalysisGraph, Me.tabpageDrillDownAnalysisGraph.IsVisible)
                    Else
                        ' The segmentation analysis result tab is shown first, and then the
                        ' drill-down page is made visible if it was hidden.
                        ShowResultTab(Me.SegmentationAnalysisGraph)
                        If Not Me.tabpageDrillDownAnalysisGraph.IsVisible Then
                            Me.tabpageDrillDownAnalysisGraph.IsVisible = True
                            myShowDockTabPage(tabpageDrillDownAnalysisGraph, True)
                        End If
                    End If
                End If
            Else
                If Me.MainTabControl.IsActiveTab(Me.DrillDownAnalysisGraphTab) Then
                    If Me.SegmentationControl Is Nothing Then Exit Sub
                    ' This guard keeps the index Count - 1 below from becoming -1 on an empty
                    ' level list.
                    If Me.SegmentationControl.GraphLevels.Count = 0 Then Exit Sub
                    xSegmentation = DirectCast(Me.SegmentationControl.CurrentSegmentation.Clone(), Segmentation)
                    Dim xSegmentationLevel As SegmentationLevel
                    ' Takes the last graph level; for example, with 3 levels it reads index 2.
                    xSegmentationLevel = DirectCast(Me.SegmentationControl.GraphLevels(Me.SegmentationControl.GraphLevels.Count - 1), SegmentationLevel)
                    If xSegmentation.SegementationSummay IsNot Nothing Then
                        ' The drill-down graph pairs the last level's cells with the whole
                        ' segmentation's summary.
                        Me.DrillDownAnalysisGraph.PrepareGraph(
                            DirectCast(xSegmentationLevel.SegmentationCells.Clone(), SegmentationCells),
                            DirectCast(xSegmentation.SegementationSummay.Clone(), SegementationSummary))
                    End If
                Else
                    Me.ShowResultTab(Me.DrillDownAnalysisGraph)
                End If
            End If
        Else
            ' Any sender other than the two graph buttons shows the segmentation analysis graph.
            ShowResultTab(Me.SegmentationAnalysisGraph)
        End If

    End Sub

    ''' <summary>
    ''' When pages exist but the selection leaves no active tab, the height is taken from the first
    ''' visible page instead.
    ''' </summary>
    Private Sub DockingTabRight_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.DockingTabRight.TabPages.Count > 0 Then
            If Me.DockingTabRight.ActiveTab Is Nothing Then
                Me.ShowFirstVisibleTab(Me.DockingTabRight)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a page closes, the first active page found sets the height from the active tab's
    ''' control and is then hidden through myShowDockTabPage. Exit For stops at that one page.
    ''' </summary>
    Private Sub DockingTabRight_TabPageClosed(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageEventArgs)
        Dim xTabPage As C1DockingTabPage
        If Me.DockingTabRight.TabPages.Count > 0 Then
            For Each xTabPage In Me.DockingTabRight.TabPages
                If Me.DockingTabRight.IsActiveTab(xTabPage) Then
                    Me.SetDimHeight(Me.DockingTabRight.ActiveTab.Control)
                    myShowDockTabPage(xTabPage, False)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closing is always cancelled. The page is set invisible and stays in TabPages, and the height
    ''' is recalculated from the first page still visible.
    ''' </summary>
    Private Sub DockingTabRight_TabPageClosing(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
        e.TabPage.Visible = False
        Me.ShowFirstVisibleTab(Me.DockingTabRight)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Sets the height from the control of the first page whose IsVisible is True. An empty tab or
    ''' one with no visible page leaves the height untouched.
    ''' </summary>
    Private Sub ShowFirstVisibleTab(ByVal MyDockingTab As C1DockingTab)
        Dim xTabPage As C1DockingTabPage
        If MyDockingTab.TabPages.Count > 0 Then
            For Each xTabPage In MyDockingTab.TabPages
                If xTabPage.IsVisible Then
                    Me.SetDimHeight(xTabPage.Control)
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

#Region "Start of Implementation of IOlapReportDesign"

#Region "Oriantation and Dimension Results"

    ''' <summary>
    ''' WithEvents lets methods of this class handle the report source's events through Handles
    ''' clauses; assigning a new instance rebinds those handlers.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport

#End Region

#End Region

End Class
