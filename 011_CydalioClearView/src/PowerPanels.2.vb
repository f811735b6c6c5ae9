' Builds, at run time, the child entries of four ribbon menus on the PowerPanels form: exception
' analysis, number formats, data bars and icon sets. PrepareConditionalMenus creates each item and
' adds it to a container that already exists on the form (RSBExceptionsAnalysis, RMFormat,
' RSBDatabars, RBIconSets). It then sets each item's name and text and wires its events to the
' form's handlers. The containers must be created before the call, since only their children are
' made here and each container is dereferenced directly. The item-count guard on the exception
' menu lets the method be called repeatedly without effect after the first run.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Ribbon"
    ''' <summary>
    ''' Fills all four menus in one pass and returns nothing; the only observable results are the
    ''' new items in each container's Items collection, the fields that point to them, and the
    ''' handler subscriptions. RMFormat gets its Name and Text assigned here as well, so any earlier
    ''' values on that container are overwritten on the first successful run.
    ''' </summary>
    Private Sub PrepareConditionalMenus()
        ' Once RSBExceptionsAnalysis holds any item, the menus are taken as built and the whole method is
        ' skipped. Running it again would add every entry a second time and attach each handler
        ' again, so one click would fire its action twice. Anything else that adds items to
        ' RSBExceptionsAnalysis before this runs would stop all four menus from being built.
        If Me.RSBExceptionsAnalysis.Items.Count > 0 Then
            Exit Sub
        End If

        'RBCC
        Me.RLExceptionTop = New C1.Win.C1Ribbon.RibbonLabel
        ' Each field is assigned a fresh instance. Code elsewhere that reads these fields, such as
        ' to enable or press an item, sees Nothing until this method has run once.
        Me.RBExceptionTop10Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop25Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop10Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop25Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RLExceptionBottom = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBExceptionBottom10Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom25Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom10Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom25Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RLExceptionAverage = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBExceptionAverageAbove = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionAverageBelow = New C1.Win.C1Ribbon.RibbonButton

        ' Items appear in the split button's dropdown in the order they are added. The three
        ' labels divide the list into Top, Bottom and Average sections, each followed by its own
        ' buttons: four, four and two.
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionTop)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop10Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop25Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop10Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop25Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionBottom)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom10Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom25Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom10Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom25Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionAverage)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionAverageAbove)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionAverageBelow)

        ' Name and Text are set after the items are already in the collection. The order does not
        ' matter for display, because the container holds references to the same objects that are
        ' modified here.
        Me.RLExceptionTop.Name = "RLExceptionTop"
        Me.RLExceptionTop.Text = ""
        Me.RBExceptionTop10Items.Name = "RBExceptionTop10Items"
        ' The Items and Percent buttons carry the same numbers, so "10 " versus "10 %" in the
        ' caption is the only visible difference between a count-based and a percentage-based
        ' choice.
        Me.RBExceptionTop10Items.Text = "10 " & ""
        Me.RBExceptionTop25Items.Name = "RBExceptionTop25Items"
        Me.RBExceptionTop25Items.Text = "25 " & ""
        Me.RBExceptionTop10Percent.Name = "RBExceptionTop10Percent"
        Me.RBExceptionTop10Percent.Text = "10 %"
        Me.RBExceptionTop25Percent.Name = "RBExceptionTop25Percent"
        Me.RBExceptionTop25Percent.Text = "25 %"

        Me.RLExceptionBottom.Name = "RLExceptionBottom"
        Me.RLExceptionBottom.Text = ""
        Me.RBExceptionBottom10Items.Name = "RBExceptionBottom10Items"
        Me.RBExceptionBottom10Items.Text = "10 " & ""
        Me.RBExceptionBottom25Items.Name = "RBExceptionBottom25Items"
        Me.RBExceptionBottom25Items.Text = "25 " & ""
        Me.RBExceptionBottom10Percent.Name = "RBExceptionBottom10Percent"
        Me.RBExceptionBottom10Percent.Text = "10 %"
        Me.RBExceptionBottom25Percent.Name = "RBExceptionBottom25Percent"
        Me.RBExceptionBottom25Percent.Text = "25 %"

        Me.RLExceptionAverage.Name = "RLExceptionAverage"
        Me.RLExceptionAverage.Text = "Average"
        Me.RBExceptionAverageAbove.Name = "RBExceptionAverageAbove"
        Me.RBExceptionAverageAbove.Text = "Above Average"
        Me.RBExceptionAverageBelow.Name = "RBExceptionAverageBelow"
        Me.RBExceptionAverageBelow.Text = "Below Average"

        ' The split button leads to the general OnCreateException. The
        ' fixed top, bottom and average entries below share OnCreateExceptionDirect instead.
        AddHandler Me.RSBExceptionsAnalysis.Click, AddressOf Me.OnCreateException
        ' All ten fixed entries share OnCreateExceptionDirect. The only thing that differs between
        ' these subscriptions is the item raising the event, so the handler has to tell them apart
        ' from its sender. The three labels get no handler.
        AddHandler Me.RBExceptionTop10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionAverageAbove.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionAverageBelow.Click, AddressOf Me.OnCreateExceptionDirect

        'Format
        Me.RBFormat1 = New C1.Win.C1Ribbon.RibbonButton
        ' Nine preset entries are created here, plus More and Remove. The preset captions below
        ' are either custom numeric patterns ("#", "#,#", "#,#.0", "#,#.00") or named styles such
        ' as Currency or Percent.
        Me.RBFormat2 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat3 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat4 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat5 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat6 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat7 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat8 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormat9 = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormatMore = New C1.Win.C1Ribbon.RibbonButton
        Me.RBFormatRemove = New C1.Win.C1Ribbon.RibbonButton

        ' The resulting menu has the nine presets, a separator, More, another separator and then
        ' Remove.
        Me.RMFormat.Items.Add(Me.RBFormat1)
        Me.RMFormat.Items.Add(Me.RBFormat2)
        Me.RMFormat.Items.Add(Me.RBFormat3)
        Me.RMFormat.Items.Add(Me.RBFormat4)
        Me.RMFormat.Items.Add(Me.RBFormat5)
        Me.RMFormat.Items.Add(Me.RBFormat6)
        Me.RMFormat.Items.Add(Me.RBFormat7)
        Me.RMFormat.Items.Add(Me.RBFormat8)
        Me.RMFormat.Items.Add(Me.RBFormat9)
        ' The separators are created inline and not stored in fields. They can only be reached
        ' afterwards through RMFormat.Items by position.
        Me.RMFormat.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMFormat.Items.Add(Me.RBFormatMore)
        Me.RMFormat.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMFormat.Items.Add(Me.RBFormatRemove)

        Me.RMFormat.Name = "RMFormat"
        Me.RMFormat.Text = "Format"
        Me.RBFormat1.Name = "RBFormat1"
        Me.RBFormat1.Text = "#"
        Me.RBFormat2.Name = "RBFormat2"
        Me.RBFormat2.Text = "#,#"
        Me.RBFormat3.Name = "RBFormat3"
        Me.RBFormat3.Text = "#,#.0"
        Me.RBFormat4.Name = "RBFormat4"
        Me.RBFormat4.Text = "#,#.00"
        Me.RBFormat5.Name = "RBFormat5"
        Me.RBFormat5.Text = "Standard"
        Me.RBFormat6.Name = "RBFormat6"
        Me.RBFormat6.Text = "Currency"
        Me.RBFormat7.Name = "RBFormat7"
        Me.RBFormat7.Text = "Short Date"
        Me.RBFormat8.Name = "RBFormat8"
        Me.RBFormat8.Text = "Short Time"
        Me.RBFormat9.Name = "RBFormat9"
        Me.RBFormat9.Text = "Percent"
        Me.RBFormatMore.Name = "RBFormatMore"
        Me.RBFormatMore.Text = "" & "..."
        ' Remove starts disabled and nothing in this method enables it. Some other step has to
        ' switch it on before OnRemoveFormat can ever be reached by a click.
        Me.RBFormatRemove.Enabled = False
        Me.RBFormatRemove.Name = "RBFormatRemove"
        Me.RBFormatRemove.Text = "Remove"

        ' More is routed to the same OnSelectedFormat as the nine presets, so that handler serves
        ' both fixed choices and the open-ended one. Remove is the only format entry with a
        ' separate handler.
        AddHandler Me.RBFormat1.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat2.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat3.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat4.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat5.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat6.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat7.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat8.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormat9.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormatMore.Click, AddressOf Me.OnSelectedFormat
        AddHandler Me.RBFormatRemove.Click, AddressOf Me.OnRemoveFormat

        'DataBars
        Me.RBDataBarsNone = New C1.Win.C1Ribbon.RibbonToggleButton
        ' These are toggle buttons, and None starts pressed while Series and Set start released.
        ' This method does not group them, so keeping exactly one pressed after a click depends on
        ' OnSelectedDataBars.
        Me.RBDataBarsSeries = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBDataBarsSet = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RLDatabarsType = New C1.Win.C1Ribbon.RibbonLabel
        Me.RLDatabarsType.Name = "RLDatabarsType"
        Me.RLDatabarsType.Text = "Data bars type"
        Me.RBDataBarsNone.Name = "RBDataBarsNone"
        Me.RBDataBarsNone.Text = "None"
        Me.RBDataBarsNone.Pressed = True
        Me.RBDataBarsSeries.Name = "RBDataBarsSeries"
        Me.RBDataBarsSeries.Text = ""
        Me.RBDataBarsSeries.Pressed = False
        Me.RBDataBarsSet.Name = "RBDataBarsSet"
        Me.RBDataBarsSet.Text = "Sets"
        Me.RBDataBarsSet.Pressed = False
        Me.RLDatabarsColor = New C1.Win.C1Ribbon.RibbonLabel
        Me.RLDatabarsColor.Name = "RLDatabarsColor"
        Me.RLDatabarsColor.Text = "Fill color"
        ' Both color pickers are created without an initial color being set here. RLDatabarsColor,
        ' captioned "Fill color", sits above both the line and the fill picker in the menu.
        Me.RCBDataBarsLineColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RCBDataBarsLineColor.Name = "RCBDataBarsLineColor"
        Me.RCBDataBarsLineColor.Text = "Line Color"
        Me.RCBDataBarsFillColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RCBDataBarsFillColor.Name = "RCBDataBarsFillColor"
        Me.RCBDataBarsFillColor.Text = "Fill color"

        ' The dropdown shows the type label, then None, then a separator, then Series and Set,
        ' then the color label and the two pickers. The separator keeps None apart from the two
        ' active bar types.
        Me.RSBDatabars.Items.Add(Me.RLDatabarsType)
        Me.RSBDatabars.Items.Add(Me.RBDataBarsNone)
        Me.RSBDatabars.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBDatabars.Items.Add(Me.RBDataBarsSeries)
        Me.RSBDatabars.Items.Add(Me.RBDataBarsSet)
        Me.RSBDatabars.Items.Add(Me.RLDatabarsColor)
        Me.RSBDatabars.Items.Add(Me.RCBDataBarsLineColor)
        Me.RSBDatabars.Items.Add(Me.RCBDataBarsFillColor)

        AddHandler Me.RBDataBarsNone.Click, AddressOf Me.OnSelectedDataBars
        AddHandler Me.RBDataBarsSeries.Click, AddressOf Me.OnSelectedDataBars
        AddHandler Me.RBDataBarsSet.Click, AddressOf Me.OnSelectedDataBars
        ' The pickers are wired to SelectedColorChanged rather than Click. The handler therefore
        ' runs when a color is actually picked, and both pickers share it, so it must check which
        ' one raised the event.
        AddHandler Me.RCBDataBarsLineColor.SelectedColorChanged, AddressOf Me.OnRBDataBarColorChanged
        AddHandler Me.RCBDataBarsFillColor.SelectedColorChanged, AddressOf Me.OnRBDataBarColorChanged

        'BBIconSets
        Me.RBIconSetsNone = New C1.Win.C1Ribbon.RibbonToggleButton
        ' These mirror the data-bar toggles, with None pressed and the two other modes released.
        ' The set has no color pickers, and View is a plain button instead of a toggle, so it has
        ' no pressed state to keep.
        Me.RBIconSetsSeries = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBIconSetsSet = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBIconSetsView = New C1.Win.C1Ribbon.RibbonButton

        Me.RBIconSetsNone.Name = "RBIconSetsNone"
        Me.RBIconSetsNone.Text = "None"
        Me.RBIconSetsNone.Pressed = True

        Me.RBIconSetsSeries.Name = "RBIconSetsSeries"
        Me.RBIconSetsSeries.Text = ""
        Me.RBIconSetsSeries.Pressed = False

        Me.RBIconSetsSet.Name = "RBIconSetsSet"
        Me.RBIconSetsSet.Text = "Set"
        Me.RBIconSetsSet.Pressed = False

        Me.RBIconSetsView.Name = "RBIconSetsView"
        Me.RBIconSetsView.Text = ""

        ' The order is None, a separator, Series and Set, a second separator, then View at the
        ' end, apart from the mode choices.
        Me.RBIconSets.Items.Add(Me.RBIconSetsNone)
        Me.RBIconSets.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RBIconSets.Items.Add(Me.RBIconSetsSeries)
        Me.RBIconSets.Items.Add(Me.RBIconSetsSet)
        Me.RBIconSets.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RBIconSets.Items.Add(Me.RBIconSetsView)

        ' All four entries, including View, go to OnSelectedIconSets. That handler therefore
        ' covers both switching the icon mode and the View action, and, as with data bars, it
        ' alone decides which toggle stays pressed.
        AddHandler Me.RBIconSetsNone.Click, AddressOf Me.OnSelectedIconSets
        AddHandler Me.RBIconSetsSeries.Click, AddressOf Me.OnSelectedIconSets
        AddHandler Me.RBIconSetsSet.Click, AddressOf Me.OnSelectedIconSets
        AddHandler Me.RBIconSetsView.Click, AddressOf Me.OnSelectedIconSets
    End Sub
#End Region

End Class
