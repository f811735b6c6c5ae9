' Builds the chart "Axes" drop-down on the ribbon the first time it is needed, filling the
' existing RMGraphAxes menu with one submenu per primary axis. Each submenu stacks heading labels
' above toggle groups for axis position and label placement, and the vertical axis also gets a
' label-scaling group (default, thousands, millions, billions). The vertical-axis scaling buttons
' are the only items given a click handler here, and all four share OnAxisYLabelsFormat. Calling
' the method again does nothing once the menu has items.
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports C1.Win.C1Report
Imports Cydalio.ReportingServices
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.BusinessObjects
Imports Lormetro.Core
Imports Lormetro.Client
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Axes Menu"

    ''' <summary>
    ''' Creates every axis ribbon item, sets its name and tooltip or caption, and nests it into the
    ''' menus. Each run of the body assigns fresh objects to the form's fields, so the guard below
    ''' is what keeps later calls from replacing items already on screen.
    ''' </summary>
    Private Sub CreateAxisMenus()

        ' A non-empty RMGraphAxes means an earlier call already built the menus. Without this exit
        ' a second call would add a second X and Y submenu and attach handlers to new buttons
        ' while the old ones stayed visible.
        If RMGraphAxes.Items.Count > 0 Then Exit Sub

        RLAxisY = New RibbonLabel
        RMAxisY = New RibbonMenu
        RTGAxisY = New RibbonToggleGroup
        RTBAxisYNone = New RibbonToggleButton
        RTBAxisYTopBottom = New RibbonToggleButton
        RTBAxisYBottomTop = New RibbonToggleButton
        RTGAxisYLabels = New RibbonToggleGroup
        RTBAxisYNoLabels = New RibbonToggleButton
        RLAxisYLabels = New RibbonLabel
        RTBAxisYLabelsLeft = New RibbonToggleButton
        RTBAxisYLabelsRight = New RibbonToggleButton
        ' This named separator is used only in the horizontal-axis submenu. The vertical submenu
        ' adds its own unnamed separator instead.
        RibbonSeparator27 = New RibbonSeparator
        'RLAxisYFormat
        RLAxisYFormat = New RibbonLabel
        RTGAxisYFormat = New RibbonToggleGroup
        RTBAxisYFormatDefault = New RibbonToggleButton
        RTBAxisYFormatThousands = New RibbonToggleButton
        RTBAxisYFormatMillions = New RibbonToggleButton
        RTBAxisYFormatBillions = New RibbonToggleButton
        RTBAxisYFormatOptions = New RibbonButton

        RLAxisX = New RibbonLabel
        RMAxisX = New RibbonMenu
        RTGAxisX = New RibbonToggleGroup
        RTBAxisXNone = New RibbonToggleButton
        RTBAxisXLeftRight = New RibbonToggleButton
        RTBAxisXRightLeft = New RibbonToggleButton
        RLAxisXLabels = New RibbonLabel
        RTGAxisXLabels = New RibbonToggleGroup
        RTBAxisXNoLabels = New RibbonToggleButton
        RTBAxisXLabelsTop = New RibbonToggleButton
        RTBAxisXLabelsBottom = New RibbonToggleButton
        RTBAxisXMoreOptions = New RibbonButton

        'RMGraphAxes
        RMGraphAxes.Items.Add(RMAxisX)
        ' The order of these adds sets the display order, so the horizontal submenu appears above
        ' the vertical one.
        RMGraphAxes.Items.Add(RMAxisY)
        RMGraphAxes.Name = "RMGraphAxes"
        RMGraphAxes.Text = "Axes"

        'RLAxisY
        RLAxisY.Name = "RLAxisY"
        RLAxisY.Text = "Axis Position"

        'RMAxisY
        RMAxisY.Items.Add(RLAxisY)
        RMAxisY.Items.Add(RTGAxisY)
        RMAxisY.Items.Add(RLAxisYLabels)
        RMAxisY.Items.Add(RTGAxisYLabels)
        RMAxisY.Items.Add(RLAxisYFormat)
        RMAxisY.Items.Add(RTGAxisYFormat)
        RMAxisY.Items.Add(New RibbonSeparator)
        RMAxisY.Items.Add(RTBAxisYFormatOptions)
        RMAxisY.Name = "RMAxisY"
        RMAxisY.Text = "Primary Vertical Axis"

        'RTGAxisY
        RTGAxisY.Items.Add(RTBAxisYNone)
        RTGAxisY.Items.Add(RTBAxisYTopBottom)
        RTGAxisY.Items.Add(RTBAxisYBottomTop)
        RTGAxisY.Name = "RTGAxisY"

        'RTBAxisYNone
        RTBAxisYNone.Name = "RTBAxisYNone"
        ' These buttons get a tooltip but no Text, so the tooltip is the only wording attached to
        ' them in this method.
        RTBAxisYNone.ToolTip = "None (do not display axis)"

        'RTBAxisYTopBottom
        RTBAxisYTopBottom.Name = "RTBAxisYTopBottom"
        RTBAxisYTopBottom.ToolTip = "Show Top to Bottom Axis"

        'RTBAxisYBottomTop
        RTBAxisYBottomTop.Name = "RTBAxisYBottomTop"
        RTBAxisYBottomTop.ToolTip = "Show Bottom to Top Axis"

        'RLAxisYLabels
        RLAxisYLabels.Name = "RLAxisYLabels"
        RLAxisYLabels.Text = "Axis Labels"

        'RTGAxisYLabels
        RTGAxisYLabels.Items.Add(RTBAxisYNoLabels)
        RTGAxisYLabels.Items.Add(RTBAxisYLabelsLeft)
        RTGAxisYLabels.Items.Add(RTBAxisYLabelsRight)
        RTGAxisYLabels.Name = "RTGAxisYLabels"

        'RTBAxisYNoLabels
        RTBAxisYNoLabels.Name = "RTBAxisYNoLabels"
        ' Unlike its siblings, this choice keeps the axis but drops its labels; the other two pick
        ' which side the labels go on.
        RTBAxisYNoLabels.ToolTip = "Show Axis without labeling"

        'RTBAxisYLabelsLeft
        RTBAxisYLabelsLeft.Name = "RTBAxisYLabelsLeft"
        RTBAxisYLabelsLeft.ToolTip = "Show Axis labels Left"

        'RTBAxisYLabelsRight
        RTBAxisYLabelsRight.Name = "RTBAxisYLabelsRight"
        RTBAxisYLabelsRight.ToolTip = "Show Axis labels Right"

        'RibbonSeparator27
        RibbonSeparator27.Name = "RibbonSeparator27"

        'RLAxisYFormat
        RLAxisYFormat.Name = "RLAxisYFormat"
        RLAxisYFormat.Text = "Axis Labels format"

        'RTGAxisYFormat
        RTGAxisYFormat.Items.Add(RTBAxisYFormatDefault)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatThousands)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatMillions)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatBillions)
        ' The Name differs from the field name. Any lookup of this group by name must use
        ' "RTGAxisYLabelsFormat", not "RTGAxisYFormat".
        RTGAxisYFormat.Name = "RTGAxisYLabelsFormat"

        'RTBAxisYFormatDefault
        RTBAxisYFormatDefault.Name = "RTBAxisYFormatDefault"
        RTBAxisYFormatDefault.ToolTip = "Show Default Axis"
        ' All four scaling buttons route to one shared handler, so it has to tell them apart by
        ' sender. For example, clicking the Millions button calls OnAxisYLabelsFormat with
        ' RTBAxisYFormatMillions as sender.
        AddHandler RTBAxisYFormatDefault.Click, AddressOf OnAxisYLabelsFormat

        'RTBAxisYFormatThousands
        RTBAxisYFormatThousands.Name = "RTBAxisYFormatThousands"
        RTBAxisYFormatThousands.ToolTip = "Show Axis labels in Thousands"
        AddHandler RTBAxisYFormatThousands.Click, AddressOf OnAxisYLabelsFormat

        'RTBAxisYFormatMillions
        RTBAxisYFormatMillions.Name = "RTBAxisYFormatMillions"
        RTBAxisYFormatMillions.ToolTip = "Show Axis labels in Millions"
        AddHandler RTBAxisYFormatMillions.Click, AddressOf OnAxisYLabelsFormat

        'RTBAxisYFormatBillions
        RTBAxisYFormatBillions.Name = "RTBAxisYFormatBillions"
        RTBAxisYFormatBillions.ToolTip = "Show Axis labels in Billions"
        AddHandler RTBAxisYFormatBillions.Click, AddressOf OnAxisYLabelsFormat

        'RTBAxisYFormatOptions
        RTBAxisYFormatOptions.Name = "RTBAxisYFormatOptions"
        ' No click handler is attached to this button in this method, so any action for it has to
        ' be wired elsewhere.
        RTBAxisYFormatOptions.ToolTip = "More Options..."


        'RLAxisX
        RLAxisX.Name = "RLAxisX"
        RLAxisX.Text = "Axis Position"

        'RMAxisX
        RMAxisX.Items.Add(RLAxisX)
        RMAxisX.Items.Add(RTGAxisX)
        RMAxisX.Items.Add(RLAxisXLabels)
        RMAxisX.Items.Add(RTGAxisXLabels)
        ' This reuses the separator created near the top, which is the only place
        ' RibbonSeparator27 is placed in a menu.
        RMAxisX.Items.Add(RibbonSeparator27)
        RMAxisX.Items.Add(RTBAxisXMoreOptions)
        RMAxisX.Name = "RMAxisX"
        ' The horizontal submenu has no label-format group, so the Y axis is the only one whose
        ' labels can be rescaled from this menu.
        RMAxisX.Text = "Primary Horizontal Axis"

        'RTGAxisX
        RTGAxisX.Items.Add(RTBAxisXNone)
        RTGAxisX.Items.Add(RTBAxisXLeftRight)
        RTGAxisX.Items.Add(RTBAxisXRightLeft)
        RTGAxisX.Name = "RTGAxisX"

        'RTBAxisXNone
        RTBAxisXNone.Name = "RTBAxisXNone"
        RTBAxisXNone.ToolTip = "None (do not display axis)"

        'RTBAxisXLeftRight
        RTBAxisXLeftRight.Name = "RTBAxisXLeftRight"
        RTBAxisXLeftRight.ToolTip = "Show Left to Right Axis"

        'RTBAxisXRightLeft
        RTBAxisXRightLeft.Name = "RTBAxisXRightLeft"
        RTBAxisXRightLeft.ToolTip = "Show Right to Left Axis"

        'RLAxisXLabels
        RLAxisXLabels.Name = "RLAxisXLabels"
        RLAxisXLabels.Text = "Axis Labels"

        'RTGAxisXLabels
        RTGAxisXLabels.Items.Add(RTBAxisXNoLabels)
        RTGAxisXLabels.Items.Add(RTBAxisXLabelsTop)
        RTGAxisXLabels.Items.Add(RTBAxisXLabelsBottom)
        RTGAxisXLabels.Name = "RTGAxisXLabels"

        'RTBAxisXNoLabels
        RTBAxisXNoLabels.Name = "RTBAxisXNoLabels"
        RTBAxisXNoLabels.ToolTip = "Show Axis without labeling"

        'RTBAxisXLabelsTop
        RTBAxisXLabelsTop.Name = "RTBAxisXLabelsTop"
        RTBAxisXLabelsTop.ToolTip = "Show Axis Labels on Top"

        'RTBAxisXLabelsBottom
        RTBAxisXLabelsBottom.Name = "RTBAxisXLabelsBottom"
        RTBAxisXLabelsBottom.ToolTip = "Show Axis Labels on Bottom"

        'RTBAxisXMoreOptions
        RTBAxisXMoreOptions.Name = "RTBAxisXMoreOptions"
        ' As with the vertical options button, this method only names this button and sets its
        ' tooltip; it attaches no handler.
        RTBAxisXMoreOptions.ToolTip = "More Options..."


    End Sub

#End Region

End Class
