' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList
    Implements IStatusBar

    ''' <summary>
    ''' Builds the Reference Point ribbon group on first use: it creates the parameter menu and the
    ''' color picker, adds them to RGReferencePoint, sets their starting values from the pivot
    ''' table, and then wires their events. Calls after the first return early, so the group is
    ''' filled only once. RGReferencePoint and PivotTable must already exist when this runs.
    ''' </summary>
    Private Sub PrepareReferencePointMenus()

        ' A non-empty group means the controls were built on an earlier call. Without this check,
        ' each call would add a second set of toolbars to the group and attach the handlers again,
        ' so one click would run OnDistrbutionParametersChanged more than once.
        If Me.RGReferencePoint.Items.Count > 0 Then
            Return
        End If

        '-----------------------------------------------------------------------------------------
        Me.RTBParameter = New C1.Win.C1Ribbon.RibbonToolBar
        Me.RLParameters = New C1.Win.C1Ribbon.RibbonLabel
        Me.RMParameters = New C1.Win.C1Ribbon.RibbonMenu
        Me.RTGParameters = New C1.Win.C1Ribbon.RibbonToggleGroup
        Me.RBParameters_Mean = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_Median = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_0315_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_1685_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_005_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_195Average = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_Average_STdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_Average_And_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_Average_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_Average_And_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_20_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_40_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_60_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBParameters_80_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBReferenceColor = New C1.Win.C1Ribbon.RibbonToolBar
        Me.RLReferenceColor = New C1.Win.C1Ribbon.RibbonLabel
        Me.RCPReferenceColor = New C1.Win.C1Ribbon.RibbonColorPicker
        '------------------------------------------------------------------------------------------

        '
        'RGReferencePoint
        '
        Me.RGReferencePoint.Items.Add(Me.RTBParameter)
        ' Items appear in the order they are added, so the parameter toolbar comes before the
        ' color toolbar.
        Me.RGReferencePoint.Items.Add(Me.RTBReferenceColor)
        Me.RGReferencePoint.Name = "RGReferencePoint"
        Me.RGReferencePoint.Text = "Reference Point"
        '
        'RTBParameter
        '
        Me.RTBParameter.Items.Add(Me.RLParameters)
        ' The separator is not kept in a field because nothing changes it after it is added.
        Me.RTBParameter.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RTBParameter.Items.Add(Me.RMParameters)
        Me.RTBParameter.Name = "RTBParameter"
        '
        'RLParameters
        '
        Me.RLParameters.Name = "RLParameters"
        Me.RLParameters.Text = "Parameter"
        '
        'RMParameters
        '
        Me.RMParameters.Items.Add(Me.RTGParameters)
        Me.RMParameters.Name = "RMParameters"
        ' The menu caption starts as "Mean" to match RBParameters_Mean, which is pressed below. If
        ' the default button changes, this caption should change with it.
        Me.RMParameters.Text = "Mean"
        '
        'RTGParameters
        '
        Me.RTGParameters.Items.Add(Me.RBParameters_Mean)
        Me.RTGParameters.Items.Add(Me.RBParameters_Median)
        Me.RTGParameters.Items.Add(Me.RBParameters_0315_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_1685_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_005_Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_195Average)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_STdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_And_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_3_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_Average_And_3_StdDev)
        Me.RTGParameters.Items.Add(Me.RBParameters_20_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_40_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_60_Maximum)
        Me.RTGParameters.Items.Add(Me.RBParameters_80_Maximum)
        Me.RTGParameters.Name = "RTGParameters"
        '
        'RBParameters_Mean
        '
        Me.RBParameters_Mean.Name = "RBParameters_Mean"
        ' Mean is the only button pressed at the start, so the first choice shown is Mean.
        Me.RBParameters_Mean.Pressed = True
        Me.RBParameters_Mean.Text = "Mean"
        '  
        'RBParameters_Median
        '
        Me.RBParameters_Median.Name = "RBParameters_Median"
        Me.RBParameters_Median.Text = "Median"
        '  
        'RBParameters_0315_Average
        '
        Me.RBParameters_0315_Average.Name = "RBParameters_0315_Average"
        ' The button texts from here to the end of the list are display strings only. Nothing in
        ' this method reads them back.
        Me.RBParameters_0315_Average.Text = "0.315 average"
        '  
        'RBParameters_1685_Average
        '
        Me.RBParameters_1685_Average.Name = "RBParameters_1685_Average"
        Me.RBParameters_1685_Average.Text = "1.685 average"
        '  
        'RBParameters_005_Average
        '
        Me.RBParameters_005_Average.Name = "RBParameters_005_Average"
        Me.RBParameters_005_Average.Text = "0.05 average"
        '  
        'RBParameters_195Average
        '
        Me.RBParameters_195Average.Name = "RBParameters_195Average"
        Me.RBParameters_195Average.Text = "1.95 average"
        '  
        'RBParameters_Average_STdDev
        '
        Me.RBParameters_Average_STdDev.Name = "RBParameters_Average_STdDev"
        ' A pair of buttons follows for each spread: a "-" version and a "+" version. Each pair
        ' has its own name, so the handler can tell the two directions apart.
        Me.RBParameters_Average_STdDev.Text = "Average - StdDev"
        '
        'RBParameters_Average_And_StdDev
        '
        Me.RBParameters_Average_And_StdDev.Name = "RBParameters_Average_And_StdDev"
        Me.RBParameters_Average_And_StdDev.Text = "Average + StdDev"
        '
        'RBParameters_Average_3_StdDev
        '
        Me.RBParameters_Average_3_StdDev.Name = "RBParameters_Average_3_StdDev"
        Me.RBParameters_Average_3_StdDev.Text = "Average - 3 StdDev"
        '
        'RBParameters_Average_And_3_StdDev
        '
        Me.RBParameters_Average_And_3_StdDev.Name = "RBParameters_Average_And_3_StdDev"
        Me.RBParameters_Average_And_3_StdDev.Text = "Average + 3 StdDev"
        '
        'RBParameters_20_Maximum
        '
        Me.RBParameters_20_Maximum.Name = "RBParameters_20_Maximum"
        ' The four "maximum" buttons finish the list. Like the rest, they are only built and
        ' labelled here.
        Me.RBParameters_20_Maximum.Text = "20% maximum"
        '
        'RBParameters_40_Maximum
        '
        Me.RBParameters_40_Maximum.Name = "RBParameters_40_Maximum"
        Me.RBParameters_40_Maximum.Text = "40% maximum"
        '  
        'RBParameters_60_Maximum
        '
        Me.RBParameters_60_Maximum.Name = "RBParameters_60_Maximum"
        Me.RBParameters_60_Maximum.Text = "60% maximum"
        '
        'RBParameters_80_Maximum
        '
        Me.RBParameters_80_Maximum.Name = "RBParameters_80_Maximum"
        Me.RBParameters_80_Maximum.Text = "80% maximum"
        '
        'RTBReferenceColor
        '
        Me.RTBReferenceColor.Items.Add(Me.RLReferenceColor)
        ' The color toolbar has the same layout as the parameter toolbar: a label, then a
        ' separator, then the control.
        Me.RTBReferenceColor.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RTBReferenceColor.Items.Add(Me.RCPReferenceColor)
        Me.RTBReferenceColor.Name = "RTBReferenceColor"
        '
        'RLReferenceColor
        '
        Me.RLReferenceColor.Name = "RLReferenceColor"
        Me.RLReferenceColor.Text = "Color"
        '
        'RCPReferenceColor
        '
        Me.RCPReferenceColor.AutomaticColor = Color.Red
        Me.RCPReferenceColor.DefaultColor = Color.Red
        Me.RCPReferenceColor.Name = "RCPReferenceColor"
        ' The picker starts with the pivot table's current reference point color, not red. This is
        ' done before the ColorChanged handler is attached, so setting the first value does not
        ' run OnReferenceColorChanged and send the color straight back to the pivot table.
        Me.RCPReferenceColor.Color = Me.PivotTable.ReferencePointColor

        ' Handlers are attached only after every starting value is set, so building the menu
        ' triggers none of them. All fourteen buttons share one handler, which gets the clicked
        ' button as its sender.
        AddHandler Me.RBParameters_Mean.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Median.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_0315_Average.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_1685_Average.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_005_Average.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_195Average.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_STdDev.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_StdDev.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_3_StdDev.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_3_StdDev.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_20_Maximum.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_40_Maximum.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_60_Maximum.Click, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_80_Maximum.Click, AddressOf OnDistrbutionParametersChanged
        ' Changes to the picker go to their own handler, separate from the parameter buttons.
        AddHandler Me.RCPReferenceColor.ColorChanged, AddressOf OnReferenceColorChanged

    End Sub
End Class
