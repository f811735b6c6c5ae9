' Left out (README): PrepareHighAreaMenus, the high area group's builder, which the window's constructor starts, rests on caption constants (HighAreaText, HighAreaSegmentsText, HighAreaEndColorText, HighAreaColorText) and a solution pivot style with area colours (SolutionPivotStyle.HighAreaColor) that no part holds; written plainly in PowerPanels.Distribution.Gaps.vb; moved line for line from PowerPanels.19.vb.

Imports PowerPanels.Repositories
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Design
Imports C1.C1Excel
Imports C1.Win
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports PrintingX = Cydalio.Win.Controls
Imports C1.C1Report
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the high area ribbon group once, in the same layout as the low area group. Captions
    ''' come from text constants, each item gets a Name equal to its field name, and clicks and
    ''' colour changes are wired to the high area handlers.
    ''' </summary>
    Private Sub PrepareHighAreaMenus()

        Dim bOlapData As Boolean

        ' The flag is True when the group already has items, meaning an earlier call built it.
        ' Building again would add duplicate items and handlers.
        bOlapData = RGHighArea.Items.Count > 0

        If bOlapData Then
            Return
        End If

        ' The types are written in full here; the order of creation does not matter, because
        ' nothing is linked until the With blocks below.
        RTHighAreaSegments = New C1.Win.C1Ribbon.RibbonToolBar
        RLHighAreaSegments = New C1.Win.C1Ribbon.RibbonLabel
        RTGHighAreaSegments = New C1.Win.C1Ribbon.RibbonToggleGroup

        RTBHighAreaSegments_5 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_10 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_15 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_20 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_25 = New C1.Win.C1Ribbon.RibbonToggleButton

        RTHighAreaColor = New C1.Win.C1Ribbon.RibbonToolBar
        RLHighAreaEndColor = New C1.Win.C1Ribbon.RibbonLabel
        RCPHighAreaColor = New C1.Win.C1Ribbon.RibbonColorPicker

        With RGHighArea
            .Items.Add(RTHighAreaSegments)
            .Items.Add(RTHighAreaColor)
            .Name = "RGHighArea"
            ' The group caption comes from HighAreaText, not from a literal.
            .Text = HighAreaText
        End With

        With RTHighAreaSegments
            .Items.Add(RLHighAreaSegments)
            .Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
            .Items.Add(RTGHighAreaSegments)
            .Name = "RTHighAreaSegments"
        End With

        RLHighAreaSegments.Name = "RLHighAreaSegments"
        RLHighAreaSegments.Text = HighAreaSegmentsText

        ' Putting the five count buttons in one toggle group lets the ribbon keep them as a single
        ' choice.
        With RTGHighAreaSegments
            .Items.Add(RTBHighAreaSegments_5)
            .Items.Add(RTBHighAreaSegments_10)
            .Items.Add(RTBHighAreaSegments_15)
            .Items.Add(RTBHighAreaSegments_20)
            .Items.Add(RTBHighAreaSegments_25)
            .Name = "RTGHighAreaSegments"
        End With

        With RTBHighAreaSegments_5
            .Name = "RTBHighAreaSegments_5"
            ' 5 is the only button created pressed. Each button's caption is its bare count, so
            ' "25" labels the largest choice.
            .Pressed = True
            .Text = "5"
        End With

        With RTBHighAreaSegments_10
            .Name = "RTBHighAreaSegments_10"
            .Text = "10"
        End With

        With RTBHighAreaSegments_15
            .Name = "RTBHighAreaSegments_15"
            .Text = "15"
        End With

        With RTBHighAreaSegments_20
            .Name = "RTBHighAreaSegments_20"
            .Text = "20"
        End With

        With RTBHighAreaSegments_25
            .Name = "RTBHighAreaSegments_25"
            .Text = "25"
        End With

        With RTHighAreaColor
            .Items.Add(RLHighAreaEndColor)
            .Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
            .Items.Add(RCPHighAreaColor)
            .Name = "RTHighAreaColor"
        End With

        RLHighAreaEndColor.Name = "RLHighAreaEndColor"
        RLHighAreaEndColor.Text = HighAreaEndColorText

        ' The picker's caption and tooltip both use HighAreaColorText, so a change to that
        ' constant changes both.
        RCPHighAreaColor.Text = HighAreaColorText
        RCPHighAreaColor.ToolTip = HighAreaColorText
        RCPHighAreaColor.Name = "RCPHighAreaColor"
        ' The start colour is read from SolutionPivotStyle before the SelectedColorChanged handler
        ' is attached, so this first assignment does not reach OnHighAreaColorChanged.
        RCPHighAreaColor.Color = Me.SolutionPivotStyle.HighAreaColor

        ' One handler serves every count button and must tell them apart by sender.
        AddHandler RTBHighAreaSegments_5.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_10.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_15.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_20.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_25.Click, AddressOf OnHighAreaSegments

        AddHandler RCPHighAreaColor.SelectedColorChanged, AddressOf OnHighAreaColorChanged

    End Sub


End Class
