' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP

Imports Cydalio.Olap.Data

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IStatusBar
    Implements Cydalio.Common.IColorSchema
    Implements ILocalization
    Implements ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region " Rib High Area "

    ''' <summary>
    ''' Builds the High Area ribbon group on demand; the check on the group's item count makes a
    ''' second call exit at once, so the controls are never recreated, added twice, or given a
    ''' second set of Click and ColorChanged handlers.
    ''' </summary>
    Private Sub PrepareHighAreaMenus()
        '
        If Me.RGHighArea.Items.Count > 0 Then
            '
            Exit Sub
            '
        End If
        '
        Me.RTHighAreaSegments = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RLHighAreaSegments = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RTGHighAreaSegments = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBHighAreaSegments_5 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHighAreaSegments_10 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHighAreaSegments_15 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHighAreaSegments_20 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBHighAreaSegments_25 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTHighAreaColor = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RLHighAreaEndColor = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RCPHighAreaColor = New C1.Win.C1Ribbon.RibbonColorPicker()
        '
        Me.RGHighArea.Items.Add(Me.RTHighAreaSegments)
        ' The group holds two toolbars: one with a Segments label and five toggle buttons, and one
        ' with an End Color label and a color picker.
        Me.RGHighArea.Items.Add(Me.RTHighAreaColor)
        Me.RGHighArea.Name = "RGHighArea"
        Me.RGHighArea.Text = "High Area"
        '
        Me.RTHighAreaSegments.Items.Add(Me.RLHighAreaSegments)
        Me.RTHighAreaSegments.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        Me.RTHighAreaSegments.Items.Add(Me.RTGHighAreaSegments)
        Me.RTHighAreaSegments.Name = "RTHighAreaSegments"
        '
        Me.RLHighAreaSegments.Name = "RLHighAreaSegments"
        Me.RLHighAreaSegments.Text = "Segments"
        '
        Me.RTGHighAreaSegments.Items.Add(Me.RTBHighAreaSegments_5)
        Me.RTGHighAreaSegments.Items.Add(Me.RTBHighAreaSegments_10)
        Me.RTGHighAreaSegments.Items.Add(Me.RTBHighAreaSegments_15)
        Me.RTGHighAreaSegments.Items.Add(Me.RTBHighAreaSegments_20)
        Me.RTGHighAreaSegments.Items.Add(Me.RTBHighAreaSegments_25)
        Me.RTGHighAreaSegments.Name = "RTGHighAreaSegments"
        '
        Me.RTBHighAreaSegments_5.Name = "RTBHighAreaSegments_5"
        ' Button 5 starts pressed, matching the value of 5 that OnHighAreaSegments uses when its
        ' sender is not one of the five toggles.
        Me.RTBHighAreaSegments_5.Pressed = True
        Me.RTBHighAreaSegments_5.Text = "5"
        '
        Me.RTBHighAreaSegments_10.Name = "RTBHighAreaSegments_10"
        Me.RTBHighAreaSegments_10.Text = "10"
        '
        Me.RTBHighAreaSegments_15.Name = "RTBHighAreaSegments_15"
        Me.RTBHighAreaSegments_15.Text = "15"
        '
        Me.RTBHighAreaSegments_20.Name = "RTBHighAreaSegments_20"
        Me.RTBHighAreaSegments_20.Text = "20"
        '
        Me.RTBHighAreaSegments_25.Name = "RTBHighAreaSegments_25"
        Me.RTBHighAreaSegments_25.Text = "25"
        '
        Me.RTHighAreaColor.Items.Add(Me.RLHighAreaEndColor)
        Me.RTHighAreaColor.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        Me.RTHighAreaColor.Items.Add(Me.RCPHighAreaColor)
        Me.RTHighAreaColor.Name = "RTHighAreaColor"
        '
        Me.RLHighAreaEndColor.Name = "RLHighAreaEndColor"
        Me.RLHighAreaEndColor.Text = "End Color"
        '
        Me.RCPHighAreaColor.AutomaticColor = System.Drawing.Color.Red
        Me.RCPHighAreaColor.DefaultColor = System.Drawing.Color.Red
        Me.RCPHighAreaColor.Name = "RCPHighAreaColor"
        ' This assignment runs before the ColorChanged handler is attached, so it does not call
        ' OnHighAreaColorChanged.
        Me.RCPHighAreaColor.Color = Me.ColorSchema.HighAreaColor
        '
        AddHandler Me.RTBHighAreaSegments_5.Click, AddressOf OnHighAreaSegments
        ' All five toggles share one handler, which tells them apart by comparing the sender
        ' reference.
        AddHandler Me.RTBHighAreaSegments_10.Click, AddressOf OnHighAreaSegments
        AddHandler Me.RTBHighAreaSegments_15.Click, AddressOf OnHighAreaSegments
        AddHandler Me.RTBHighAreaSegments_20.Click, AddressOf OnHighAreaSegments
        AddHandler Me.RTBHighAreaSegments_25.Click, AddressOf OnHighAreaSegments
        AddHandler Me.RCPHighAreaColor.ColorChanged, AddressOf OnHighAreaColorChanged
        '
    End Sub

    ''' <summary>
    ''' Makes the five segment toggles behave as a single choice and passes a new count on to the
    ''' distribution analysis only when it differs from the count the analysis already holds.
    ''' </summary>
    Private Sub OnHighAreaSegments(ByVal MySender As Object, ByVal e As System.EventArgs)
        '
        Dim WindowDiplay As Boolean
        ' Starts at 5 so that, when the sender is not one of the five toggles, button 5 ends up
        ' pressed and WindowDiplay stays False, leaving the analysis untouched.
        Dim SubCount As Integer
        Dim myDistributionAnalysis As Olap.Data.IDistributionAnalysis
        '
        If MySender Is Nothing Then
            '
            Exit Sub
            '
        End If
        '
        WindowDiplay = False
        '
        SubCount = 5
        '
        RTBHighAreaSegments_5.Pressed = False
        '
        RTBHighAreaSegments_10.Pressed = False
        '
        RTBHighAreaSegments_15.Pressed = False
        '
        RTBHighAreaSegments_20.Pressed = False
        '
        RTBHighAreaSegments_25.Pressed = False
        '
        Select Case True
            ' Select Case True takes the first case whose test is true; all toggles are cleared
            ' before it and only the one matching SubCount is pressed after it, so clicking the
            ' button that is already pressed leaves it pressed instead of toggling it off.
            Case MySender Is RTBHighAreaSegments_5
                WindowDiplay = True
                SubCount = 5
            Case MySender Is RTBHighAreaSegments_10
                WindowDiplay = True
                SubCount = 10
            Case MySender Is RTBHighAreaSegments_15
                WindowDiplay = True
                SubCount = 15
            Case MySender Is RTBHighAreaSegments_20
                WindowDiplay = True
                SubCount = 20
            ' For example, clicking 15 while the analysis reports 10 segments sets SubCount to 15,
            ' presses only button 15 and, since 10 differs from 15, calls UpdateHighAreaSettings
            ' and then RefreshDistributionAnalysis; if the analysis already reports 15, neither
            ' call runs.
            Case MySender Is RTBHighAreaSegments_25
                WindowDiplay = True
                SubCount = 25
        End Select
        '
        RTBHighAreaSegments_5.Pressed = (SubCount = 5)
        '
        RTBHighAreaSegments_10.Pressed = (SubCount = 10)
        '
        RTBHighAreaSegments_15.Pressed = (SubCount = 15)
        '
        RTBHighAreaSegments_20.Pressed = (SubCount = 20)
        '
        RTBHighAreaSegments_25.Pressed = (SubCount = 25)
        '
        If WindowDiplay = True Then
            '
            '* Get the handle to the Analysis engine.
            '
            myDistributionAnalysis = Me.GetDistributionAnalysis()
            '
            If (myDistributionAnalysis Is Nothing) = True Then
                '
                Exit Sub
                '
            End If
            '
            If myDistributionAnalysis.Segments <> SubCount Then
                '
                Me.UpdateHighAreaSettings()
                '
                Me.RefreshDistributionAnalysis()
                '
            End If
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Nothing happens while mvarFirstPass is True or when no distribution analysis is available;
    ''' otherwise the settings update and the refresh run only when the color held by the analysis
    ''' differs from the picker's color.
    ''' </summary>
    Private Sub OnHighAreaColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        '
        Dim myDistributionAnalysis As Olap.Data.IDistributionAnalysis
        ' Color.Equals also compares how a color was created, so a named color and an unnamed one
        ' with the same ARGB value count as different and still lead to the update.
        Dim myColor As System.Drawing.Color
        '
        If Me.mvarFirstPass = True Then
            '
            Exit Sub
            '
        End If
        '
        myDistributionAnalysis = Me.GetDistributionAnalysis()
        '
        If (myDistributionAnalysis Is Nothing) = True Then
            '
            Exit Sub
            '
        End If
        '
        myColor = myDistributionAnalysis.HighAreaColor
        '
        If myColor.Equals(Me.RCPHighAreaColor.Color) = False Then
            '
            Me.UpdateHighAreaSettings()
            '
            Me.RefreshDistributionAnalysis()
            '
        End If
        '
    End Sub

#End Region


End Class
