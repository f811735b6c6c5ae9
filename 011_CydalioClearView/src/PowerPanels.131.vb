' Part of the PowerPanels ribbon form: it wires ribbon buttons to actions that create dashboard
' documents, analyses, OLAP queries and solutions. Most handlers forward to SolutionSource, and
' the Get...Data functions hand back SolutionSource's data objects unchanged. The dashboard
' buttons carry their layout as a ReportSheetTypes CommandParameter, so
' InitialiseNewDashboardButtons must run before OnRBNewDashboard can react to them. New documents
' are DockMultiReport tabs added to DockingTabFill and selected, with IsDocumentChanged cleared
' afterwards. BrowseKPIs builds a one-panel KPI viewer report from the active pivot's data source.
#Region "Imports"
Imports Cydalio.Common
Imports Cydalio.Common.XMLReader
Imports Cydalio.Common.Configuration
Imports Cydalio.Common.Collections
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Common
Imports Cydalio.Win.Common

Imports Cydalio.Win.SQL

Imports Cydalio.Solutions

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Common

Imports PowerPanels.Repositories.Segmentation

Imports Lormetro.Core.net2
Imports Lormetro.Client.net2
Imports Cydalio.OLAP

Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.RankStability.Data
Imports Cydalio.BIAnalysis.Components.Algorithms

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Segmentation.Data
Imports Cydalio.BIAnalysis.Segmentation.Algorithms

Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon

Imports System.Data.Common
#End Region

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Dashboard Buttons Code Regions"

  ''' <summary>
  ''' Fills a split button's drop-down with seven layout buttons that share one click handler. Each
  ''' button's sheet types are built from Me.Solution at the time of this call, so the buttons keep
  ''' those layouts until this runs again.
  ''' </summary>
  Private Sub InitialiseNewDashboardButtons(ByRef MyParent As RibbonSplitButton)
    Dim RBNewDashboard_2X1, RBNewDashboard_1X2, RBNewDashboard_2X2, _
        RBNewDashboard_3X2, RBNewDashboard_3X3, RBNewDashboard_2X3, RBNewDashboard_1X1 As CVRibbonButton

    ' Clearing first means calling this again replaces the items instead of appending duplicates.
    MyParent.DropDownItems.Clear()

    RBNewDashboard_2X2 = New CVRibbonButton("2X2 (4 Panels)")
    RBNewDashboard_2X1 = New CVRibbonButton("2X1 (3 Panels)")
    RBNewDashboard_1X2 = New CVRibbonButton("1X2 (3 Panels)")
    RBNewDashboard_2X3 = New CVRibbonButton("2X3 (5 Panels)")
    RBNewDashboard_3X2 = New CVRibbonButton("3X2 (5 Panels)")
    RBNewDashboard_3X3 = New CVRibbonButton("3X3 (6 Panels)")
    RBNewDashboard_1X1 = New CVRibbonButton("1X1 (2 Panels)")

    ' All seven buttons share OnRBNewDashboard, which tells them apart only by CommandParameter
    ' and by which drop-down is their Parent.
    AddHandler RBNewDashboard_1X1.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_2X2.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_2X1.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_1X2.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_2X3.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_3X2.Click, AddressOf OnRBNewDashboard
    AddHandler RBNewDashboard_3X3.Click, AddressOf OnRBNewDashboard

    ' The layout is fixed by this assignment, not by the caption. The 2X2 button uses RPT_LAYOUT_4
    ' and the 3X3 button uses RPT_LAYOUT_6, unlike the other buttons, whose enum names match their
    ' captions.
    RBNewDashboard_1X1.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_1X1, Me.Solution)
    RBNewDashboard_2X1.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_2X1, Me.Solution)
    RBNewDashboard_1X2.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_1X2, Me.Solution)
    RBNewDashboard_2X2.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_4, Me.Solution)
    RBNewDashboard_2X3.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_2X3, Me.Solution)
    RBNewDashboard_3X2.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_3X2, Me.Solution)
    RBNewDashboard_3X3.CommandParameter = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_6, Me.Solution)

    ' The order of these Add calls, not the order in which the buttons were created, sets the
    ' order shown in the drop-down.
    MyParent.DropDownItems.Add(RBNewDashboard_1X1)
    MyParent.DropDownItems.Add(RBNewDashboard_1X2)
    MyParent.DropDownItems.Add(RBNewDashboard_2X1)
    MyParent.DropDownItems.Add(RBNewDashboard_2X2)
    MyParent.DropDownItems.Add(RBNewDashboard_2X3)
    MyParent.DropDownItems.Add(RBNewDashboard_3X2)
    MyParent.DropDownItems.Add(RBNewDashboard_3X3)
  End Sub

  ''' <summary>
  ''' Clicking the split button itself, rather than a drop-down item, always opens a 1X2 layout
  ''' computed at click time.
  ''' </summary>
  Friend Sub OnRSBNewDashboard(ByVal MySender As Object, ByVal e As EventArgs)
    Dim myDockDocument As DockMultiReport

    myDockDocument = New DockMultiReport(Me, PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.RPT_LAYOUT_1X2, Me.Solution))
    With myDockDocument
      .TabCaption = "Dashboard"
    End With
    Me.DockingTabFill.Controls.Add(myDockDocument)
    Me.DockingTabFill.SelectedTab = myDockDocument
    ' The flag is cleared only after the tab has been added and selected.
    IsDocumentChanged = False
  End Sub

  ''' <summary>
  ''' Every guard below returns silently, so a click that doesn't fit the expected shape does
  ''' nothing and gives no message.
  ''' </summary>
  Private Sub OnRBNewDashboard(ByVal MySender As Object, ByVal e As EventArgs)
    Dim myButton As CVRibbonButton
    Dim myDockDocument As DockMultiReport
    Dim SelectedLayout As ReportSheetTypes
    Dim SelectedParent As IBaseDocument

    If MySender Is Nothing Then
      Return
    End If

    ' This is an exact type comparison, so a subclass of CVRibbonButton is rejected as well.
    If Not MySender.GetType() Is GetType(CVRibbonButton) Then
      Return
    End If

    myButton = DirectCast(MySender, CVRibbonButton)

    If myButton.CommandParameter Is Nothing Then
      Return
    End If

    If Not myButton.CommandParameter.GetType() Is GetType(ReportSheetTypes) Then
      Return
    End If

    If myButton.Parent Is Nothing Then
      Return
    End If

    ' Select Case True runs the first branch whose condition is True. The button's Parent shows
    ' which drop-down was used, and a parent that matches none of the three does nothing.
    Select Case True
      Case myButton.Parent Is Me.RSBNewDashboard OrElse myButton.Parent Is Me.RSBNewDashboard1
        ' A new dashboard document with the chosen layout
        SelectedLayout = DirectCast(myButton.CommandParameter, ReportSheetTypes)
        myDockDocument = New DockMultiReport(Me, SelectedLayout)
        With myDockDocument
          .TabCaption = "Dashboard"
        End With
        Me.DockingTabFill.Controls.Add(myDockDocument)
        Me.DockingTabFill.SelectedTab = myDockDocument
        IsDocumentChanged = False

      Case myButton.Parent Is Me.RBNewSheetDashBoard
        ' A new sheet with the chosen layout in the current document
        SelectedLayout = DirectCast(myButton.CommandParameter, ReportSheetTypes)
        ' Only the first sheet of the chosen layout is added. For example, a layout holding two
        ' sheets adds just sheet 0, and an empty layout is ignored.
        If SelectedLayout.Count > 0 Then
          SelectedParent = Me.CurrentDocument
          If SelectedParent Is Nothing Then
            Return
          End If
          ' CType throws if the current document is not a CVMultiReport, and nothing in this
          ' method catches that.
          CType(SelectedParent, Cydalio.Win.OLAP.Source.CVMultiReport).AddSheet(SelectedLayout(0), True)
        End If
    End Select
  End Sub

#End Region

#Region "Analysis Buttons Code Region"

  ''' <summary>
  ''' The analysis and new-report handlers forward straight to SolutionSource and ignore the sender
  ''' and event arguments.
  ''' </summary>
  Private Sub OnRBNewAnalysisSegmentation(ByVal MySender As Object, ByVal e As EventArgs)
    Me.SolutionSource.CreateSegmentationAnalysis()
  End Sub

  Private Sub OnRBNewAnalysisRank(ByVal MySender As Object, ByVal e As EventArgs)
    Me.SolutionSource.CreateRankAnalysis()
  End Sub

#End Region

#Region "New Report Button Actions"

  Private Sub OnRBNewReportOlap(ByVal MySender As Object, ByVal e As EventArgs)
    Me.SolutionSource.CreateOlapQuery()
  End Sub

  Private Sub OnRBNewReportMDXEditor(ByVal MySender As Object, ByVal e As EventArgs)
    Me.SolutionSource.CreateOlapEditor()
  End Sub

#End Region

#Region "Solution Buttons Code"

  Friend Sub OnRBNewSolution(ByVal MySender As Object, ByVal e As EventArgs)
    ' Nothing is passed as the sender, so the solution explorer's handler must not rely on it.
    Me.SolutionSource.OnMenuAddNewSolution(Nothing, EventArgs.Empty)
  End Sub

  ''' <summary>
  ''' As with OnRBNewSolution, Nothing is passed as the sender.
  ''' </summary>
  Friend Sub OnRBOpenSolution(ByVal MySender As Object, ByVal e As EventArgs)
    Me.SolutionSource.OnMenuAddExistingSolution(Nothing, EventArgs.Empty)
  End Sub

#End Region

#Region "BaseDocument Events"

  ''' <summary>
  ''' These accessors let documents reach the shared solution data through the form. Whatever
  ''' SolutionSource returns, including Nothing, passes through unchanged.
  ''' </summary>
  Friend Function GetParserBuilder() As ParserBuilder
    Return Me.SolutionSource.GetParserBuilder()
  End Function

  Friend Function GetPivotData() As PivotData
    Return Me.SolutionSource.GetPivotData()
  End Function

  Friend Function GetSQLData() As SQLData
    Return Me.SolutionSource.GetSQLData()
  End Function

  Friend Function GetDAXData() As DAXData
    Return Me.SolutionSource.GetDAXData()
  End Function

  Friend Function GetRankTrendData() As RSData
    Return Me.SolutionSource.GetRankTrendData()
  End Function

  Friend Function GetSegmentationData() As SAData
    Return Me.SolutionSource.GetSegmentationData()
  End Function

#End Region

#Region "Kpi Browsing"

  ''' <summary>
  ''' Opens a new report whose only panel is a KPI viewer on the active pivot's data source. It
  ''' returns quietly unless a pivot, its PivotData, its cube, at least one KPI and at least one
  ''' measure all exist.
  ''' </summary>
  Friend Sub BrowseKPIs() Implements IPowerPanel.BrowseKPIs
    Dim myPivot As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
    Dim IsValid As Boolean = myPivot IsNot Nothing AndAlso myPivot.PivotData IsNot Nothing

    If Not IsValid Then
      Return
    End If

    Try
      Dim c As Cydalio.Connectors.Olap.Cube = myPivot.PivotData.Cube

      If c Is Nothing Then
        Return
      End If

      If c.Kpis Is Nothing OrElse c.Kpis.Count <= 0 Then
        Return
      End If

      If c.Measures Is Nothing OrElse c.Measures.Count <= 0 Then
        Return
      End If

      ' If an exception occurs before the reset below, the Catch resets the flag.
      IsDocumentChanged = True

      ' Builds the minimal hierarchy that DockMultiReport takes: one sheet holding one group
      ' holding one KPIViewer panel in Pivot usage mode.
      Dim SheetTypes As New ReportSheetTypes()
      ' The sheet is tied to the pivot's DataSourceID, so the panel and its sheet refer to the
      ' same source.
      Dim SheetType As New ReportSheetType("Sheet 1", myPivot.QueryDataSource.DataSourceID)
      Dim rGroup As New ReportGroupType("Group 1")
      Dim r1 As New ReportPanelType(QueryTypeEnum.KPIViewer, myPivot.QueryDataSource, "PowerPanel 1", QueryUsageMode.Pivot)
      r1.DataSource = myPivot.QueryDataSource

      rGroup.ReportPanelTypes.Add(r1)
      SheetType.ReportGroupTypes.Add(rGroup)
      SheetTypes.Add(SheetType)

      Dim myDockDocument As New DockMultiReport(Me, SheetTypes)
      With myDockDocument
        .TabCaption = "New Report"
      End With
      Me.DockingTabFill.Controls.Add(myDockDocument)
      Me.DockingTabFill.SelectedTab = myDockDocument
      IsDocumentChanged = False
      ' Select gives keyboard focus to the new report after its tab is made current.
      myDockDocument.Select()
    Catch ex As Exception
      ' Any failure while building or adding the report leaves the change flag cleared and shows
      ' the exception message in an error box titled Browse KPIs.
      IsDocumentChanged = False
      System.Windows.Forms.MessageBox.Show(ex.Message, "Browse KPIs", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
    End Try
  End Sub

#End Region

End Class
