' Fills, once, the drop-down contents of the form's conditional-formatting ribbon menus: preset
' top, bottom and average exception rules, number-format choices, data bar options and icon set
' options. Each group's items are created, added to an existing ribbon menu or split button in
' display order, named and labelled, then wired so that all items of a group share one handler,
' which receives the clicked item as its sender. A guard at the start lets the method be called
' again without adding duplicate items or handlers.
Imports Cydalio.Common.Win
Imports System.Xml.XPath
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Commands
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports System.DirectoryServices
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Connection
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Microsoft.Win32
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.SQL
Imports System.Drawing.Drawing2D

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISQLTableEvents, IPivotTableEvents, IStatusBar, IExplorers, ISmartPanel, ICurrentObjects, IExecuteDocuments, ILicense, ISuperToolTip
    Implements ILocalization, IColorSchema, IImageList
    Implements ISegmentationControlEvents
    Implements IRankTrendTableEvents, IDistributionAnalysisEvents, IPivotGraphEvents, IPivotGraph3DEvents
    Implements IDAXTableEvents

    ''' <summary>
    ''' Builds the four conditional menus on first call and does nothing on later calls; the count
    ''' check below is the only thing that prevents repeated work.
    ''' </summary>
    Private Sub PrepareConditionalMenus()
        ' RMException having any items is the "already built" flag; this holds only because
        ' RMException is the first menu filled below, so if anything else adds items to it first,
        ' all four menus are skipped.
        Dim isPrepared As Boolean = Me.RMException.Items.Count > 0
        If isPrepared Then
            Exit Sub
        End If

        ' The icon comes from position 54 of ImageListLarge, so adding or removing images earlier
        ' in that list changes the picture shown on this button.
        Me.RBHomeConditional.LargeImage = Me.ImageListLarge.Images(54)

        'Predefined top and bottom rules

        RLExceptionTop = New C1.Win.C1Ribbon.RibbonLabel
        ' The Top, Bottom and Average entries are labels that act as section headings; only the
        ' buttons beneath them are clickable rules.
        RBExceptionTop10Items = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionTop25Items = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionTop10Percent = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionTop25Percent = New C1.Win.C1Ribbon.RibbonButton
        RLExceptionBottom = New C1.Win.C1Ribbon.RibbonLabel
        RBExceptionBottom10Items = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionBottom25Items = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionBottom10Percent = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionBottom25Percent = New C1.Win.C1Ribbon.RibbonButton
        RLExceptionAverage = New C1.Win.C1Ribbon.RibbonLabel
        RBExceptionAverageAbove = New C1.Win.C1Ribbon.RibbonButton
        RBExceptionAverageBelow = New C1.Win.C1Ribbon.RibbonButton

        ' Add order is menu order: Top heading with its four rules, Bottom heading with its four,
        ' then Average heading with its two, thirteen entries in all.
        Me.RMException.Items.Add(RLExceptionTop)
        Me.RMException.Items.Add(RBExceptionTop10Items)
        Me.RMException.Items.Add(RBExceptionTop25Items)
        Me.RMException.Items.Add(RBExceptionTop10Percent)
        Me.RMException.Items.Add(RBExceptionTop25Percent)
        Me.RMException.Items.Add(RLExceptionBottom)
        Me.RMException.Items.Add(RBExceptionBottom10Items)
        Me.RMException.Items.Add(RBExceptionBottom25Items)
        Me.RMException.Items.Add(RBExceptionBottom10Percent)
        Me.RMException.Items.Add(RBExceptionBottom25Percent)
        Me.RMException.Items.Add(RLExceptionAverage)
        Me.RMException.Items.Add(RBExceptionAverageAbove)
        Me.RMException.Items.Add(RBExceptionAverageBelow)

        ' Names copy the field identifiers and Texts are the captions the user reads; items count
        ' as "Items" or "%" only through these captions.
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

        ' Both the knowledge toolbar's CreateException event and a click on the exception menu
        ' itself go to OnCreateException, so the toolbar and the ribbon start the same path.
        ' Because the guard lets these AddHandler calls run once, one click raises one call;
        ' running them again would attach a second handler and a click would then create two
        ' exceptions.
        AddHandler Me.KnowledgeToolbar.CreateException, AddressOf Me.OnCreateException
        AddHandler Me.RMException.Click, AddressOf Me.OnCreateException

        ' The ten rule buttons share OnCreateExceptionDirect, which must tell them apart by
        ' sender; the three heading labels get no handler.
        AddHandler RBExceptionTop10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionTop25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionTop10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionTop25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionBottom10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionBottom25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionBottom10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionBottom25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionAverageAbove.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler RBExceptionAverageBelow.Click, AddressOf Me.OnCreateExceptionDirect

        'Format

        RBFormat1 = New C1.Win.C1Ribbon.RibbonButton
        ' Nine preset format buttons, plus More and Remove, all kept in fields so other code can
        ' reach them.
        RBFormat2 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat3 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat4 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat5 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat6 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat7 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat8 = New C1.Win.C1Ribbon.RibbonButton
        RBFormat9 = New C1.Win.C1Ribbon.RibbonButton
        RBFormatMore = New C1.Win.C1Ribbon.RibbonButton
        RBFormatRemove = New C1.Win.C1Ribbon.RibbonButton

        ' The separators are created inline and kept in no field: one sets More apart from the
        ' presets and one sets Remove apart from More.
        Me.RMFormat.Items.Add(RBFormat1)
        Me.RMFormat.Items.Add(RBFormat2)
        Me.RMFormat.Items.Add(RBFormat3)
        Me.RMFormat.Items.Add(RBFormat4)
        Me.RMFormat.Items.Add(RBFormat5)
        Me.RMFormat.Items.Add(RBFormat6)
        Me.RMFormat.Items.Add(RBFormat7)
        Me.RMFormat.Items.Add(RBFormat8)
        Me.RMFormat.Items.Add(RBFormat9)
        Me.RMFormat.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMFormat.Items.Add(RBFormatMore)
        Me.RMFormat.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMFormat.Items.Add(RBFormatRemove)
        ' Unlike the exception menu, RMFormat gets its Name and Text set here.
        Me.RMFormat.Name = "RMFormat"
        Me.RMFormat.Text = "Format"

        RBFormat1.Name = "RBFormat1"
        ' The first four captions are custom numeric patterns and the next five are named formats,
        ' the forms VB's Format function accepts; for example 1234.56 shown with "#,#.0" reads
        ' 1,234.6 under en-US settings, and with "#" reads 1235.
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
        ' Remove starts disabled, and this method never enables it.
        RBFormatRemove.Enabled = False
        RBFormatRemove.Name = "RBFormatRemove"
        RBFormatRemove.Text = "Remove"

        AddHandler RBFormat1.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat2.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat3.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat4.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat5.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat6.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat7.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat8.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormat9.Click, AddressOf Me.OnSelectedFormat
        ' More formats goes to the same OnSelectedFormat as the nine presets, so that handler
        ' serves both a listed pattern and the request for other formats; only Remove has its own
        ' handler.
        AddHandler RBFormatMore.Click, AddressOf Me.OnSelectedFormat
        AddHandler RBFormatRemove.Click, AddressOf Me.OnRemoveFormat

        'Databars

        RBDataBarsNone = New C1.Win.C1Ribbon.RibbonToggleButton
        ' None, Series and Set are toggle buttons used as a choice of data bar mode; only None
        ' starts pressed, so the first state shown is no data bars.
        RBDataBarsSeries = New C1.Win.C1Ribbon.RibbonToggleButton
        RBDataBarsSet = New C1.Win.C1Ribbon.RibbonToggleButton
        RLDatabarsType = New C1.Win.C1Ribbon.RibbonLabel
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

        RLDatabarsColor = New C1.Win.C1Ribbon.RibbonLabel
        RLDatabarsColor.Name = "RLDatabarsColor"
        RLDatabarsColor.Text = "Color"

        ' Two colour pickers let line and fill colours be chosen on their own, apart from the
        ' mode.
        RCBDataBarsLineColor = New C1.Win.C1Ribbon.RibbonColorPicker
        RCBDataBarsLineColor.Name = "RCBDataBarsLineColor"
        RCBDataBarsLineColor.Text = "Line Color"

        RCBDataBarsFillColor = New C1.Win.C1Ribbon.RibbonColorPicker
        RCBDataBarsFillColor.Name = "RCBDataBarsFillColor"
        RCBDataBarsFillColor.Text = "Fill Color"

        ' Order in the split button is Type heading, None, a separator, Series and Set, then Color
        ' heading with the line and fill pickers.
        Me.RSBDatabars.Items.Add(RLDatabarsType)
        Me.RSBDatabars.Items.Add(RBDataBarsNone)
        Me.RSBDatabars.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBDatabars.Items.Add(RBDataBarsSeries)
        Me.RSBDatabars.Items.Add(RBDataBarsSet)
        Me.RSBDatabars.Items.Add(RLDatabarsColor)
        Me.RSBDatabars.Items.Add(RCBDataBarsLineColor)
        Me.RSBDatabars.Items.Add(RCBDataBarsFillColor)

        ' One handler serves all three modes and reads which toggle was clicked from its sender.
        AddHandler RBDataBarsNone.Click, AddressOf Me.OnSelectedDataBars
        AddHandler RBDataBarsSeries.Click, AddressOf Me.OnSelectedDataBars
        AddHandler RBDataBarsSet.Click, AddressOf Me.OnSelectedDataBars
        ' Both pickers raise SelectedColorChanged into one handler, so a change of either colour
        ' runs the same code, which must check the sender to know which colour changed.
        AddHandler RCBDataBarsLineColor.SelectedColorChanged, AddressOf OnRBDataBarColorChanged
        AddHandler RCBDataBarsFillColor.SelectedColorChanged, AddressOf OnRBDataBarColorChanged

        'ICON SETS

        RBIconSetsNone = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Icon sets use the same None, Series and Set toggles as data bars, with None pressed at
        ' first, but no colour pickers; View is a plain button rather than a toggle.
        RBIconSetsSeries = New C1.Win.C1Ribbon.RibbonToggleButton
        RBIconSetsSet = New C1.Win.C1Ribbon.RibbonToggleButton
        RBIconSetsView = New C1.Win.C1Ribbon.RibbonButton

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

        ' Separators set None apart from the two modes and the modes apart from View.
        Me.RBIconSets.Items.Add(RBIconSetsNone)
        Me.RBIconSets.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RBIconSets.Items.Add(RBIconSetsSeries)
        Me.RBIconSets.Items.Add(RBIconSetsSet)
        Me.RBIconSets.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RBIconSets.Items.Add(RBIconSetsView)

        ' All four icon set items, View included, go to OnSelectedIconSets, so that handler must
        ' treat View's click apart from a change of mode.
        AddHandler RBIconSetsNone.Click, AddressOf Me.OnSelectedIconSets
        AddHandler RBIconSetsSeries.Click, AddressOf Me.OnSelectedIconSets
        AddHandler RBIconSetsSet.Click, AddressOf Me.OnSelectedIconSets
        AddHandler RBIconSetsView.Click, AddressOf Me.OnSelectedIconSets

    End Sub
End Class
