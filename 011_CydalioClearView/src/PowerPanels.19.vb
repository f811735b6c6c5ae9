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
    Inherits C1.Win.C1Ribbon.C1RibbonForm



    ''' <summary>
    ''' Builds the group's toolbars, buttons and handlers; safe to call repeatedly because an
    ''' already filled group is left as is.
    ''' </summary>
    Private Sub PrepareHighAreaMenus()

        Dim bOlapData As Boolean

        ' A non-empty group means the controls exist; building again would add a second set of
        ' buttons and attach the handlers twice.
        bOlapData = RGHighArea.Items.Count > 0

        If bOlapData Then
            Return
        End If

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
            ' The 5 button starts pressed, matching the value of 5 the segment handler falls back
            ' to.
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

        RCPHighAreaColor.Text = HighAreaColorText
        RCPHighAreaColor.ToolTip = HighAreaColorText
        RCPHighAreaColor.Name = "RCPHighAreaColor"
        ' The colour is set before the handler is attached below, so this initial value cannot
        ' reach OnHighAreaColorChanged.
        RCPHighAreaColor.Color = Me.SolutionPivotStyle.HighAreaColor

        AddHandler RTBHighAreaSegments_5.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_10.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_15.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_20.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_25.Click, AddressOf OnHighAreaSegments

        AddHandler RCPHighAreaColor.SelectedColorChanged, AddressOf OnHighAreaColorChanged

    End Sub

    ''' <summary>
    ''' Shared by all five segment buttons; the sender's identity decides the count.
    ''' </summary>
    Private Sub OnHighAreaSegments(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim iHighNum As Integer
        Dim oDA As Cydalio.Olap.Data.IDistributionAnalysis
        Dim bOk As Boolean

        If MySender Is Nothing Then
            Return
        End If

        bOk = False
        iHighNum = 5

        ' Clearing every button and pressing only the chosen one leaves exactly one pressed, even
        ' when the already pressed button is clicked again.
        RTBHighAreaSegments_5.Pressed = False
        RTBHighAreaSegments_10.Pressed = False
        RTBHighAreaSegments_15.Pressed = False
        RTBHighAreaSegments_20.Pressed = False
        RTBHighAreaSegments_25.Pressed = False

        ' Matches by reference. A sender that is none of the five leaves bOk False, so the 5
        ' button is shown pressed and nothing is applied.
        Select Case True
            Case MySender Is RTBHighAreaSegments_5
                bOk = True
                iHighNum = 5
            Case MySender Is RTBHighAreaSegments_10
                bOk = True
                iHighNum = 10
            Case MySender Is RTBHighAreaSegments_15
                bOk = True
                iHighNum = 15
            Case MySender Is RTBHighAreaSegments_20
                bOk = True
                iHighNum = 20
            Case MySender Is RTBHighAreaSegments_25
                bOk = True
                iHighNum = 25
        End Select

        RTBHighAreaSegments_5.Pressed = iHighNum = 5
        RTBHighAreaSegments_10.Pressed = iHighNum = 10
        RTBHighAreaSegments_15.Pressed = iHighNum = 15
        RTBHighAreaSegments_20.Pressed = iHighNum = 20
        RTBHighAreaSegments_25.Pressed = iHighNum = 25

        If bOk Then
            oDA = CType(DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
            ' With no analysis the buttons still show the choice, but nothing is applied.
            If oDA Is Nothing Then
                Return
            End If

            ' Refresh only on a real change, e.g. with the analysis at 10, clicking 10 does
            ' nothing and clicking 15 applies and refreshes. Settings are applied before the
            ' refresh.
            If oDA.HighAreaSegments <> iHighNum Then
                ApplyDistributionAnalysisSettings()
                RefreshDistributionAnalysis()
            End If
        End If
    End Sub

    Private Sub OnHighAreaColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim oDA As Cydalio.Olap.Data.IDistributionAnalysis
        Dim oColor As Color
        Dim bFirstPass As Boolean

        ' While mvarFirstPass is True, colour changes are ignored.
        bFirstPass = mvarFirstPass
        If bFirstPass Then
            Return
        End If

        oDA = CType(DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        If oDA Is Nothing Then
            Return
        End If

        oColor = oDA.HighAreaColor

        ' Color.Equals also compares named state, so a named colour and an ARGB colour with the
        ' same value count as different and trigger a refresh.
        If Not oColor.Equals(RCPHighAreaColor.Color) Then
            ApplyDistributionAnalysisSettings()
            RefreshDistributionAnalysis()
        End If

    End Sub

End Class
