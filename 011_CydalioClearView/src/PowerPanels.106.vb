' Builds the sparkline ribbon controls once, on demand, and fills five existing ribbon groups:
' position and series, rank and data, chart type, shown points, and colors. The new items are kept
' in form fields so that later code can read their state. Every interactive item is routed to the
' single handler OnSparklineClick, and the color picker reaches it through its color-change event.
' The color-role combo tags each entry with a SparklineColors value, and a final loop uses that
' tag to decide which entries get the handler. The color picker starts from the color held in
' SparklineSettings.
Imports Microsoft.VisualBasic
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Sparkline"
    ''' <summary>
    ''' Builds the sparkline controls and wires them to the shared handler; a non-empty position
    ''' group marks the work as already done.
    ''' </summary>
    Private Sub CreateSparklinesMenu()
        Dim button As C1.Win.C1Ribbon.RibbonButton
        Dim label As C1.Win.C1Ribbon.RibbonLabel

        ' A second run would create fresh controls, add a second set of items to every group and
        ' attach more handlers, so an item count above zero ends the method at once.
        If Me.RGSparklinePivotTable.Items.Count > 0 Then Return

        'Position and series
        Me.RTBSparklineLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineRight = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTop = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RCBSparklineSeries = New C1.Win.C1Ribbon.RibbonComboBox

        ' Position captions come from resources, while the remaining groups below use literal
        ' English captions.
        Me.RTBSparklineLeft.Text = My.Resources.SparklineLeft
        Me.RTBSparklineRight.Text = My.Resources.SparklineRight
        Me.RTBSparklineTop.Text = My.Resources.SparklineTop
        Me.RTBSparklineBottom.Text = My.Resources.SparklineBottom

        ' Each item's Name is set to the same text as the field that holds it.
        Me.RTBSparklineLeft.Name = "RTBSparklineLeft"
        Me.RTBSparklineRight.Name = "RTBSparklineRight"
        Me.RTBSparklineTop.Name = "RTBSparklineTop"
        Me.RTBSparklineBottom.Name = "RTBSparklineBottom"
        Me.RCBSparklineSeries.Name = "RCBSparklineSeries"
        ' DropDownList lets the user pick only an existing entry and not type free text; this
        ' method adds no entries to the series combo, so it starts empty.
        Me.RCBSparklineSeries.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList

        ' The order of the Add calls is the on-screen order; the separators split left/right from
        ' top/bottom and those from the series combo.
        Me.RGSparklinePivotTable.Items.Add(Me.RTBSparklineLeft)
        Me.RGSparklinePivotTable.Items.Add(Me.RTBSparklineRight)
        Me.RGSparklinePivotTable.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklinePivotTable.Items.Add(Me.RTBSparklineTop)
        Me.RGSparklinePivotTable.Items.Add(Me.RTBSparklineBottom)
        Me.RGSparklinePivotTable.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklinePivotTable.Items.Add(Me.RCBSparklineSeries)

        'Data and rank
        Me.RTBSparklineRankBehaviour = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineRankTrend = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineDataBehaviour = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineDataTrend = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RTBSparklineRankBehaviour.Text = "Rank Behaviour"
        Me.RTBSparklineRankTrend.Text = "Rank Trend"
        Me.RTBSparklineDataBehaviour.Text = "Data Behaviour"
        Me.RTBSparklineDataTrend.Text = "Data Trend"

        Me.RTBSparklineRankBehaviour.Name = "RTBSparklineRankBehaviour"
        Me.RTBSparklineRankTrend.Name = "RTBSparklineRankTrend"
        Me.RTBSparklineDataBehaviour.Name = "RTBSparklineDataBehaviour"
        Me.RTBSparklineDataTrend.Name = "RTBSparklineDataTrend"

        ' Rank pair first, then a separator, then the data pair.
        Me.RGSparklineRankTrend.Items.Add(Me.RTBSparklineRankBehaviour)
        Me.RGSparklineRankTrend.Items.Add(Me.RTBSparklineRankTrend)
        Me.RGSparklineRankTrend.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklineRankTrend.Items.Add(Me.RTBSparklineDataBehaviour)
        Me.RGSparklineRankTrend.Items.Add(Me.RTBSparklineDataTrend)

        'Types
        Me.RTBSparklineTypeLine = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeColumn = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeWinloss = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeArea = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeScatter = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeTrendLine = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBSparklineTypeTrendColumn = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RTBSparklineTypeLine.Text = "Line"
        Me.RTBSparklineTypeColumn.Text = "Column"
        Me.RTBSparklineTypeWinloss.Text = "Win/Loss"
        Me.RTBSparklineTypeArea.Text = "Area"
        Me.RTBSparklineTypeScatter.Text = "Scatter"
        Me.RTBSparklineTypeTrendLine.Text = "Trend Line"
        Me.RTBSparklineTypeTrendColumn.Text = "Trend Column"

        Me.RTBSparklineTypeLine.Name = "RTBSparklineTypeLine"
        Me.RTBSparklineTypeColumn.Name = "RTBSparklineTypeColumn"
        Me.RTBSparklineTypeWinloss.Name = "RTBSparklineTypeWinloss"
        Me.RTBSparklineTypeArea.Name = "RTBSparklineTypeArea"
        Me.RTBSparklineTypeScatter.Name = "RTBSparklineTypeScatter"
        Me.RTBSparklineTypeTrendLine.Name = "RTBSparklineTypeTrendLine"
        Me.RTBSparklineTypeTrendColumn.Name = "RTBSparklineTypeTrendColumn"

        ' Separators sit after Win/Loss and after Scatter, which gives the three clusters.
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeLine)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeColumn)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeWinloss)
        Me.RGSparklineType.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeArea)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeScatter)
        Me.RGSparklineType.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeTrendLine)
        Me.RGSparklineType.Items.Add(Me.RTBSparklineTypeTrendColumn)

        'Sparkline Points
        Me.RTBSparklineShowHigh = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowLow = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowNegative = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowFirst = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowLast = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowMarkers = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RTBSparklineShowAxis = New C1.Win.C1Ribbon.RibbonCheckBox

        Me.RTBSparklineShowHigh.Name = "RTBSparklineShowHigh"
        Me.RTBSparklineShowLow.Name = "RTBSparklineShowLow"
        Me.RTBSparklineShowNegative.Name = "RTBSparklineShowNegative"
        Me.RTBSparklineShowFirst.Name = "RTBSparklineShowFirst"
        Me.RTBSparklineShowLast.Name = "RTBSparklineShowLast"
        Me.RTBSparklineShowMarkers.Name = "RTBSparklineShowMarkers"
        Me.RTBSparklineShowAxis.Name = "RTBSparklineShowAxis"

        Me.RTBSparklineShowHigh.Text = "High Point"
        Me.RTBSparklineShowLow.Text = "Low Point"
        Me.RTBSparklineShowNegative.Text = "Negative Points"
        Me.RTBSparklineShowFirst.Text = "First Point"
        Me.RTBSparklineShowLast.Text = "Last Point"
        Me.RTBSparklineShowMarkers.Text = "Markers"
        Me.RTBSparklineShowAxis.Text = "Axis"

        ' Axis is set apart by a separator, after the six point and marker options.
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowHigh)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowLow)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowNegative)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowFirst)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowLast)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowMarkers)
        Me.RGSparklineShow.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGSparklineShow.Items.Add(Me.RTBSparklineShowAxis)

        'Colors
        Me.RCBSparklineColors = New C1.Win.C1Ribbon.RibbonComboBox
        ' The combo only selects an entry, so free text cannot reach the color-role logic.
        Me.RCBSparklineColors.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
        ' The list holds 2 labels and 12 buttons, 14 entries in all, so a limit of 15 shows all of
        ' them at once.
        Me.RCBSparklineColors.MaxDropDownItems = 15

        ' Labels act as untagged section headings; with no Tag they are skipped by the wiring loop
        ' at the end.
        label = New C1.Win.C1Ribbon.RibbonLabel("Color")
        button = New C1.Win.C1Ribbon.RibbonButton("Sparkline")
        ' The Tag holds the SparklineColors value that names which color role this entry stands
        ' for.
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Sparkline
        Me.RCBSparklineColors.Items.Add(label)
        Me.RCBSparklineColors.Items.Add(button)
        ' The main sparkline role starts selected, so the combo shows a role before the user picks
        ' one.
        Me.RCBSparklineColors.SelectedItem = button

        ' Under the "Markers" heading, one button per color role is added, each tagged with its
        ' SparklineColors value in the same way.
        label = New C1.Win.C1Ribbon.RibbonLabel("Markers")
        Me.RCBSparklineColors.Items.Add(label)
        button = New C1.Win.C1Ribbon.RibbonButton("High")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.High
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Low")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Low
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Marker")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Marker
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("First")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.First
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Last")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Last
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Win")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Win
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Loss")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Loss
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("TrendUp")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.TrendUp
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("TrendDown")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.TrendDown
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Axis")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Axis
        Me.RCBSparklineColors.Items.Add(button)
        button = New C1.Win.C1Ribbon.RibbonButton("Negative")
        button.Tag = Cydalio.Win.OLAP.SparklineColors.Negative
        Me.RCBSparklineColors.Items.Add(button)

        ' The role combo goes into the colors group first, so it appears to the left of the picker
        ' added next.
        Me.RGSparklineColors.Items.Add(Me.RCBSparklineColors)

        ' The picker is seeded from SparklineSettings.Color, so its swatch matches the current
        ' setting when the menu is first built.
        Me.RCBSparklineColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RCBSparklineColor.Color = Me.SparklineSettings.Color
        Me.RCBSparklineColor.Name = "RCBSparklineColor"
        ' The empty Text leaves the picker as a swatch with no caption.
        Me.RCBSparklineColor.Text = ""
        Me.RGSparklineColors.Items.Add(Me.RCBSparklineColor)

        'Handlers
        AddHandler Me.RTBSparklineLeft.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineRight.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTop.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineBottom.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)

        ' Rank and data toggles use the same handler as the position toggles.
        AddHandler Me.RTBSparklineRankBehaviour.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineRankTrend.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineDataBehaviour.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineDataTrend.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)

        ' Each chart-type toggle is wired individually, one AddHandler per field.
        AddHandler Me.RTBSparklineTypeLine.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeColumn.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeWinloss.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeArea.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeScatter.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeTrendLine.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineTypeTrendColumn.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)

        ' The check boxes' Click goes to the same handler as the toggles.
        AddHandler Me.RTBSparklineShowHigh.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowLow.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowNegative.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowFirst.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowLast.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowMarkers.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
        AddHandler Me.RTBSparklineShowAxis.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)

        ' A new picker color raises SelectedColorChanged, not Click, yet it reaches the same
        ' handler as a click does.
        AddHandler Me.RCBSparklineColor.SelectedColorChanged, New System.EventHandler(AddressOf Me.OnSparklineClick)

        ' Rather than one AddHandler per role button, this loop wires every combo entry that
        ' qualifies; for example "High" (Tag SparklineColors.High) is wired, while the "Markers"
        ' label (no Tag) is skipped.
        For Each item As C1.Win.C1Ribbon.RibbonItem In Me.RCBSparklineColors.Items
            ' Checking for Nothing first keeps GetType from being called on the untagged labels.
            If item.Tag IsNot Nothing Then
                ' Only an exact SparklineColors tag qualifies; a tag of any other type, such as a
                ' plain Integer with the same numeric value, does not.
                If item.Tag.GetType() Is GetType(Cydalio.Win.OLAP.SparklineColors) Then
                    ' TryCast yields Nothing for a tagged item that is not a RibbonButton, so such
                    ' an item is skipped and no exception is thrown.
                    button = TryCast(item, C1.Win.C1Ribbon.RibbonButton)
                    If button IsNot Nothing Then
                        AddHandler button.Click, New System.EventHandler(AddressOf Me.OnSparklineClick)
                    End If
                End If
            End If
        Next

    End Sub
#End Region

End Class
