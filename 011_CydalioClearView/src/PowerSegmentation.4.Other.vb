' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.4.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Olap

Partial Public Class PowerSegmentation

	''' <summary>
	''' Sets up the form in order: icon, dock tabs, parser and localization, the three segment tabs,
	''' then the grid, chart and report panels. It then passes ParserBuilder to the panels, sets
	''' tooltips, and rebuilds the measure-group buttons. Language setup runs last.
	''' </summary>
	Friend Sub InitialiseControls()
		Dim MyButton As C1.Win.C1Ribbon.RibbonButton
		Dim MyMeasureGroup As MeasureGroup
		Dim MyPanel As Cydalio.Win.Controls.SmartPanel
		Dim MyType As Type
		Dim MyStream As IO.Stream
		Dim MyAssembly As Reflection.Assembly
		Dim MyIcon As Icon

		' Assign custom icon
		Try
			MyAssembly = System.Reflection.Assembly.GetExecutingAssembly
			MyStream = MyAssembly.GetManifestResourceStream("PowerPanels24.ico")
			' When the resource is missing the stream is Nothing and creating the Icon throws; the
			' Catch keeps the default icon.
			MyIcon = New Icon(MyStream)
			If Not (MyIcon Is Nothing) Then
				Me.Icon = MyIcon
			End If
		Catch Ex As System.Exception
		End Try

		Me.tabSmartDockControl.SelectedIndex = 0
		Me.tabSmartDockControl.AutoHiding = False

		Me.ReportBuilder.SetParserBuilder(Me.ParserBuilder)
		Me.ReportBuilder.SetLocalization(Me.Localization)

		' Segment controls
		Me.NominalSegment.Reset()
		Me.OrdinalSegment.Reset()
		Me.CountSegment.Reset()

		Me.tabNominal.Controls.Add(Me.NominalSegment)
		Me.tabOrdinal.Controls.Add(Me.OrdinalSegment)
		Me.tabCount.Controls.Add(Me.CountSegment)

		Me.tabNominal.ImageIndex = 50
		Me.tabOrdinal.ImageIndex = 46
		Me.tabCount.ImageIndex = 92

		' Grid, chart and report panels
		Me.pnlGrid.Controls.Add(Me.PowerGrid)
		' Each view is added to its panel before SetContainer and Init are called, and only then
		' is the panel shown.
		Me.PowerGrid.SetContainer(Me.pnlGrid)
		Me.PowerGrid.Init()
		Me.pnlGrid.Visible = True

		Me.pnlChart.Controls.Add(Me.PowerChart)
		Me.PowerChart.SetContainer(Me.pnlChart)
		Me.PowerChart.Init()
		Me.pnlChart.Visible = True

		Me.pnlReport.Controls.Add(Me.PowerReport)
		Me.PowerReport.SetContainer(Me.pnlReport)
		Me.PowerReport.Init()
		Me.pnlReport.Visible = True

		Me.docManagerMain.SetParserBuilder(Me.ParserBuilder)
		Me.pnlSelect.SetParserBuilder(Me.ParserBuilder)

		For Each MyPanel In Me.docManagerMain.Panels
			MyPanel.SetParserBuilder(Me.ParserBuilder)
			If MyPanel.Controls.Count > 0 Then
				' Only the first child control is checked for IColorSchema, by looking up the
				' interface by its full type name.
				MyType = MyPanel.Controls(0).GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).ToString)
				If MyType IsNot Nothing AndAlso MyType.IsInterface Then
					CType(MyPanel.Controls(0), Cydalio.Common.IColorSchema).SetColorSchema(Me.ParserBuilder)
				End If
			End If
		Next

		Me.InitialiseSuperToolTip()

		' Clearing first keeps repeated calls from adding the same buttons twice.
		Me.btnGroupPanel.Items.Clear()

		' Show measure groups
		Try
			If Not Me.pCube Is Nothing AndAlso Me.pCube.MeasureGroups.Count > 0 Then
				Dim MyLevel As Level = Me.pCube.DefaultLevel
				' Exit Try leaves the block with no buttons when the cube has no default level.
				If MyLevel Is Nothing Then Exit Try

				Dim MyMeasureGroups As MeasureGroups = MyLevel.MeasureGroups
				If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then	 ' Add Measure Groups
					For Each MyMeasureGroup In MyMeasureGroups
						' A group gets a button only when GetAttributeFromSource(False) returns a
						' non-empty collection.
						If MyMeasureGroup.GetAttributeFromSource(False) IsNot Nothing AndAlso MyMeasureGroup.GetAttributeFromSource(False).Count > 0 Then
							MyButton = New C1.Win.C1Ribbon.RibbonButton(MyMeasureGroup.UniqueName)
							AddHandler MyButton.Click, AddressOf Me.OnMeasureGroupSelected
							Me.btnGroupPanel.Items.Add(MyButton)
							' The Tag holds the group so OnMeasureGroupSelected can tell which one
							' was clicked.
							MyButton.Tag = MyMeasureGroup
						End If
					Next

					' "All" is added only when at least one group button exists. It goes first and
					' starts selected. For example, three groups of which two have attributes give
					' the buttons All, then those two groups. Its Tag is the whole MeasureGroups
					' collection.
					If Me.btnGroupPanel.Items.Count > 0 Then	 ' Add All
						MyButton = New C1.Win.C1Ribbon.RibbonButton("All")
						AddHandler MyButton.Click, AddressOf Me.OnMeasureGroupSelected
						MyButton.Tag = MyMeasureGroups
						Me.btnGroupPanel.Items.Insert(0, MyButton)
						Me.btnGroupPanel.SelectedItem = MyButton
					End If
				End If
			End If
		Catch Ex As System.Exception
		End Try

		' Language texts are applied only when a language other than pptNone is set.
		If Me.LanguageManager.LanguageType <> Cydalio.Common.Constants.LanguageEnum.pptNone Then
			Me.InitialiseLanguage()
		End If

	End Sub

	''' <summary>
	''' Chooses by the exact type of the button's Tag. The MeasureGroups collection from "All"
	''' resets all three segment controls, and a single MeasureGroup is passed to all three. In both
	''' cases the clicked button becomes the selected one. Any other sender or Tag is ignored.
	''' </summary>
	Private Sub OnMeasureGroupSelected(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		Dim MyButton As C1.Win.C1Ribbon.RibbonButton

		If Not MySender Is Nothing Then
			MyButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
			If Not MyButton Is Nothing Then
				If Not MyButton.Tag Is Nothing Then
					If MyButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroups) Then
						Try
							' A failure here skips the remaining resets and is dropped, but the
							' button is still selected below.
							Me.NominalSegment.Reset()
							Me.OrdinalSegment.Reset()
							Me.CountSegment.Reset()
						Catch Ex As System.Exception
						End Try

						Me.btnGroupPanel.SelectedItem = MyButton

					ElseIf MyButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup) Then
						Try
							' Each segment control gets the same group. A failure skips the rest
							' of the three and is dropped.
							Me.NominalSegment.SetMeasureGroup(CType(MyButton.Tag, Cydalio.Connectors.Olap.MeasureGroup))
							Me.OrdinalSegment.SetMeasureGroup(CType(MyButton.Tag, Cydalio.Connectors.Olap.MeasureGroup))
							Me.CountSegment.SetMeasureGroup(CType(MyButton.Tag, Cydalio.Connectors.Olap.MeasureGroup))
						Catch Ex As System.Exception
						End Try

						Me.btnGroupPanel.SelectedItem = MyButton
					End If
				End If
			End If
		End If
	End Sub

End Class
