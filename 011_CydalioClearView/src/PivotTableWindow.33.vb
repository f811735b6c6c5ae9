' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Input.Util
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports Cydalio.Common.Win.Forms.Common
Imports Cydalio.Common.Win.Forms.Controls
Imports Cydalio.Common.Win.Forms.Controls.Dates
Imports Cydalio.Common.Win.Forms.Controls.ChartView
Imports Cydalio.Common.Win.Forms.Controls.ChartView.FacetedChart
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports Cydalio.Common.Win.Forms
Imports Cydalio.Excel
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.SolutionsServer
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Chart
Imports Cydalio.Win.Controls.Chart.FacetedChart
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.ClearView.CSharp.FormulaEditor

Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Chart
Imports C1.Win.C1Report.C1Report
Imports Cydalio.Solutions

Partial Public Class PivotTableWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IStatusBar, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList

#Region "Segmentation"

  ''' <summary>
  ''' Switches the segmentation panel to the tab that matches the view button that raised the event.
  ''' It does nothing unless the window is in segmentation view and there is a sender. The tab
  ''' indexes are simulation source 0, default 1, contribution 2 and members 3.
  ''' </summary>
  Private Sub OnShowSegmentationSource(ByVal MySender As System.Object, ByVal e As System.EventArgs)
	If Not IsSegmentationView Then Return
	If MySender Is Nothing Then Return
	' The panel is shown before a tab is chosen. A sender that matches none of the four buttons
	' leaves the current tab unchanged.
	OnShowSegmentation(Nothing, EventArgs.Empty)
	Select Case True
	  Case MySender Is RBSegViewSimulationSource : SegmentationControl.ViewTabs.SelectedIndex = 0
	  Case MySender Is RBSegViewDefault : SegmentationControl.ViewTabs.SelectedIndex = 1
	  Case MySender Is RBSegViewContribution : SegmentationControl.ViewTabs.SelectedIndex = 2
	  Case MySender Is RBSegViewMembers : SegmentationControl.ViewTabs.SelectedIndex = 3
	End Select
  End Sub

  ''' <summary>
  ''' The ten selected-segment buttons A to J act as a radio group. All of them are released, then
  ''' only the button that raised the event is pressed again, and tab 4 is loaded with that segment
  ''' cell.
  ''' </summary>
  Private Sub OnShowSelectedSegment(ByVal MySender As System.Object, ByVal e As System.EventArgs)
	' The buttons are released before the guards. So a call with no sender, outside segmentation
	' view, or with no segmentation model still leaves all ten unpressed.
	RTBSegViewSelectedA.Pressed = False
	RTBSegViewSelectedB.Pressed = False
	RTBSegViewSelectedC.Pressed = False
	RTBSegViewSelectedD.Pressed = False
	RTBSegViewSelectedE.Pressed = False
	RTBSegViewSelectedF.Pressed = False
	RTBSegViewSelectedG.Pressed = False
	RTBSegViewSelectedH.Pressed = False
	RTBSegViewSelectedI.Pressed = False
	RTBSegViewSelectedJ.Pressed = False
	If MySender Is Nothing Then Exit Sub
	If Not IsSegmentationView Then Exit Sub
	Dim MyMD As Cydalio.Olap.Data.Segmentation = SegmentationControl.Model.Segmentation
	If MyMD Is Nothing Then Exit Sub
	' The cell defaults to A, so a sender that matches none of the ten buttons presses A and loads
	' cell A.
	Dim MySelectedCell As SegementationCellEnum = SegementationCellEnum.A
	Select Case True
	  Case MySender Is RTBSegViewSelectedA : MySelectedCell = SegementationCellEnum.A
	  Case MySender Is RTBSegViewSelectedB : MySelectedCell = SegementationCellEnum.B
	  Case MySender Is RTBSegViewSelectedC : MySelectedCell = SegementationCellEnum.c
	  Case MySender Is RTBSegViewSelectedD : MySelectedCell = SegementationCellEnum.D
	  Case MySender Is RTBSegViewSelectedE : MySelectedCell = SegementationCellEnum.E
	  Case MySender Is RTBSegViewSelectedF : MySelectedCell = SegementationCellEnum.F
	  Case MySender Is RTBSegViewSelectedG : MySelectedCell = SegementationCellEnum.G
	  Case MySender Is RTBSegViewSelectedH : MySelectedCell = SegementationCellEnum.H
	  Case MySender Is RTBSegViewSelectedI : MySelectedCell = SegementationCellEnum.I
	  Case MySender Is RTBSegViewSelectedJ : MySelectedCell = SegementationCellEnum.J
	End Select
	' Exactly one button is pressed again, chosen by the cell. For example, a sender of
	' RTBSegViewSelectedD gives cell D, so only D ends up pressed.
	RTBSegViewSelectedA.Pressed = (MySelectedCell = SegementationCellEnum.A)
	RTBSegViewSelectedB.Pressed = (MySelectedCell = SegementationCellEnum.B)
	RTBSegViewSelectedC.Pressed = (MySelectedCell = SegementationCellEnum.c)
	RTBSegViewSelectedD.Pressed = (MySelectedCell = SegementationCellEnum.D)
	RTBSegViewSelectedE.Pressed = (MySelectedCell = SegementationCellEnum.E)
	RTBSegViewSelectedF.Pressed = (MySelectedCell = SegementationCellEnum.F)
	RTBSegViewSelectedG.Pressed = (MySelectedCell = SegementationCellEnum.G)
	RTBSegViewSelectedH.Pressed = (MySelectedCell = SegementationCellEnum.H)
	RTBSegViewSelectedI.Pressed = (MySelectedCell = SegementationCellEnum.I)
	RTBSegViewSelectedJ.Pressed = (MySelectedCell = SegementationCellEnum.J)
	' The panel is shown and switched to tab 4 before the segment source is initialised with the
	' model and the chosen cell.
	OnShowSegmentation(Nothing, EventArgs.Empty)
	SegmentationControl.ViewTabs.SelectedIndex = 4
	' The cast expects SegmentSource to be a SegmentationSegmentSource. Any other type throws an
	' InvalidCastException here.
	CType(SegmentationControl.SegmentSource, SegmentationSegmentSource).Initialise(MyMD, MySelectedCell)
  End Sub

#End Region

#Region "Create Template"
''' <summary>
''' If the right docking tab has pages but none is selected, the first visible page is selected.
''' </summary>
Private Sub DockingTabRight_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs)
	If DockingTabRight.TabPages.Count > 0 AndAlso DockingTabRight.SelectedTab Is Nothing Then ShowFirstVisibleTab(DockingTabRight)
End Sub

''' <summary>
''' After a page closes, the first page that is still visible is selected. If no page is visible,
''' the selection is left as it is.
''' </summary>
Private Sub DockingTabRight_TabPageClosed(ByVal MySender As System.Object, ByVal e As C1.Win.C1Command.TabPageEventArgs)
  If DockingTabRight.TabPages.Count > 0 Then
	For Each MyTabPage As C1DockingTabPage In DockingTabRight.TabPages
	  If MyTabPage.TabVisible Then
		DockingTabRight.SelectedTab = MyTabPage
		Exit For
	  End If
	Next
  End If
End Sub

''' <summary>
''' A close becomes a hide. The page is made invisible, another visible page is selected, and the
''' close is cancelled. The page stays in the collection and can be shown again.
''' </summary>
Private Sub DockingTabRight_TabPageClosing(ByVal MySender As System.Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
  e.TabPage.TabVisible = False
  ShowFirstVisibleTab(DockingTabRight)
  e.Cancel = True
End Sub

''' <summary>
''' Selects the first page, in collection order, whose TabVisible is true. An empty collection, or
''' one where every page is hidden, changes nothing.
''' </summary>
Private Sub ShowFirstVisibleTab(ByVal MyDockingTab As C1.Win.C1Command.C1DockingTab)
  If MyDockingTab.TabPages.Count > 0 Then
	For Each MyTabPage As C1DockingTabPage In MyDockingTab.TabPages
	  If MyTabPage.TabVisible Then
		MyTabPage.Select()
		Exit For
	  End If
	Next
  End If
End Sub

#End Region

''' <summary>
''' Returns the active pivot table's cell style for the style value stored in the style gallery's
''' Tag. It returns Nothing when no style has been picked or no pivot table is active.
''' </summary>
Public ReadOnly Property SelectedStyle() As C1.Win.C1FlexGrid.CellStyle
  Get
	If RibbonPivotStyles.Tag Is Nothing Then Return Nothing
	Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable = ActivePivotTable
	If MyPivotTable Is Nothing Then Return Nothing
	Return MyPivotTable.GetCellStyle(CType(RibbonPivotStyles.Tag, Cydalio.Win.OLAP.PivotTableStyles))
  End Get
End Property

''' <summary>
''' The clicked button's Tag holds a PivotTableStyles value. That value is stored in the gallery
''' Tag, the gallery caption is set from the style name, and the resulting style is passed to
''' ApplyPivotStyle.
''' </summary>
Private Sub OnSelectedPivotStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
  Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable = ActivePivotTable
  If MyPivotTable Is Nothing Then Exit Sub
  If MySender Is Nothing Then Exit Sub
  ' The type comparison is exact, so senders of any other type, including subclasses of
  ' RibbonButton, are ignored.
  If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
	Dim MyRibbonButton As RibbonButton = MySender
	If MyRibbonButton.Tag Is Nothing Then Exit Sub
	Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = MyPivotTable.GetCellStyle(CType(MyRibbonButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
	Dim MyStyleName As String = String.Empty
	' When the button's style has no cell style, the Default style and its name are used instead.
	If MyStyle Is Nothing Then
	  RibbonPivotStyles.Tag = Cydalio.Win.OLAP.PivotTableStyles.Default
	  MyStyle = MyPivotTable.GetCellStyle(CType(RibbonPivotStyles.Tag, Cydalio.Win.OLAP.PivotTableStyles))
	  MyStyleName = MyPivotTable.GetStyleName(CType(RibbonPivotStyles.Tag, Cydalio.Win.OLAP.PivotTableStyles))
	Else
	  RibbonPivotStyles.Tag = CType(MyRibbonButton.Tag, Cydalio.Win.OLAP.PivotTableStyles)
	  MyStyleName = MyPivotTable.GetStyleName(CType(MyRibbonButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
	End If
	' The caption starts as "(none)". It stays that way when there is no style or the name is null
	' or empty.
	RibbonPivotStyles.Text = "(none)"
	If MyStyle Is Nothing Then Exit Sub
	If Not String.IsNullOrEmpty(MyStyleName) Then
	  ' Names longer than 20 characters are cut to 20 and followed by "...". For example, a
	  ' 25-character name shows its first 20 characters and then the ellipsis, 23 characters in
	  ' all.
	  If MyStyleName.Length > 20 Then
		RibbonPivotStyles.Text = MyStyleName.Substring(0, Math.Min(20, MyStyleName.Length)) & "..."
	  Else
		RibbonPivotStyles.Text = MyStyleName
	  End If
	End If
	ApplyPivotStyle(MyStyle)
  End If
End Sub


End Class
