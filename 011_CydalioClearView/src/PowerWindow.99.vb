' Builds the sparkline controls of the ribbon once: position, behaviour, chart type, marker check
' boxes and a colour selector, placed into the existing groups RGSparklineSeries,
' RGSparklineBehaviour, RGSparklineType, RGSparklineShow and RGSparklineColor. The new controls
' are stored in form-level fields rather than locals. All of them send their Click or
' colour-change events to the single handler OnSparklineClick, which must therefore tell the
' controls apart by sender. A repeated call is a no-op once the position group holds items.
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Imaging
Imports System.Security.Principal
Imports System.Data.SqlClient

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports C1FlexGridPrinter
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.Win.C1Input
Imports C1.Win.C1Chart3D

Imports Cydalio.Analytics
Imports Cydalio.ClearView.StringExtension
Imports Cydalio.Common
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Managers
Imports Cydalio.Common.Configuration
Imports Cydalio.Common.Document
Imports Cydalio.Common.Network
Imports Cydalio.AnalyticsEnumerations
Imports Cydalio.Mediator
Imports Cydalio.Security
Imports Cydalio.ServerDataBridge
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.ReportingServices.SSRS
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Utility
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema

#Region " Declarations "

  ''' <summary>
  ''' Creates the sparkline controls, fills the ribbon groups in display order, then attaches every
  ''' handler at the end.
  ''' </summary>
  Private Sub CreateSparklinesMenu()

    Dim l_btn As RibbonButton
    Dim l_lbl As RibbonLabel
    Dim l_item As RibbonItem

    ' The position group is the marker of an earlier build. If it already has items, nothing runs,
    ' so no group gets duplicate controls and no handler is attached twice. Only this one group is
    ' checked, so the method assumes the groups are always filled together.
    If RGSparklineSeries.Items.Count > 0 Then Exit Sub

    ' Sparkline - Position

    RTBSparklineLeft = New RibbonToggleButton()
    RTBSparklineRight = New RibbonToggleButton()
    RTBSparklineTop = New RibbonToggleButton()
    RTBSparklineBottom = New RibbonToggleButton()
    RCBSparklineSeries = New RibbonComboBox()

    ' Position captions come from the ClearViewResources strings, while the behaviour, type,
    ' marker and colour captions below are literal English text.
    RTBSparklineLeft.Text = ClearViewResources.Left
    RTBSparklineRight.Text = ClearViewResources.Right
    RTBSparklineTop.Text = ClearViewResources.Top
    RTBSparklineBottom.Text = ClearViewResources.Bottom

    RTBSparklineLeft.Name = "RTBSparklineLeft"
    RTBSparklineRight.Name = "RTBSparklineRight"
    RTBSparklineTop.Name = "RTBSparklineTop"
    RTBSparklineBottom.Name = "RTBSparklineBottom"

    With RCBSparklineSeries

      .Name = "RCBSparklineSeries"
      ' DropDownList allows only listed entries, with no free text. The combo is added empty here,
      ' so its series entries must be supplied elsewhere before it offers any choice.
      .DropDownStyle = RibbonComboBoxStyle.DropDownList

    End With

    ' The order of Add calls is the order on screen. The separators split left/right from
    ' top/bottom, and the positions from the series combo.
    With RGSparklineSeries.Items

      .Add(RTBSparklineLeft)
      .Add(RTBSparklineRight)
      .Add(New RibbonSeparator())
      .Add(RTBSparklineTop)
      .Add(RTBSparklineBottom)
      .Add(New RibbonSeparator())
      .Add(RCBSparklineSeries)

    End With

    ' Sparkline - Options

    RTBSparklineRankBehaviour = New RibbonToggleButton()
    RTBSparklineRankTrend = New RibbonToggleButton()
    RTBSparklineDataBehaviour = New RibbonToggleButton()
    RTBSparklineDataTrend = New RibbonToggleButton()

    ' These behaviour captions are fixed strings and are not taken from resources.
    RTBSparklineRankBehaviour.Text = "Rank Behaviour"
    RTBSparklineRankTrend.Text = "Rank Trend"
    RTBSparklineDataBehaviour.Text = "Data Behaviour"
    RTBSparklineDataTrend.Text = "Data Trend"

    RTBSparklineRankBehaviour.Name = "RTBSparklineRankBehaviour"
    RTBSparklineRankTrend.Name = "RTBSparklineRankTrend"
    RTBSparklineDataBehaviour.Name = "RTBSparklineDataBehaviour"
    RTBSparklineDataTrend.Name = "RTBSparklineDataTrend"

    With RGSparklineBehaviour.Items

      .Add(RTBSparklineRankBehaviour)
      .Add(RTBSparklineRankTrend)
      .Add(New RibbonSeparator())
      .Add(RTBSparklineDataBehaviour)
      .Add(RTBSparklineDataTrend)

    End With

    ' Sparkline - Type

    RTBSparklineTypeLine = New RibbonToggleButton()
    RTBSparklineTypeColumn = New RibbonToggleButton()
    RTBSparklineTypeWinloss = New RibbonToggleButton()
    RTBSparklineTypeArea = New RibbonToggleButton()
    RTBSparklineTypeScatter = New RibbonToggleButton()
    RTBSparklineTypeTrendLine = New RibbonToggleButton()
    RTBSparklineTypeTrendColumn = New RibbonToggleButton()

    ' Three visual clusters are formed below: Line/Column/Win-Loss, then Area/Scatter, then the
    ' two trend variants, divided by separators.
    RTBSparklineTypeLine.Text = "Line"
    RTBSparklineTypeColumn.Text = "Column"
    RTBSparklineTypeWinloss.Text = "Win/Loss"
    RTBSparklineTypeArea.Text = "Area"
    RTBSparklineTypeScatter.Text = "Scatter"
    RTBSparklineTypeTrendLine.Text = "Trend Line"
    RTBSparklineTypeTrendColumn.Text = "Trend Column"

    RTBSparklineTypeLine.Name = "RTBSparklineTypeLine"
    RTBSparklineTypeColumn.Name = "RTBSparklineTypeColumn"
    RTBSparklineTypeWinloss.Name = "RTBSparklineTypeWinloss"
    RTBSparklineTypeArea.Name = "RTBSparklineTypeArea"
    RTBSparklineTypeScatter.Name = "RTBSparklineTypeScatter"
    RTBSparklineTypeTrendLine.Name = "RTBSparklineTypeTrendLine"
    RTBSparklineTypeTrendColumn.Name = "RTBSparklineTypeTrendColumn"

    With RGSparklineType.Items

      .Add(RTBSparklineTypeLine)
      .Add(RTBSparklineTypeColumn)
      .Add(RTBSparklineTypeWinloss)
      .Add(New RibbonSeparator())
      .Add(RTBSparklineTypeArea)
      .Add(RTBSparklineTypeScatter)
      .Add(New RibbonSeparator())
      .Add(RTBSparklineTypeTrendLine)
      .Add(RTBSparklineTypeTrendColumn)

    End With

    ' Markers

    RTBSparklineShowHigh = New RibbonCheckBox()
    RTBSparklineShowLow = New RibbonCheckBox()
    RTBSparklineShowNegative = New RibbonCheckBox()
    RTBSparklineShowFirst = New RibbonCheckBox()
    RTBSparklineShowLast = New RibbonCheckBox()
    RTBSparklineShowMarkers = New RibbonCheckBox()
    RTBSparklineShowAxis = New RibbonCheckBox()

    RTBSparklineShowHigh.Name = "RTBSparklineShowHigh"
    RTBSparklineShowLow.Name = "RTBSparklineShowLow"
    RTBSparklineShowNegative.Name = "RTBSparklineShowNegative"
    RTBSparklineShowFirst.Name = "RTBSparklineShowFirst"
    RTBSparklineShowLast.Name = "RTBSparklineShowLast"
    RTBSparklineShowMarkers.Name = "RTBSparklineShowMarkers"
    RTBSparklineShowAxis.Name = "RTBSparklineShowAxis"

    RTBSparklineShowHigh.Text = "High Point"
    RTBSparklineShowLow.Text = "Low Point"
    RTBSparklineShowNegative.Text = "Negative Points"
    RTBSparklineShowFirst.Text = "First Point"
    RTBSparklineShowLast.Text = "Last Point"
    RTBSparklineShowMarkers.Text = "Markers"
    RTBSparklineShowAxis.Text = "Axis"

    With RGSparklineShow.Items

      .Add(RTBSparklineShowHigh)
      .Add(RTBSparklineShowLow)
      .Add(RTBSparklineShowNegative)
      .Add(RTBSparklineShowFirst)
      .Add(RTBSparklineShowLast)
      .Add(RTBSparklineShowMarkers)
      .Add(New RibbonSeparator())
      ' The axis option is set apart from the point markers by a separator.
      .Add(RTBSparklineShowAxis)

    End With

    ' Colors

    RCBSparklineColors = New RibbonComboBox()

    With RCBSparklineColors

      .DropDownStyle = RibbonComboBoxStyle.DropDownList
      ' The list holds 2 heading labels and 12 colour buttons, 14 entries in all, so a limit of 15
      ' lets the whole list drop down without scrolling.
      .MaxDropDownItems = 15

      ' Each RibbonLabel is an untagged heading, and each RibbonButton carries a SparklineColors
      ' value in Tag naming the element whose colour is chosen. The wiring loop at the end relies
      ' on this difference.
      l_lbl = New RibbonLabel("Color")

      l_btn = New RibbonButton("Sparkline")
      l_btn.Tag = SparklineColors.Sparkline

      .Items.Add(l_lbl)
      .Items.Add(l_btn)
      ' The Sparkline entry is preselected so the combo shows a valid choice before the user picks
      ' one.
      .SelectedItem = l_btn

      l_lbl = New RibbonLabel("Markers")
      .Items.Add(l_lbl)

      l_btn = New RibbonButton("High")
      l_btn.Tag = SparklineColors.High
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Low")
      l_btn.Tag = SparklineColors.Low
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Marker")
      l_btn.Tag = SparklineColors.Marker
      .Items.Add(l_btn)

      l_btn = New RibbonButton("First")
      l_btn.Tag = SparklineColors.First
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Last")
      l_btn.Tag = SparklineColors.Last
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Win")
      l_btn.Tag = SparklineColors.Win
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Loss")
      l_btn.Tag = SparklineColors.Loss
      .Items.Add(l_btn)

      l_btn = New RibbonButton("TrendUp")
      l_btn.Tag = SparklineColors.TrendUp
      .Items.Add(l_btn)

      l_btn = New RibbonButton("TrendDown")
      l_btn.Tag = SparklineColors.TrendDown
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Axis")
      l_btn.Tag = SparklineColors.Axis
      .Items.Add(l_btn)

      l_btn = New RibbonButton("Negative")
      l_btn.Tag = SparklineColors.Negative
      .Items.Add(l_btn)

    End With

    ' The element combo and the colour picker sit side by side in the same group.
    RGSparklineColor.Items.Add(RCBSparklineColors)

    RCBSparklineColor = New RibbonColorPicker()

    With RCBSparklineColor

      ' The picker shows only the image converted from SparklineColorImage, because its text is
      ' cleared.
      .SmallImage = ImageUtility.ToImage(SparklineColorImage)
      .Name = "RCBSparklineColor"
      .Text = ""

    End With

    RGSparklineColor.Items.Add(RCBSparklineColor)

    ' Handlers

    AddHandler RTBSparklineLeft.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineRight.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTop.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineBottom.Click, AddressOf OnSparklineClick

    AddHandler RTBSparklineRankBehaviour.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineRankTrend.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineDataBehaviour.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineDataTrend.Click, AddressOf OnSparklineClick

    AddHandler RTBSparklineTypeLine.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeColumn.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeWinloss.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeArea.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeScatter.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeTrendLine.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineTypeTrendColumn.Click, AddressOf OnSparklineClick

    AddHandler RTBSparklineShowHigh.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowLow.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowNegative.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowFirst.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowLast.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowMarkers.Click, AddressOf OnSparklineClick
    AddHandler RTBSparklineShowAxis.Click, AddressOf OnSparklineClick

    ' The colour picker raises SelectedColorChanged rather than Click. Visual Basic's relaxed
    ' delegate conversion lets the same handler method serve both events.
    AddHandler RCBSparklineColor.SelectedColorChanged, AddressOf OnSparklineClick

    ' The colour buttons were not wired when they were created; this loop wires them. For example,
    ' the "Color" label has Tag Nothing and is skipped, while the "High" button has Tag
    ' SparklineColors.High, passes both checks and gets the handler.
    For Each l_item In RCBSparklineColors.Items

      If l_item.Tag IsNot Nothing Then

        ' The GetType Is comparison matches the exact enum type, so items tagged with any other
        ' type are ignored.
        If l_item.Tag.GetType() Is GetType(SparklineColors) Then

          ' TryCast returns Nothing for a tagged item that is not a RibbonButton, and such an item
          ' is skipped rather than raising an error.
          l_btn = TryCast(l_item, RibbonButton)

          If l_btn IsNot Nothing Then
            AddHandler l_btn.Click, AddressOf OnSparklineClick
          End If

        End If

      End If

    Next

  End Sub

#End Region

End Class
