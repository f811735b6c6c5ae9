' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports Cydalio.Rules
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports C1.C1Excel
Imports System.Reflection.Pointer
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BIAnalysis.BusinessExpert
Imports Cydalio.DataViews
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports Cydalio.Reports
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, ISegmentationControlEvents, IDistributionAnalysisEvents, IPivotTableEvents, IColorSchema, ILocalization, ISuperToolTip, IImageList

#Region " Toolbar "

#Region "Format Ribbon Options"

    ''' <summary>
    ''' Fills the exception, format, data bar and icon set drop-downs with their items and click
    ''' handlers on the first call, and does nothing on later calls. The guard checks only
    ''' RMException, so all four menus are filled on that single first call. If RMException were
    ''' emptied by itself, the next call would add a second set of items to RMFormat, RSBDatabars
    ''' and RBIconSets and attach every handler a second time.
    ''' </summary>
    Private Sub PrepareConditionalMenus()
        ' A non-empty RMException marks the menus as already built. This early return keeps
        ' repeated calls from duplicating items or handlers.
        If RMException.Items.Count > 0 Then Return

        ' Keeps the exception group at least 50 wide and otherwise as wide as the conditional
        ' format group. For example, a width of 40 gives 50, and a width of 120 gives 120.
        RGException.Width = Math.Max(RGConditionalFormat.Width, 50)

        ' The menu fields are assigned here on the first call. Code that reads them before this
        ' method has run sees whatever they held before.
        RLExceptionTop = New RibbonLabel()
        RBExceptionTop10Items = New RibbonButton()
        RBExceptionTop25Items = New RibbonButton()
        RBExceptionTop10Percent = New RibbonButton()
        RBExceptionTop25Percent = New RibbonButton()
        RLExceptionBottom = New RibbonLabel()
        RBExceptionBottom10Items = New RibbonButton()
        RBExceptionBottom25Items = New RibbonButton()
        RBExceptionBottom10Percent = New RibbonButton()
        RBExceptionBottom25Percent = New RibbonButton()
        RLExceptionAverage = New RibbonLabel()
        RBExceptionAverageAbove = New RibbonButton()
        RBExceptionAverageBelow = New RibbonButton()

        ' The order of these Add calls is the order the menu shows. Each label (Top, Bottom,
        ' Average) sits directly above the buttons of its group, so a new preset must be inserted
        ' after the right label.
        RMException.Items.Add(RLExceptionTop)
        RMException.Items.Add(RBExceptionTop10Items)
        RMException.Items.Add(RBExceptionTop25Items)
        RMException.Items.Add(RBExceptionTop10Percent)
        RMException.Items.Add(RBExceptionTop25Percent)
        RMException.Items.Add(RLExceptionBottom)
        RMException.Items.Add(RBExceptionBottom10Items)
        RMException.Items.Add(RBExceptionBottom25Items)
        RMException.Items.Add(RBExceptionBottom10Percent)
        RMException.Items.Add(RBExceptionBottom25Percent)
        RMException.Items.Add(RLExceptionAverage)
        RMException.Items.Add(RBExceptionAverageAbove)
        RMException.Items.Add(RBExceptionAverageBelow)

        ' Each Name matches the field name and each Text is the caption the user sees. Labels get
        ' a name and text but no click handler.
        RLExceptionTop.Name = "RLExceptionTop"
        RLExceptionTop.Text = "Top"
        RBExceptionTop10Items.Name = "RBExceptionTop10Items"
        RBExceptionTop10Items.Text = "Top 10 Items"
        RBExceptionTop25Items.Name = "RBExceptionTop25Items"
        RBExceptionTop25Items.Text = "Top 25 Items"
        RBExceptionTop10Percent.Name = "RBExceptionTop10Percent"
        RBExceptionTop10Percent.Text = "Top 10%"
        RBExceptionTop25Percent.Name = "RBExceptionTop25Percent"
        RBExceptionTop25Percent.Text = "Top 25%"
        RLExceptionBottom.Name = "RLExceptionBottom"
        RLExceptionBottom.Text = "Bottom"
        RBExceptionBottom10Items.Name = "RBExceptionBottom10Items"
        RBExceptionBottom10Items.Text = "Bottom 10 Items"
        RBExceptionBottom25Items.Name = "RBExceptionBottom25Items"
        RBExceptionBottom25Items.Text = "Bottom 25 Items"
        RBExceptionBottom10Percent.Name = "RBExceptionBottom10Percent"
        RBExceptionBottom10Percent.Text = "Bottom 10%"
        RBExceptionBottom25Percent.Name = "RBExceptionBottom25Percent"
        RBExceptionBottom25Percent.Text = "Bottom 25%"
        RLExceptionAverage.Name = "RLExceptionAverage"
        RLExceptionAverage.Text = "Average"
        RBExceptionAverageAbove.Name = "RBExceptionAverageAbove"
        RBExceptionAverageAbove.Text = "Above Average"
        RBExceptionAverageBelow.Name = "RBExceptionAverageBelow"
        RBExceptionAverageBelow.Text = "Below Average"

        ' The New Exception button and a click on the menu itself both go to OnCreateException.
        ' All ten preset items share OnCreateExceptionDirect, so the sender is the only thing that
        ' tells one preset from another in that handler.
        AddHandler RBNewException.Click, AddressOf OnCreateException
        AddHandler RMException.Click, AddressOf OnCreateException
        AddHandler RBExceptionTop10Items.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionTop25Items.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionTop10Percent.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionTop25Percent.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionBottom10Items.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionBottom25Items.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionBottom10Percent.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionBottom25Percent.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionAverageAbove.Click, AddressOf OnCreateExceptionDirect
        AddHandler RBExceptionAverageBelow.Click, AddressOf OnCreateExceptionDirect

        ' Nine preset format buttons plus More and Remove. The presets' captions are number, date
        ' and percent format texts.
        RBFormat1 = New RibbonButton()
        RBFormat2 = New RibbonButton()
        RBFormat3 = New RibbonButton()
        RBFormat4 = New RibbonButton()
        RBFormat5 = New RibbonButton()
        RBFormat6 = New RibbonButton()
        RBFormat7 = New RibbonButton()
        RBFormat8 = New RibbonButton()
        RBFormat9 = New RibbonButton()
        RBFormatMore = New RibbonButton()
        RBFormatRemove = New RibbonButton()

        ' The two separators split the nine presets from More, and More from Remove.
        RMFormat.Items.Add(RBFormat1)
        RMFormat.Items.Add(RBFormat2)
        RMFormat.Items.Add(RBFormat3)
        RMFormat.Items.Add(RBFormat4)
        RMFormat.Items.Add(RBFormat5)
        RMFormat.Items.Add(RBFormat6)
        RMFormat.Items.Add(RBFormat7)
        RMFormat.Items.Add(RBFormat8)
        RMFormat.Items.Add(RBFormat9)
        RMFormat.Items.Add(New RibbonSeparator())
        RMFormat.Items.Add(RBFormatMore)
        RMFormat.Items.Add(New RibbonSeparator())
        RMFormat.Items.Add(RBFormatRemove)
        RMFormat.Name = "RMFormat"
        RMFormat.Text = "Format"

        RBFormat1.Name = "RBFormat1"
        RBFormat1.Text = "#"
        RBFormat2.Name = "RBFormat2"
        RBFormat2.Text = "#,#"
        RBFormat3.Name = "RBFormat3"
        RBFormat3.Text = "#,#.0"
        RBFormat4.Name = "RBFormat4"
        RBFormat4.Text = "#,#.00"
        RBFormat5.Name = "RBFormat5"
        RBFormat5.Text = "Standard"
        RBFormat6.Name = "RBFormat6"
        RBFormat6.Text = "Currency"
        RBFormat7.Name = "RBFormat7"
        RBFormat7.Text = "Short Date"
        RBFormat8.Name = "RBFormat8"
        RBFormat8.Text = "Short Time"
        RBFormat9.Name = "RBFormat9"
        RBFormat9.Text = "Percent"
        RBFormatMore.Name = "RBFormatMore"
        RBFormatMore.Text = "More formats..."
        ' Remove starts disabled, and nothing in this method enables it.
        RBFormatRemove.Enabled = False
        RBFormatRemove.Name = "RBFormatRemove"
        RBFormatRemove.Text = "Remove"

        ' All nine presets and More share OnSelectedFormat, so that handler tells them apart by
        ' sender. More goes through the same handler as the presets rather than a separate one.
        AddHandler RBFormat1.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat2.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat3.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat4.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat5.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat6.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat7.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat8.Click, AddressOf OnSelectedFormat
        AddHandler RBFormat9.Click, AddressOf OnSelectedFormat
        AddHandler RBFormatMore.Click, AddressOf OnSelectedFormat
        ' Remove is the only format item with its own handler.
        AddHandler RBFormatRemove.Click, AddressOf OnRemoveFormat

        ' Data bar types are toggle buttons. This method sets only their starting state: None
        ' pressed, and Series and Set not pressed. Nothing here releases one toggle when another
        ' is pressed.
        RBDataBarsNone = New RibbonToggleButton()
        RBDataBarsSeries = New RibbonToggleButton()
        RBDataBarsSet = New RibbonToggleButton()
        RLDatabarsType = New RibbonLabel()
        RLDatabarsType.Name = "RLDatabarsType"
        RLDatabarsType.Text = "Type"
        RBDataBarsNone.Name = "RBDataBarsNone"
        RBDataBarsNone.Text = "None"
        RBDataBarsNone.Pressed = True
        RBDataBarsSeries.Name = "RBDataBarsSeries"
        RBDataBarsSeries.Text = "Series"
        RBDataBarsSeries.Pressed = False
        RBDataBarsSet.Name = "RBDataBarsSet"
        RBDataBarsSet.Text = "Set"
        RBDataBarsSet.Pressed = False
        ' The line and fill color pickers follow a Color label in the same split button as the
        ' type toggles.
        RLDatabarsColor = New RibbonLabel()
        RLDatabarsColor.Name = "RLDatabarsColor"
        RLDatabarsColor.Text = "Color"
        RCBDataBarsLineColor = New RibbonColorPicker()
        RCBDataBarsLineColor.Name = "RCBDataBarsLineColor"
        RCBDataBarsLineColor.Text = "Line Color"
        RCBDataBarsFillColor = New RibbonColorPicker()
        RCBDataBarsFillColor.Name = "RCBDataBarsFillColor"
        RCBDataBarsFillColor.Text = "Fill Color"

        ' A separator sits between None and the Series and Set toggles. Both color pickers come
        ' last, after their label.
        RSBDatabars.Items.Add(RLDatabarsType)
        RSBDatabars.Items.Add(RBDataBarsNone)
        RSBDatabars.Items.Add(New RibbonSeparator())
        RSBDatabars.Items.Add(RBDataBarsSeries)
        RSBDatabars.Items.Add(RBDataBarsSet)
        RSBDatabars.Items.Add(RLDatabarsColor)
        RSBDatabars.Items.Add(RCBDataBarsLineColor)
        RSBDatabars.Items.Add(RCBDataBarsFillColor)

        ' All three type toggles share OnSelectedDataBars, which tells them apart by sender.
        AddHandler RBDataBarsNone.Click, AddressOf OnSelectedDataBars
        AddHandler RBDataBarsSeries.Click, AddressOf OnSelectedDataBars
        AddHandler RBDataBarsSet.Click, AddressOf OnSelectedDataBars

        ' Both color pickers report through ColorChanged rather than Click, and they share one
        ' handler, so the sender decides whether line or fill color changed.
        AddHandler RCBDataBarsLineColor.ColorChanged, AddressOf OnRBDataBarColorChanged
        AddHandler RCBDataBarsFillColor.ColorChanged, AddressOf OnRBDataBarColorChanged

        ' Icon sets repeat the data bar pattern with None, Series and Set toggles, None starting
        ' pressed, plus a plain View button.
        RBIconSetsNone = New RibbonToggleButton()
        RBIconSetsSeries = New RibbonToggleButton()
        RBIconSetsSet = New RibbonToggleButton()
        RBIconSetsView = New RibbonButton()
        RBIconSetsNone.Name = "RBIconSetsNone"
        RBIconSetsNone.Text = "None"
        RBIconSetsNone.Pressed = True
        RBIconSetsSeries.Name = "RBIconSetsSeries"
        RBIconSetsSeries.Text = "Series"
        RBIconSetsSeries.Pressed = False
        RBIconSetsSet.Name = "RBIconSetsSet"
        RBIconSetsSet.Text = "Set"
        RBIconSetsSet.Pressed = False
        RBIconSetsView.Name = "RBIconSetsView"
        RBIconSetsView.Text = "View"

        ' Separators put None apart, then Series and Set together, then View alone at the end.
        RBIconSets.Items.Add(RBIconSetsNone)
        RBIconSets.Items.Add(New RibbonSeparator())
        RBIconSets.Items.Add(RBIconSetsSeries)
        RBIconSets.Items.Add(RBIconSetsSet)
        RBIconSets.Items.Add(New RibbonSeparator())
        RBIconSets.Items.Add(RBIconSetsView)

        ' All four icon set items, including View, go to OnSelectedIconSets. That handler
        ' therefore sees four possible senders, three of them toggles and one a plain button.
        AddHandler RBIconSetsNone.Click, AddressOf OnSelectedIconSets
        AddHandler RBIconSetsSeries.Click, AddressOf OnSelectedIconSets
        AddHandler RBIconSetsSet.Click, AddressOf OnSelectedIconSets
        AddHandler RBIconSetsView.Click, AddressOf OnSelectedIconSets
    End Sub

#End Region

#End Region

End Class
