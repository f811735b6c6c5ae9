' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.15.vb.

Imports System
Imports System.DirectoryServices
Imports System.Resources
Imports Microsoft.VisualBasic
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Resources
Imports Cydalio.Common.Fonts
Imports Cydalio.ClearView.Windows
Imports Cydalio.Solutions.PowerOLAP.Common
Imports Cydalio.Solutions.PowerOLAP.Common.Data.Dataset
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Graph
Imports Cydalio.Win.OLAP.ResultSet
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Source.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Dashboard
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.DBServer
Imports Cydalio.Common.Enums
Imports Cydalio.Win.OLAP.Query
Imports Cydalio.BIAnalysis.Benchmarking
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.ImpactAnalysis
Imports Cydalio.BIAnalysis.Targeting
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis
Imports System.Windows.Forms

Partial Public Class PowerWindow

    ''' <summary>
    ''' Fills the Reference Point ribbon group with two toolbars. The Parameter toolbar holds a
    ''' drop-down menu containing a toggle group of fourteen statistic choices. The Color toolbar
    ''' holds a color picker. The fourteen buttons all feed OnDistrbutionParametersChanged and the
    ''' picker feeds OnReferenceColorChanged. That wiring happens last, after every control is built
    ''' and given its starting state.
    ''' </summary>
    Private Sub PrepareReferencePointMenus()

        ' Makes repeat calls do nothing. Building twice would duplicate the menu items and
        ' subscribe each handler twice, so every change would run its handler two times.
        If Me.RGReferencePoint.Items.Count > 0 Then
            Exit Sub
        End If

        ' These fields are created only here. The two handlers compare the sender against them by
        ' reference, so a field replaced elsewhere would stop matching its button.
        RTBParameter = New C1.Win.C1Ribbon.RibbonToolBar
        RLParameters = New C1.Win.C1Ribbon.RibbonLabel
        RMParameters = New C1.Win.C1Ribbon.RibbonMenu
        RTGParameters = New C1.Win.C1Ribbon.RibbonToggleGroup
        RBParameters_Mean = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_Median = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_0315_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_1685_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_005_Average = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_195Average = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_Average_STdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_Average_And_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_Average_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_Average_And_3_StdDev = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_20_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_40_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_60_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        RBParameters_80_Maximum = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBReferenceColor = New C1.Win.C1Ribbon.RibbonToolBar
        RLReferenceColor = New C1.Win.C1Ribbon.RibbonLabel
        RCPReferenceColor = New C1.Win.C1Ribbon.RibbonColorPicker

        ' The group shows the parameter toolbar first and the color toolbar second, in the order
        ' added.
        Me.RGReferencePoint.Items.Add(Me.RTBParameter)
        Me.RGReferencePoint.Items.Add(Me.RTBReferenceColor)
        Me.RGReferencePoint.Name = "RGReferencePoint"
        Me.RGReferencePoint.Text = "Reference Point"

        Me.RTBParameter.Items.Add(Me.RLParameters)
        ' The separator is not stored in a field; it only divides the label from the menu.
        Me.RTBParameter.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RTBParameter.Items.Add(Me.RMParameters)
        Me.RTBParameter.Name = "RTBParameter"

        Me.RLParameters.Name = "RLParameters"
        Me.RLParameters.Text = "Parameter"

        ' The choices sit in the menu's toggle group, not directly on the toolbar.
        Me.RMParameters.Items.Add(Me.RTGParameters)
        Me.RMParameters.Name = "RMParameters"
        ' The menu text starts as "Mean", matching the button checked as the default. Nothing in
        ' this method updates it later.
        Me.RMParameters.Text = "Mean"

        ' This order sets only the display order. The handler maps each button to its enum value
        ' by reference, so reordering here does not change which statistic a button selects.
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

        Me.RBParameters_Mean.Name = "RBParameters_Mean"
        ' Mean is the starting choice, the same as the default enuNewBalance in
        ' OnDistrbutionParametersChanged.
        Me.RBParameters_Mean.Checked = True
        Me.RBParameters_Mean.Text = "Mean"

        Me.RBParameters_Median.Name = "RBParameters_Median"
        Me.RBParameters_Median.Text = "Median"

        Me.RBParameters_0315_Average.Name = "RBParameters_0315_Average"
        ' Text is display only. Neither Text nor Name is used to decide which statistic a button
        ' stands for.
        Me.RBParameters_0315_Average.Text = "0.315 average"

        Me.RBParameters_1685_Average.Name = "RBParameters_1685_Average"
        Me.RBParameters_1685_Average.Text = "1.685 average"

        Me.RBParameters_005_Average.Name = "RBParameters_005_Average"
        Me.RBParameters_005_Average.Text = "0.05 average"

        Me.RBParameters_195Average.Name = "RBParameters_195Average"
        Me.RBParameters_195Average.Text = "1.95 average"

        Me.RBParameters_Average_STdDev.Name = "RBParameters_Average_STdDev"
        ' Despite the names, "_Average_STdDev" is the minus choice and maps to AverageAndStdDev.
        ' "_Average_And_StdDev" is the plus choice and maps to AverageAndAndStdDev.
        Me.RBParameters_Average_STdDev.Text = "Average - StdDev"

        Me.RBParameters_Average_And_StdDev.Name = "RBParameters_Average_And_StdDev"
        Me.RBParameters_Average_And_StdDev.Text = "Average + StdDev"

        Me.RBParameters_Average_3_StdDev.Name = "RBParameters_Average_3_StdDev"
        ' The same naming pattern holds for three standard deviations: "_Average_3_StdDev" is
        ' minus (AverageAndStdDev3) and "_Average_And_3_StdDev" is plus (AverageAndAndStdDev3).
        Me.RBParameters_Average_3_StdDev.Text = "Average - 3 StdDev"

        Me.RBParameters_Average_And_3_StdDev.Name = "RBParameters_Average_And_3_StdDev"
        Me.RBParameters_Average_And_3_StdDev.Text = "Average + 3 StdDev"

        Me.RBParameters_20_Maximum.Name = "RBParameters_20_Maximum"
        ' The four percentage buttons map in order to Top20, Top40, Top60 and Top80.
        Me.RBParameters_20_Maximum.Text = "20% maximum"

        Me.RBParameters_40_Maximum.Name = "RBParameters_40_Maximum"
        Me.RBParameters_40_Maximum.Text = "40% maximum"

        Me.RBParameters_60_Maximum.Name = "RBParameters_60_Maximum"
        Me.RBParameters_60_Maximum.Text = "60% maximum"

        Me.RBParameters_80_Maximum.Name = "RBParameters_80_Maximum"
        Me.RBParameters_80_Maximum.Text = "80% maximum"

        ' The color toolbar repeats the label, separator and control layout used by the parameter
        ' toolbar.
        Me.RTBReferenceColor.Items.Add(Me.RLReferenceColor)
        Me.RTBReferenceColor.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RTBReferenceColor.Items.Add(Me.RCPReferenceColor)
        Me.RTBReferenceColor.Name = "RTBReferenceColor"

        Me.RLReferenceColor.Name = "RLReferenceColor"
        Me.RLReferenceColor.Text = "Color"

        Me.RCPReferenceColor.SmallImage = My.Resources.ReferenceColor
        Me.RCPReferenceColor.LargeImage = My.Resources.ReferenceColor
        Me.RCPReferenceColor.Name = "RCPReferenceColor"
        ' The picker's starting selection comes from PRDGReferencePoint.ReferencePointColor, not
        ' from the active analysis.
        Me.RCPReferenceColor.SelectedColor = PRDGReferencePoint.ReferencePointColor

        ' These are wired to CheckedChanged, unlike the High Area buttons which use Click. The
        ' handler therefore runs on checked-state changes of each of the fourteen buttons.
        AddHandler Me.RBParameters_Mean.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Median.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_0315_Average.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_1685_Average.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_005_Average.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_195Average.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_STdDev.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_StdDev.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_3_StdDev.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_Average_And_3_StdDev.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_20_Maximum.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_40_Maximum.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_60_Maximum.CheckedChanged, AddressOf OnDistrbutionParametersChanged
        AddHandler Me.RBParameters_80_Maximum.CheckedChanged, AddressOf OnDistrbutionParametersChanged

        ' Color changes go to OnReferenceColorChanged, which compares them against the active
        ' analysis.
        AddHandler Me.RCPReferenceColor.SelectedColorChanged, AddressOf OnReferenceColorChanged

    End Sub

End Class
