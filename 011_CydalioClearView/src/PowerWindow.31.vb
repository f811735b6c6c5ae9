' Builds the ribbon drop-down menu of column chart types for the PowerWindow form on demand. The
' single method creates five group labels and nineteen buttons, and appends them to RMGraphColumn
' in display order. It then gives each control a Name and caption and routes every button's Click
' to OnGraphTypeColumn. The only state it shares with the rest of the form is the RMGraphColumn
' item collection and the form fields that hold each created control. A non-empty collection marks
' the menu as already built, so only a call made while the menu is empty does any work.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports Cydalio.Common.BarcodeReader
Imports Cydalio.Common.SysInfo
Imports Cydalio.Win.Controls.ColorSchema
Imports Cydalio.Common.Web
Imports Cydalio.Common.Utilities

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.Win.Connection
Imports Cydalio.Solutions.Documents

Imports Cydalio.Solutions.Analysis
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid

Imports C1.Win.C1Command

Imports C1.C1Excel

Imports Cydalio.Win.UserGuide

Imports C1.Win.C1Report

Partial Public Class PowerWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IPivotTableEvents
	Implements ISQLTableEvents
	Implements ISegmentationControlEvents
	Implements IStatusBar
	Implements IRankTrendTableEvents
	Implements IDistributionAnalysisEvents
	Implements IDAXTableEvents
	Implements IPivotGraph3DEvents
	Implements IPivotGraphEvents
	Implements ISmartPanel
	Implements IExplorers
	Implements ILicense
	Implements IExecuteDocuments
	Implements ICurrentObjects
	Implements IImageList
	Implements IColorSchema
	Implements ISuperToolTip
	Implements ILocalization

	''' <summary>
	''' Fills RMGraphColumn with 24 entries at most once. On later calls it returns before touching
	''' any field, so callers may invoke it every time the menu is about to be used.
	''' </summary>
	Private Sub CreateColumnGraphElements()
		' Any existing item counts as built, even one that did not come from this method. Without
		' this guard, a second call would point the fields at new controls and append a second set
		' of 24 entries, each also firing OnGraphTypeColumn.
		Dim b As Boolean = RMGraphColumn.Items.Count > 0
		If b Then
			Return
		End If

		' Each control is stored in a form field before it is added, so the naming and AddHandler
		' steps below, and any other member of the class, work on the same instance that sits in
		' the menu.
		RLGraph2DColumn = New C1.Win.C1Ribbon.RibbonLabel()
		RBGraph2dColumnClustered = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph2dColumnStacked = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph2dColumn100Percent = New C1.Win.C1Ribbon.RibbonButton()
		RLGraph3DColumn = New C1.Win.C1Ribbon.RibbonLabel()
		RBGraph3dColumnClustered = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnStacked = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumn100Percent = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnMultiRow = New C1.Win.C1Ribbon.RibbonButton()
		RLGraphColumnCylinder = New C1.Win.C1Ribbon.RibbonLabel()
		RBGraph3dColumnCylinderClustered = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnCylinderStacked = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnCylinder100Percent = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnCylinderMultiRow = New C1.Win.C1Ribbon.RibbonButton()
		RLGraphColumnCone = New C1.Win.C1Ribbon.RibbonLabel()
		RBGraph3dColumnConeClustered = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnConeStacked = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnCone100Percent = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnConeMultiRow = New C1.Win.C1Ribbon.RibbonButton()
		RLGraphColumnPyramid = New C1.Win.C1Ribbon.RibbonLabel()
		RBGraph3dColumnPyramidClustered = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnPyramidStacked = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnPyramid100Percent = New C1.Win.C1Ribbon.RibbonButton()
		RBGraph3dColumnPyramidMultiRow = New C1.Win.C1Ribbon.RibbonButton()

		' Items appear in Add order, and each RibbonLabel heads the buttons added after it until
		' the next label. This gives five groups: 2D with 3 buttons, then 3D, Cylinder, Cone and
		' Pyramid with 4 buttons each. To move an entry to another group, change its position
		' here.
		RMGraphColumn.Items.Add(RLGraph2DColumn)
		RMGraphColumn.Items.Add(RBGraph2dColumnClustered)
		RMGraphColumn.Items.Add(RBGraph2dColumnStacked)
		RMGraphColumn.Items.Add(RBGraph2dColumn100Percent)
		RMGraphColumn.Items.Add(RLGraph3DColumn)
		RMGraphColumn.Items.Add(RBGraph3dColumnClustered)
		RMGraphColumn.Items.Add(RBGraph3dColumnStacked)
		RMGraphColumn.Items.Add(RBGraph3dColumn100Percent)
		RMGraphColumn.Items.Add(RBGraph3dColumnMultiRow)
		RMGraphColumn.Items.Add(RLGraphColumnCylinder)
		RMGraphColumn.Items.Add(RBGraph3dColumnCylinderClustered)
		RMGraphColumn.Items.Add(RBGraph3dColumnCylinderStacked)
		RMGraphColumn.Items.Add(RBGraph3dColumnCylinder100Percent)
		RMGraphColumn.Items.Add(RBGraph3dColumnCylinderMultiRow)
		RMGraphColumn.Items.Add(RLGraphColumnCone)
		RMGraphColumn.Items.Add(RBGraph3dColumnConeClustered)
		RMGraphColumn.Items.Add(RBGraph3dColumnConeStacked)
		RMGraphColumn.Items.Add(RBGraph3dColumnCone100Percent)
		RMGraphColumn.Items.Add(RBGraph3dColumnConeMultiRow)
		RMGraphColumn.Items.Add(RLGraphColumnPyramid)
		RMGraphColumn.Items.Add(RBGraph3dColumnPyramidClustered)
		RMGraphColumn.Items.Add(RBGraph3dColumnPyramidStacked)
		RMGraphColumn.Items.Add(RBGraph3dColumnPyramid100Percent)
		RMGraphColumn.Items.Add(RBGraph3dColumnPyramidMultiRow)

		' Name strings do not always match the field names. The labels are named RLGraphColumn1 to
		' RLGraphColumn5, and the cylinder, cone and pyramid buttons drop the word Column; for
		' example, RBGraph3dColumnConeStacked is named RBGraph3dConeStacked. Any lookup by Name
		' must use these strings, not the field names.
		RLGraph2DColumn.Name = "RLGraphColumn1"
		RLGraph2DColumn.Text = "2D Column"
		RBGraph2dColumnClustered.Name = "RBGraph2dColumnClustered"
		RBGraph2dColumnClustered.Text = "Clustered Column"
		RBGraph2dColumnStacked.Name = "RBGraph2dColumnStacked"
		RBGraph2dColumnStacked.Text = "Stacked Column"
		RBGraph2dColumn100Percent.Name = "RBGraph2dColumn100Percent"
		RBGraph2dColumn100Percent.Text = "100% Column"

		RLGraph3DColumn.Name = "RLGraphColumn2"
		RLGraph3DColumn.Text = "3D Column"
		RBGraph3dColumnClustered.Name = "RBGraph3dColumnClustered"
		RBGraph3dColumnClustered.Text = "3-D Clustered Column"
		RBGraph3dColumnStacked.Name = "RBGraph3dColumnStacked"
		RBGraph3dColumnStacked.Text = "Stacked Column in 3-D"
		RBGraph3dColumn100Percent.Name = "RBGraph3dColumn100Percent"
		RBGraph3dColumn100Percent.Text = "100% Column in 3-D"
		RBGraph3dColumnMultiRow.Name = "RBGraph3dColumnMultiRow"
		RBGraph3dColumnMultiRow.Text = "3-D Column  Multi Row"

		' The cylinder, cone and pyramid groups repeat the 3D group's four variants: clustered,
		' stacked, 100% and multi-row.
		RLGraphColumnCylinder.Name = "RLGraphColumn3"
		RLGraphColumnCylinder.Text = "Cylinder"
		RBGraph3dColumnCylinderClustered.Name = "RBGraph3dCylinderClustered"
		RBGraph3dColumnCylinderClustered.Text = "Clustered Cylinder"
		RBGraph3dColumnCylinderStacked.Name = "RBGraph3dCylinderStacked"
		RBGraph3dColumnCylinderStacked.Text = "Stacked Cylinder"
		RBGraph3dColumnCylinder100Percent.Name = "RBGraph3dCylinder100Percent"
		RBGraph3dColumnCylinder100Percent.Text = "100% Cylinder"
		RBGraph3dColumnCylinderMultiRow.Name = "RBGraph3dCylinderMultiRow"
		RBGraph3dColumnCylinderMultiRow.Text = "3-D Cylinder Multi Row"

		RLGraphColumnCone.Name = "RLGraphColumn4"
		RLGraphColumnCone.Text = "Cone"
		RBGraph3dColumnConeClustered.Name = "RBGraph3dConeClustered"
		RBGraph3dColumnConeClustered.Text = "Clustered Cone"
		RBGraph3dColumnConeStacked.Name = "RBGraph3dConeStacked"
		RBGraph3dColumnConeStacked.Text = "Stacked Cone"
		RBGraph3dColumnCone100Percent.Name = "RBGraph3dCone100Percent"
		RBGraph3dColumnCone100Percent.Text = "100% Cone"
		RBGraph3dColumnConeMultiRow.Name = "RBGraph3dConeMultiRow"
		RBGraph3dColumnConeMultiRow.Text = "3-D Cone Multi Row"

		RLGraphColumnPyramid.Name = "RLGraphColumn5"
		RLGraphColumnPyramid.Text = "Pyramid"
		RBGraph3dColumnPyramidClustered.Name = "RBGraph3dPyramidClustered"
		RBGraph3dColumnPyramidClustered.Text = "Clustered Pyramid"
		RBGraph3dColumnPyramidStacked.Name = "RBGraph3dPyramidStacked"
		RBGraph3dColumnPyramidStacked.Text = "Stacked Pyramid"
		RBGraph3dColumnPyramid100Percent.Name = "RBGraph3dPyramid100Percent"
		RBGraph3dColumnPyramid100Percent.Text = "100% Pyramid"
		RBGraph3dColumnPyramidMultiRow.Name = "RBGraph3dPyramidMultiRow"
		RBGraph3dColumnPyramidMultiRow.Text = "3-D Pyramid Multi Row"

		' All 19 buttons share one Click handler, and the five labels get none. The clicked
		' button, passed as sender, is the only per-button value these registrations give
		' OnGraphTypeColumn. A new chart button needs both an Items.Add line and an AddHandler
		' line here; otherwise it shows in the menu but does nothing when clicked.
		AddHandler RBGraph2dColumnClustered.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph2dColumnStacked.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph2dColumn100Percent.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnClustered.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnStacked.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumn100Percent.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnMultiRow.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnCylinderClustered.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnCylinderStacked.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnCylinder100Percent.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnCylinderMultiRow.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnConeClustered.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnConeStacked.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnCone100Percent.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnConeMultiRow.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnPyramidClustered.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnPyramidStacked.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnPyramid100Percent.Click, AddressOf OnGraphTypeColumn
		AddHandler RBGraph3dColumnPyramidMultiRow.Click, AddressOf OnGraphTypeColumn
	End Sub
End Class
