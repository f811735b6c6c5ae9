' Keeps the distribution analysis in step with two ribbon settings: how many high-area segments to
' use and which high-area colour to show. Each handler reads the analysis's current value,
' compares it with the control, and only when they differ calls InitialiseDistribution and then
' RefreshDistributionAnalysis. Both handlers return early when no analysis is present.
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
    ''' Shared by the five segment buttons, which act as one exclusive group; the sender's identity
    ''' picks the segment count.
    ''' </summary>
    Private Sub OnHighAreaSegments(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim iHighNum As Integer
        Dim oDA As Cydalio.Olap.Data.IDistributionAnalysis
        Dim bOk As Boolean

        ' A missing sender returns before any button state is touched.
        If MySender Is Nothing Then
            Return
        End If

        bOk = False
        iHighNum = 5

        RTBHighAreaSegments_5.Pressed = False
        RTBHighAreaSegments_10.Pressed = False
        RTBHighAreaSegments_15.Pressed = False
        RTBHighAreaSegments_20.Pressed = False
        RTBHighAreaSegments_25.Pressed = False

        ' Select Case True runs the first branch whose reference test holds; an unrecognised
        ' sender leaves bOk False and iHighNum at 5.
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

        ' Exactly one button ends up pressed, e.g. the 15 button's click presses only it; an
        ' unrecognised sender presses the 5 button without a rebuild.
        RTBHighAreaSegments_5.Pressed = iHighNum = 5
        RTBHighAreaSegments_10.Pressed = iHighNum = 10
        RTBHighAreaSegments_15.Pressed = iHighNum = 15
        RTBHighAreaSegments_20.Pressed = iHighNum = 20
        RTBHighAreaSegments_25.Pressed = iHighNum = 25

        If bOk Then
            oDA = CType(DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
            If oDA Is Nothing Then
                Return
            End If

            ' Clicking the count already in use, e.g. 10 when HighSegments is 10, skips the
            ' rebuild.
            If oDA.HighSegments <> iHighNum Then
                InitialiseDistribution()
                RefreshDistributionAnalysis()
            End If
        End If
    End Sub

    Private Sub OnHighAreaColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim oDA As Cydalio.Olap.Data.IDistributionAnalysis
        Dim oColor As Color
        Dim bFirstPass As Boolean

        ' While mvarFirstPass is set, colour change events are ignored.
        bFirstPass = mvarFirstPass
        If bFirstPass Then
            Return
        End If

        oDA = CType(DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        If oDA Is Nothing Then
            Return
        End If

        oColor = oDA.HighColor

        ' A colour equal to the analysis's HighColor causes no rebuild.
        If Not oColor.Equals(RCPHighAreaColor.Color) Then
            InitialiseDistribution()
            RefreshDistributionAnalysis()
        End If

    End Sub

End Class
