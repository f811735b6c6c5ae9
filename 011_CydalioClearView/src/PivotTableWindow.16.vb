' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Explicit On
Imports PowerPanels
Imports Lormetro.Core.net2
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Regional.South.Pacific
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Win32
Imports Cydalio.ReportingServices
Imports Cydalio.Olap.Data

Imports System.Environment
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Excel
Partial Public Class PivotTableWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements ISegmentationControlEvents
	Implements IDistributionAnalysisEvents
	Implements IPivotTableEvents
	Implements IColorSchema
	Implements ILocalization
	Implements IImageList
	Implements ISuperToolTip
	Implements IStatusBar



	Private Sub InitialisePivotOptionsMenus(ByVal MyPivotTable As PivotTable)
		If MyPivotTable IsNot Nothing Then
			' The item count of RibbonGroupReportType serves as the "already built" flag that
			' PreparePivotOptionsMenus also checks, so the controls are created only on the first
			' call.
			If RibbonGroupReportType.Items.Count = 0 Then
				PreparePivotOptionsMenus()
			End If
			' The toggles and check boxes are synced only while the pivot tab is visible. Each
			' toggle is pressed when it matches the table's DisplayMode, and each check box copies
			' the table's header, fixed-row or fixed-column flag.
			If RibbonTabPivot.Visible Then
				MenuPivotDisplaySimple.Pressed = (MyPivotTable.DisplayMode = PivotDisplayMode.Simple)
				MenuPivotDisplayPivot.Pressed = (MyPivotTable.DisplayMode = PivotDisplayMode.Pivot)
				MenuPivotDisplayTable.Pressed = (MyPivotTable.DisplayMode = PivotDisplayMode.Table)
				MenuPivotShowHideHeaders.Checked = MyPivotTable.ShowHeaders
				MenuPivotShowHideRows.Checked = MyPivotTable.ShowFixedRows
				MenuPivotShowHideColumns.Checked = MyPivotTable.ShowFixedColumns
			End If
		End If
	End Sub

	''' <summary>
	''' Builds the report-type toggle group (Simple, Pivot, Table) and the three show/hide check
	''' boxes, adds them to their ribbon groups and sends every Click to OnPivotOptions. The early
	''' exit keeps repeated calls from adding duplicate items and handlers.
	''' </summary>
	Private Sub PreparePivotOptionsMenus()
		If RibbonGroupReportType.Items.Count > 0 Then
			Exit Sub
		End If

		RTGReportType = New C1.Win.C1Ribbon.RibbonToggleGroup
		MenuPivotDisplaySimple = New C1.Win.C1Ribbon.RibbonToggleButton
		MenuPivotDisplayPivot = New C1.Win.C1Ribbon.RibbonToggleButton
		MenuPivotDisplayTable = New C1.Win.C1Ribbon.RibbonToggleButton

		MenuPivotShowHideHeaders = New RibbonCheckBox
		MenuPivotShowHideRows = New RibbonCheckBox
		MenuPivotShowHideColumns = New RibbonCheckBox

		RibbonGroupShowHide.Items.Add(MenuPivotShowHideHeaders)
		RibbonGroupShowHide.Items.Add(MenuPivotShowHideRows)
		RibbonGroupShowHide.Items.Add(MenuPivotShowHideColumns)

		RTGReportType.Items.Add(MenuPivotDisplaySimple)
		RTGReportType.Items.Add(MenuPivotDisplayPivot)
		RTGReportType.Items.Add(MenuPivotDisplayTable)
		' Adding the toggle group makes RibbonGroupReportType non-empty, which is what later calls
		' test to skip rebuilding.
		RibbonGroupReportType.Items.Add(RTGReportType)

		RTGReportType.Name = "RTGReportType"

		MenuPivotDisplaySimple.Name = "RTReportTypeSimple"
		' Simple starts pressed until InitialisePivotOptionsMenus sets the real state from a
		' table.
		MenuPivotDisplaySimple.Pressed = True
		MenuPivotDisplaySimple.Text = "Simple"
		MenuPivotDisplayPivot.Name = "RTReportTypePivot"
		MenuPivotDisplayPivot.Text = "Pivot"
		MenuPivotDisplayTable.Name = "RTReportTypeTable"
		MenuPivotDisplayTable.Text = "Table"
		' The Table toggle is built and wired but hidden, so the ribbon only offers Simple and
		' Pivot.
		MenuPivotDisplayTable.Visible = False

		MenuPivotShowHideHeaders.Name = "RTBReportShowHideHeaders"
		MenuPivotShowHideHeaders.Text = "Headers"
		MenuPivotShowHideRows.Name = "RTBReportShowHideRows"
		MenuPivotShowHideRows.Text = "Fixed Rows"
		MenuPivotShowHideColumns.Name = "RTBReportShowHideColumns"
		MenuPivotShowHideColumns.Text = "Fixed Columns"

		RibbonGroupReportType.Image = My.Resources.ReportType
		' Resource strings replace the literal captions set above for Simple and Pivot; Table
		' keeps its literal text.
		MenuPivotDisplaySimple.Text = My.Resources.ReportTypeSimple
		MenuPivotDisplayPivot.Text = My.Resources.ReportTypePivot
		MenuPivotDisplayTable.Text = "Table"

		AddHandler MenuPivotDisplaySimple.Click, AddressOf OnPivotOptions
		AddHandler MenuPivotDisplayPivot.Click, AddressOf OnPivotOptions
		AddHandler MenuPivotDisplayTable.Click, AddressOf OnPivotOptions
		AddHandler MenuPivotShowHideHeaders.Click, AddressOf OnPivotOptions
		AddHandler MenuPivotShowHideRows.Click, AddressOf OnPivotOptions
		AddHandler MenuPivotShowHideColumns.Click, AddressOf OnPivotOptions

	End Sub

	''' <summary>
	''' Shared Click handler for all six pivot controls. It identifies the control that raised the
	''' event by reference and applies that option to the table in SelectedWindow.
	''' </summary>
	Private Sub OnPivotOptions(ByVal MySender As Object, ByVal e As System.EventArgs)
		If MySender IsNot Nothing Then

			Dim MyPivotTable As PivotTable = CType(SelectedWindow, PivotTable)

			If MyPivotTable IsNot Nothing Then
				Dim IsTableOptionSelected As Boolean = True

				' Each test compares True with an identity check, so a branch runs only when
				' MySender is that exact control. The first match wins, and an unknown sender
				' changes nothing.
				If IsTableOptionSelected = (MySender Is MenuPivotDisplaySimple) Then
					' Display-mode branches set the mode without calling RefreshPivotTable, unlike
					' the show/hide branches below.
					MyPivotTable.DisplayMode = PivotDisplayMode.Simple
				ElseIf IsTableOptionSelected = (MySender Is MenuPivotDisplayPivot) Then
					MyPivotTable.DisplayMode = PivotDisplayMode.Pivot
				ElseIf IsTableOptionSelected = (MySender Is MenuPivotDisplayTable) Then
					MyPivotTable.DisplayMode = PivotDisplayMode.Table
				ElseIf IsTableOptionSelected = (MySender Is MenuPivotShowHideHeaders) Then
					' The show/hide branches flip the table's current flag rather than reading the
					' check box's Checked state, then redraw the table through RefreshPivotTable.
					MyPivotTable.ShowHeaders = Not MyPivotTable.ShowHeaders
					RefreshPivotTable(MyPivotTable)
				ElseIf IsTableOptionSelected = (MySender Is MenuPivotShowHideRows) Then
					MyPivotTable.ShowFixedRows = Not MyPivotTable.ShowFixedRows
					RefreshPivotTable(MyPivotTable)
				ElseIf IsTableOptionSelected = (MySender Is MenuPivotShowHideColumns) Then
					MyPivotTable.ShowFixedColumns = Not MyPivotTable.ShowFixedColumns
					RefreshPivotTable(MyPivotTable)
				End If
			End If
		End If

	End Sub


	''' <summary>
	''' Opens the table options dialog for the selected pivot table, passing the application
	''' repository for this form.
	''' </summary>
	Private Sub RSBPivotOptions_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
		If MySender IsNot Nothing Then

			Dim MyPivotTable As PivotTable = CType(SelectedWindow, PivotTable)

			If MyPivotTable IsNot Nothing Then
				Using Form_TableOptions As New Cydalio.Win.OLAP.Source.FormTableOptions(MyPivotTable, AppRepository(Me))
					' Options are loaded into the dialog before it is shown, so it opens with the
					' table's current settings.
					Form_TableOptions.InitialiseOptions()
					' ApplyOptions runs only when the dialog is confirmed.
					If Form_TableOptions.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
						Form_TableOptions.ApplyOptions()
					End If
					' Close runs whether the dialog was confirmed or cancelled; the Using block
					' then disposes the dialog.
					Form_TableOptions.Close()
				End Using
			End If
		End If

	End Sub
End Class
