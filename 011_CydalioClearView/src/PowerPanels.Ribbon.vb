' Builds and synchronises the snapshot groups of the PowerPanels ribbon form.
' InitialiseSnapshotMenus creates each group's combo boxes, toolbars and toggles only while that
' group is still empty, and wires their clicks to handlers defined elsewhere in the class. On
' every call it refills the measure list from the current pivot table. It then reads the pivot
' table's snapshot setter to decide which toggle is checked and which groups are visible, loads
' the matching colours or status icons into the ribbon, and asks the pivot table to redraw. The
' form-level flag mvarSnapshotChanged is held True for the length of the call and cleared on every
' return path.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Snapshot Ribbon Code"

	' Set the snapshot menus
	Private Sub InitialiseSnapshotMenus()
		Dim lvarCalculationButton As RibbonButton
		Dim lvarCalculationLabel As RibbonLabel
		Dim lvarCalculationItem As RibbonItem
		Dim lvarIconButton As RibbonButton
		Dim lvarIconLabel As RibbonLabel
		Dim lvarIconItem As RibbonItem
		Dim lvarColorButton As RibbonButton
		Dim lvarColorLabel As RibbonLabel
		Dim lvarColorItem As RibbonItem
		Dim lvarViewButton As RibbonButton
		Dim lvarViewLabel As RibbonLabel
		Dim lvarButtonsFound As Boolean
		Dim lvarViewItem As RibbonItem
		Dim lvarPivotMeasures As PivotMeasures
		Dim lvarPivotMeasure As PivotMeasure
		Dim lvarSelectedColor As RibbonButton
		Dim lvarColorState As SnapshotSimpleColors
		Dim lvarSelectedIcon As RibbonButton
		Dim lvarIconState As SnapshotSimpleIcons
		Dim lvarSelectedIconItem As RibbonItem
		Dim lvarSelectedMeasure As RibbonButton

		' The flag is raised before any ribbon item is touched and cleared on each of the eight
		' return paths below, so it is True exactly while the menus are being rebuilt or
		' resynchronised (barring an exception).
		mvarSnapshotChanged = True

		' Snapshot calculations and snapshot type
		If RGSnapshotCalculations.Items.Count = 0 Then
			' This block is built only once. On later calls the group already holds its combo box
			' and toolbar, so the block is skipped and the controls and their Click handlers are
			' not added a second time, which would make each click fire twice.
			RCBSimpleCalculations = New RibbonComboBox
			RCBSimpleCalculations.DropDownStyle = RibbonComboBoxStyle.DropDownList
			RCBSimpleCalculations.MaxDropDownItems = 15
			RCBSimpleCalculations.TextAreaWidth = 150
			' Snapshot calculations label
			lvarCalculationLabel = New RibbonLabel("Snapshot calculations")
			' Each combo box in this method starts with an untagged label followed by buttons
			' whose Tag carries an enum value. The first button added becomes the default
			' selection.
			lvarCalculationButton = New RibbonButton("Updated above Current")
			lvarCalculationButton.Tag = SnapshotViews.UpdatedOverCurrent
			RCBSimpleCalculations.Items.Add(lvarCalculationLabel)
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			RCBSimpleCalculations.SelectedItem = lvarCalculationButton
			lvarCalculationButton = New RibbonButton("Current above Updated")
			lvarCalculationButton.Tag = SnapshotViews.CurrentOverUpdated
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Difference (Current - Updated)")
			lvarCalculationButton.Tag = SnapshotViews.Difference
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Difference In % (Current - Updated)/Current")
			lvarCalculationButton.Tag = SnapshotViews.DifferencePercent
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Ratio (Current/Updated)")
			lvarCalculationButton.Tag = SnapshotViews.Ratio
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Markup (Current - Updated)/Updated")
			lvarCalculationButton.Tag = SnapshotViews.Markup
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Current")
			lvarCalculationButton.Tag = SnapshotViews.Current
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			lvarCalculationButton = New RibbonButton("Updated")
			lvarCalculationButton.Tag = SnapshotViews.Updated
			RCBSimpleCalculations.Items.Add(lvarCalculationButton)
			' Assign handler snapshot calculations
			For Each lvarCalculationItem In RCBSimpleCalculations.Items
				If lvarCalculationItem.Tag IsNot Nothing Then
					If lvarCalculationItem.Tag.GetType Is GetType(SnapshotViews) Then
						lvarCalculationButton = TryCast(lvarCalculationItem, RibbonButton)
						If lvarCalculationButton IsNot Nothing Then
							AddHandler lvarCalculationButton.Click, AddressOf OnSimpleSelection
						End If
					End If
				End If
			Next
			' Show
			RTBMenus = New RibbonToolBar
			lvarCalculationLabel = New RibbonLabel("Show")
			' Snapshot Type
			RTBNone = New RibbonToggleButton
			RTBNone.Text = My.Resources.SnapshotNone
			RTBSimple = New RibbonToggleButton
			RTBSimple.Text = My.Resources.SnapshotSimple
			RTBIcons = New RibbonToggleButton
			RTBIcons.Text = "Icons"
			RTBMenus.Items.Add(lvarCalculationLabel)
			RTBMenus.Items.Add(New RibbonSeparator)
			RTBMenus.Items.Add(RTBNone)
			RTBMenus.Items.Add(New RibbonSeparator)
			RTBMenus.Items.Add(RTBSimple)
			RTBMenus.Items.Add(New RibbonSeparator)
			RTBMenus.Items.Add(RTBIcons)
			RGSnapshotCalculations.Items.Add(RCBSimpleCalculations)
			RGSnapshotCalculations.Items.Add(RTBMenus)
			' All three toggles share OnRibbonItemClick.
			AddHandler RTBNone.Click, AddressOf OnRibbonItemClick
			AddHandler RTBSimple.Click, AddressOf OnRibbonItemClick
			AddHandler RTBIcons.Click, AddressOf OnRibbonItemClick
		End If

		' Icon Sets
		If RGSnapshotIconSets.Items.Count = 0 Then
			' The icon-set group is built once and left hidden. It is only shown further down,
			' when the setter type is Icons.
			RCBSimpleIcons = New RibbonComboBox
			RCBSimpleIcons.DropDownStyle = RibbonComboBoxStyle.DropDownList
			RCBSimpleIcons.MaxDropDownItems = 15
			RCBSimpleIcons.TextAreaWidth = 150
			lvarIconLabel = New RibbonLabel("Icon sets")
			' Icons
			lvarIconButton = New RibbonButton("Cylinder")
			lvarIconButton.Tag = SnapshotSimpleIcons.Cylinder
			RCBSimpleIcons.Items.Add(lvarIconLabel)
			RCBSimpleIcons.Items.Add(lvarIconButton)
			RCBSimpleIcons.SelectedItem = lvarIconButton
			lvarIconButton = New RibbonButton("Face")
			lvarIconButton.Tag = SnapshotSimpleIcons.Face
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Guage")
			lvarIconButton.Tag = SnapshotSimpleIcons.Gauge
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Reverse Guage")
			lvarIconButton.Tag = SnapshotSimpleIcons.ReverseGauge
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Road Sign")
			lvarIconButton.Tag = SnapshotSimpleIcons.RoadSign
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Shape")
			lvarIconButton.Tag = SnapshotSimpleIcons.Shape
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Thermometer")
			lvarIconButton.Tag = SnapshotSimpleIcons.Thermometer
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Traffic Light")
			lvarIconButton.Tag = SnapshotSimpleIcons.TrafficLight
			RCBSimpleIcons.Items.Add(lvarIconButton)
			lvarIconButton = New RibbonButton("Variance")
			lvarIconButton.Tag = SnapshotSimpleIcons.Variance
			RCBSimpleIcons.Items.Add(lvarIconButton)
			' Assign Handler
			For Each lvarIconItem In RCBSimpleIcons.Items
				If lvarIconItem.Tag IsNot Nothing Then
					If lvarIconItem.Tag.GetType Is GetType(SnapshotSimpleIcons) Then
						lvarIconButton = TryCast(lvarIconItem, RibbonButton)
						If lvarIconButton IsNot Nothing Then
							AddHandler lvarIconButton.Click, AddressOf OnSimpleSelection
						End If
					End If
				End If
			Next
			' Status icons
			RTBSimpleIcons = New RibbonToolBar
			lvarIconLabel = New RibbonLabel("Status")
			' The status toggles get empty text. Their images are assigned only when a sync finds
			' an Icons setter, so until then they show neither text nor image.
			RTBIconDown = New RibbonToggleButton
			RTBIconDown.Text = ""
			RTBIconFlat = New RibbonToggleButton
			RTBIconFlat.Text = ""
			RTBIconUp = New RibbonToggleButton
			RTBIconUp.Text = ""
			RTBSimpleIcons.Items.Add(lvarIconLabel)
			RTBSimpleIcons.Items.Add(New RibbonSeparator)
			RTBSimpleIcons.Items.Add(RTBIconDown)
			RTBSimpleIcons.Items.Add(New RibbonSeparator)
			RTBSimpleIcons.Items.Add(RTBIconFlat)
			RTBSimpleIcons.Items.Add(New RibbonSeparator)
			RTBSimpleIcons.Items.Add(RTBIconUp)
			RGSnapshotIconSets.Items.Add(RCBSimpleIcons)
			RGSnapshotIconSets.Items.Add(RTBSimpleIcons)
			RGSnapshotIconSets.Visible = False
		End If

		' Simple Snapshot Colors Ribbon
		If RGSnapshotColors.Items.Count = 0 Then
			' The selected entry (positive, negative or no change) decides which fore/back colour
			' pair of the snapshot setter is loaded into the two pickers further down. It defaults
			' to Positive on first build.
			RCBSimpleColors = New RibbonComboBox
			RCBSimpleColors.DropDownStyle = RibbonComboBoxStyle.DropDownList
			RCBSimpleColors.MaxDropDownItems = 15
			RCBSimpleColors.TextAreaWidth = 150
			lvarColorLabel = New RibbonLabel("Simple Highlighting")
			' Positive Values
			lvarColorButton = New RibbonButton("Positive")
			lvarColorButton.Tag = SnapshotSimpleColors.Positive
			RCBSimpleColors.Items.Add(lvarColorLabel)
			RCBSimpleColors.Items.Add(lvarColorButton)
			RCBSimpleColors.SelectedItem = lvarColorButton
			' Negative Values
			lvarColorButton = New RibbonButton("Negative")
			lvarColorButton.Tag = SnapshotSimpleColors.Negative
			RCBSimpleColors.Items.Add(lvarColorButton)
			' No change
			lvarColorButton = New RibbonButton("No change")
			lvarColorButton.Tag = SnapshotSimpleColors.None
			RCBSimpleColors.Items.Add(lvarColorButton)
			' Assign handler snapshot colors
			For Each lvarColorItem In RCBSimpleColors.Items
				If lvarColorItem.Tag IsNot Nothing Then
					If lvarColorItem.Tag.GetType Is GetType(SnapshotSimpleColors) Then
						lvarColorButton = TryCast(lvarColorItem, RibbonButton)
						If lvarColorButton IsNot Nothing Then
							AddHandler lvarColorButton.Click, AddressOf OnSimpleSelection
						End If
					End If
				End If
			Next
			' Simple Snapshot Foreground color
			RCBSimpleForeColor = New RibbonColorPicker
			' The picker images come from fixed positions in ImageList16, so reordering that image
			' list changes them.
			RCBSimpleForeColor.SmallImage = ImageList16.Images(31)
			RCBSimpleForeColor.Name = "RCBSimpleForeColor"
			RCBSimpleForeColor.ToolTip = My.Resources.SnapshotForeColor
			' Outer background of simple snapshot pane
			RCBSimpleBackColor = New RibbonColorPicker
			RCBSimpleBackColor.SmallImage = ImageList16.Images(32)
			RCBSimpleBackColor.Name = "RCBSimpleBackColor"
			RCBSimpleBackColor.ToolTip = My.Resources.SnapshotBackColor
			RTBSimpleColors = New RibbonToolBar
			RTBSimpleColors.Items.Add(RCBSimpleForeColor)
			RTBSimpleColors.Items.Add(New RibbonSeparator)
			RTBSimpleColors.Items.Add(RCBSimpleBackColor)
			' Both pickers report colour changes to the same OnSelectedColor handler.
			AddHandler RCBSimpleForeColor.SelectedColorChanged, AddressOf OnSelectedColor
			AddHandler RCBSimpleBackColor.SelectedColorChanged, AddressOf OnSelectedColor
			RGSnapshotColors.Items.Add(RCBSimpleColors)
			RGSnapshotColors.Items.Add(RTBSimpleColors)
			RGSnapshotColors.Visible = False
		End If

		' Simple Snapshot View Options
		If RGSnapshotView.Items.Count = 0 Then
			' The view group's "Show only" combo reuses the SnapshotSimpleColors values as tags,
			' but routes clicks to OnSimpleView rather than OnSimpleSelection. The group also
			' holds the measure toolbar, whose combo is left empty here and filled below on every
			' call.
			RTBSimpleView = New RibbonToolBar
			RCBSimpleView = New RibbonComboBox
			RCBSimpleView.DropDownStyle = RibbonComboBoxStyle.DropDownList
			RCBSimpleView.MaxDropDownItems = 15
			RCBSimpleView.TextAreaWidth = 150
			lvarViewLabel = New RibbonLabel("Show only")
			lvarViewButton = New RibbonButton("Positive values")
			lvarViewButton.Tag = SnapshotSimpleColors.Positive
			RCBSimpleView.Items.Add(lvarViewLabel)
			RCBSimpleView.Items.Add(lvarViewButton)
			RCBSimpleView.SelectedItem = lvarViewButton
			lvarViewButton = New RibbonButton("Negative values")
			lvarViewButton.Tag = SnapshotSimpleColors.Negative
			RCBSimpleView.Items.Add(lvarViewButton)
			lvarViewButton = New RibbonButton("No change")
			lvarViewButton.Tag = SnapshotSimpleColors.None
			RCBSimpleView.Items.Add(lvarViewButton)
			' Assign handler snapshot view
			For Each lvarViewItem In RCBSimpleView.Items
				If lvarViewItem.Tag IsNot Nothing Then
					If lvarViewItem.Tag.GetType Is GetType(SnapshotSimpleColors) Then
						lvarViewButton = TryCast(lvarViewItem, RibbonButton)
						If lvarViewButton IsNot Nothing Then
							AddHandler lvarViewButton.Click, AddressOf OnSimpleView
						End If
					End If
				End If
			Next
			' Simple Snapshot Display options
			RBSimpleDisplay = New RibbonButton
			RBSimpleDisplay.Text = My.Resources.SnapshotSimpleDisplay
			' View label
			lvarViewLabel = New RibbonLabel("View")
			RTBSimpleView.Items.Add(lvarViewLabel)
			RTBSimpleView.Items.Add(New RibbonSeparator)
			' View options
			RTBSimpleView.Items.Add(RCBSimpleView)
			RTBSimpleView.Items.Add(New RibbonSeparator)
			RTBSimpleView.Items.Add(RBSimpleDisplay)
			AddHandler RBSimpleDisplay.Click, AddressOf OnRibbonSimpleDisplay
			' Measures
			RTBSimpleMeasures = New RibbonToolBar
			RCBSimpleMeasures = New RibbonComboBox
			RCBSimpleMeasures.DropDownStyle = RibbonComboBoxStyle.DropDownList
			RCBSimpleMeasures.MaxDropDownItems = 15
			RCBSimpleMeasures.TextAreaWidth = 150
			' Measures label
			lvarViewLabel = New RibbonLabel("Measure")
			RTBSimpleMeasures.Items.Add(lvarViewLabel)
			RTBSimpleMeasures.Items.Add(New RibbonSeparator)
			' Measures list
			RTBSimpleMeasures.Items.Add(RCBSimpleMeasures)
			' The measures toolbar is added before the view toolbar, so it comes first in the
			' group.
			RGSnapshotView.Items.Add(RTBSimpleMeasures)
			RGSnapshotView.Items.Add(RTBSimpleView)
			RGSnapshotView.Visible = False
		End If
		' The measure list is refilled from the current pivot table on every call, and the
		' selected measure stays selected when that table has a measure of the same name.
		' With no pivot table or no measures it stays empty and nothing is selected.
		' Otherwise the first measure becomes the selection.
		lvarSelectedMeasure = TryCast(RCBSimpleMeasures.SelectedItem, RibbonButton)
		' Clearing drops the old buttons, so the earlier selection survives only through the text
		' captured just above.
		RCBSimpleMeasures.Items.Clear()
		lvarButtonsFound = False
		If Me.PivotTable IsNot Nothing AndAlso Me.PivotTable.PivotData IsNot Nothing Then
			lvarPivotMeasures = CType(Me.PivotTable.PivotData.PivotMeasures, PivotMeasures)
			If lvarPivotMeasures IsNot Nothing AndAlso lvarPivotMeasures.Count > 0 Then
				For Each lvarPivotMeasure In lvarPivotMeasures
					' Selection Menu Option
					lvarViewButton = New RibbonButton(CStr(lvarPivotMeasure.Name))
					' Here the Tag holds the PivotMeasure itself, not an enum value as in the
					' other combo boxes.
					lvarViewButton.Tag = lvarPivotMeasure
					RCBSimpleMeasures.Items.Add(lvarViewButton)
					' Select the first measure
					If Not lvarButtonsFound Then
						lvarButtonsFound = True
						RCBSimpleMeasures.SelectedItem = lvarViewButton
					End If
					' The comparison runs for every button, so if several measures share the
					' previous name, the last of them ends up selected.
					If lvarSelectedMeasure IsNot Nothing AndAlso lvarSelectedMeasure.Text = lvarViewButton.Text Then
						RCBSimpleMeasures.SelectedItem = lvarViewButton
					End If
				Next
			End If
		End If

		' Every group is hidden and every toggle unchecked before syncing. So with no pivot table,
		' or with a setter type outside the three cases below, the colour, view and icon-set
		' groups stay hidden and no toggle is checked.
		RGSnapshotColors.Visible = False
		RGSnapshotView.Visible = False
		RGSnapshotIconSets.Visible = False
		RTBSimple.Checked = False
		RTBNone.Checked = False
		RTBIcons.Checked = False

		If Me.PivotTable Is Nothing Then
			mvarSnapshotChanged = False
			Return
		End If

		' Simple Snapshot Setter type
		Select Case Me.PivotTable.SnapShotSetter.Type
			Case SnapShotSetterType.None
				RTBNone.Checked = True
			Case SnapShotSetterType.Simple
				RTBSimple.Checked = True
			Case SnapShotSetterType.Icons
				RTBIcons.Checked = True
		End Select
		RGSnapshotColors.Visible = RTBSimple.Checked
		RGSnapshotIconSets.Visible = RTBIcons.Checked
		RGSnapshotView.Visible = RTBSimple.Checked OrElse RTBIcons.Checked

		' Current colors
		If RGSnapshotColors.Visible Then
			' At most one toggle is checked, so the colour and icon-set groups are never visible
			' together and an early return here cannot skip the icon section. Unlike the icon set,
			' the value class comes from the combo box rather than from the setter.
			lvarSelectedColor = CType(RCBSimpleColors.SelectedItem, RibbonButton)
			If lvarSelectedColor Is Nothing Then
				mvarSnapshotChanged = False
				Return
			End If
			' A selection without an enum tag of the expected type ends the sync, with the flag
			' cleared first so it is not left set.
			If lvarSelectedColor.Tag Is Nothing Then
				mvarSnapshotChanged = False
				Return
			End If
			If Not lvarSelectedColor.Tag.GetType Is GetType(SnapshotSimpleColors) Then
				mvarSnapshotChanged = False
				Return
			End If
			lvarColorState = CType(lvarSelectedColor.Tag, SnapshotSimpleColors)
			' For example, with Negative chosen, the fore and back pickers show the setter's
			' NegativeFore and NegativeBack colours. The pickers only display the setter's values
			' here; nothing is written back to it.
			Select Case lvarColorState
				Case SnapshotSimpleColors.Positive
					RCBSimpleForeColor.Color = Me.PivotTable.SnapShotSetter.PositiveFore
					RCBSimpleBackColor.Color = Me.PivotTable.SnapShotSetter.PositiveBack
				Case SnapshotSimpleColors.Negative
					RCBSimpleForeColor.Color = Me.PivotTable.SnapShotSetter.NegativeFore
					RCBSimpleBackColor.Color = Me.PivotTable.SnapShotSetter.NegativeBack
				Case SnapshotSimpleColors.None
					RCBSimpleForeColor.Color = Me.PivotTable.SnapShotSetter.NoneFore
					RCBSimpleBackColor.Color = Me.PivotTable.SnapShotSetter.NoneBack
			End Select
			If Me.PivotTable IsNot Nothing Then
				' Once the ribbon reflects the setter, the pivot table redraws its snapshot images
				' and is refreshed.
				Me.PivotTable.DisplaySnapshotImage()
				Me.PivotTable.Refresh()
			End If
		End If

		' Current icons
		If RGSnapshotIconSets.Visible Then
			' Here the setter drives the combo box: the loop selects the button whose tag equals
			' SnapShotSetter.Icons. If none matches, the previous selection, or Cylinder after the
			' first build, remains.
			For Each lvarSelectedIconItem In RCBSimpleIcons.Items
				If lvarSelectedIconItem.Tag IsNot Nothing Then
					If lvarSelectedIconItem.Tag.GetType Is GetType(SnapshotSimpleIcons) Then
						lvarSelectedIcon = TryCast(lvarSelectedIconItem, RibbonButton)
						If lvarSelectedIcon IsNot Nothing Then
							If CType(lvarSelectedIcon.Tag, SnapshotSimpleIcons) = Me.PivotTable.SnapShotSetter.Icons Then
								RCBSimpleIcons.SelectedItem = lvarSelectedIcon
								Exit For
							End If
						End If
					End If
				End If
			Next
			' The same three guards as for the colour selection apply, each ending the sync with
			' the flag cleared.
			lvarSelectedIcon = CType(RCBSimpleIcons.SelectedItem, RibbonButton)
			If lvarSelectedIcon Is Nothing Then
				mvarSnapshotChanged = False
				Return
			End If
			If lvarSelectedIcon.Tag Is Nothing Then
				mvarSnapshotChanged = False
				Return
			End If
			If Not lvarSelectedIcon.Tag.GetType Is GetType(SnapshotSimpleIcons) Then
				mvarSnapshotChanged = False
				Return
			End If
			lvarIconState = CType(lvarSelectedIcon.Tag, SnapshotSimpleIcons)
			' Each icon set maps to three fixed ImageList16 entries, one each for the down, flat
			' and up toggles. Adding or moving images in that list shifts what these toggles show.
			Select Case lvarIconState
				Case SnapshotSimpleIcons.Cylinder
					RTBIconDown.SmallImage = ImageList16.Images(141)
					RTBIconFlat.SmallImage = ImageList16.Images(142)
					RTBIconUp.SmallImage = ImageList16.Images(140)
				Case SnapshotSimpleIcons.Face
					RTBIconDown.SmallImage = ImageList16.Images(144)
					RTBIconFlat.SmallImage = ImageList16.Images(145)
					RTBIconUp.SmallImage = ImageList16.Images(143)
				Case SnapshotSimpleIcons.Gauge
					RTBIconDown.SmallImage = ImageList16.Images(132)
					RTBIconFlat.SmallImage = ImageList16.Images(133)
					RTBIconUp.SmallImage = ImageList16.Images(131)
				Case SnapshotSimpleIcons.ReverseGauge
					RTBIconDown.SmallImage = ImageList16.Images(135)
					RTBIconFlat.SmallImage = ImageList16.Images(136)
					RTBIconUp.SmallImage = ImageList16.Images(134)
				Case SnapshotSimpleIcons.RoadSign
					RTBIconDown.SmallImage = ImageList16.Images(129)
					RTBIconFlat.SmallImage = ImageList16.Images(130)
					RTBIconUp.SmallImage = ImageList16.Images(128)
				Case SnapshotSimpleIcons.Shape
					RTBIconDown.SmallImage = ImageList16.Images(123)
					RTBIconFlat.SmallImage = ImageList16.Images(124)
					RTBIconUp.SmallImage = ImageList16.Images(122)
				Case SnapshotSimpleIcons.Thermometer
					RTBIconDown.SmallImage = ImageList16.Images(138)
					RTBIconFlat.SmallImage = ImageList16.Images(139)
					RTBIconUp.SmallImage = ImageList16.Images(137)
				Case SnapshotSimpleIcons.TrafficLight
					RTBIconDown.SmallImage = ImageList16.Images(126)
					RTBIconFlat.SmallImage = ImageList16.Images(127)
					RTBIconUp.SmallImage = ImageList16.Images(125)
				Case SnapshotSimpleIcons.Variance
					RTBIconDown.SmallImage = ImageList16.Images(147)
					RTBIconFlat.SmallImage = ImageList16.Images(148)
					RTBIconUp.SmallImage = ImageList16.Images(146)
			End Select
			If Me.PivotTable IsNot Nothing Then
				' This is the same redraw as on the colour path, reached only when the setter type
				' is Icons.
				Me.PivotTable.DisplaySnapshotImage()
				Me.PivotTable.Refresh()
			End If
		End If

		' This is normal completion; the flag returns to False here, as it does on every early
		' return.
		mvarSnapshotChanged = False

	End Sub
#End Region

End Class
