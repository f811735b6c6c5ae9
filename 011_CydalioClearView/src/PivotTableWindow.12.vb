' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Cydalio.Common
Imports Cydalio.Common.Drawing
Imports PowerPanels.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data.Segmentation
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Low Area"

    ''' <summary>
    ''' Ribbon handlers for a pivot window's "Low Area" group and its distribution commands. The
    ''' edit and remove handlers read the PivotMeasure stored in the clicked RibbonButton's Tag,
    ''' then reopen or remove that measure's distribution. PrepareLowAreaMenus builds the segment
    ''' toggle buttons and end-color picker once and wires them to OnLowAreaSegments and
    ''' OnLowAreaColorChanged. Those two handlers compare the choice with the SelectedAnalysis and
    ''' call NewDistribution only when it differs. Each path that changes anything finishes with
    ''' RefreshRibbon so the ribbon reflects the new state.
    ''' </summary>
    Private Sub OnEditDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' The check uses exact types, so a subclass of RibbonButton is ignored here, unlike the
        ' TypeOf test in OnRemoveDistribution.
        If MySender IsNot Nothing AndAlso MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then

            Dim RB As C1.Win.C1Ribbon.RibbonButton = MySender

            ' The Tag must be exactly a PivotMeasure; a null or other Tag skips both the
            ' distribution and the refresh.
            If RB.Tag IsNot Nothing AndAlso RB.Tag.GetType() Is GetType(PivotMeasure) Then

                Dim PM As PivotMeasure = RB.Tag

                If PM.HasDistribution Then

                    NewDistribution(PM.DistributionAnalysis, False)

                End If

                ' The ribbon is refreshed even when the measure has no distribution.
                RefreshRibbon()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the tagged measure from the current PivotTable, asking for confirmation first when
    ''' it is the only measure left.
    ''' </summary>
    Private Sub OnRemoveDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)

        If TypeOf MySender Is C1.Win.C1Ribbon.RibbonButton Then

            Dim RB As C1.Win.C1Ribbon.RibbonButton = MySender
            If TypeOf RB.Tag Is PivotMeasure Then

                Dim PM As PivotMeasure = RB.Tag
                If PM.HasDistribution Then
                    Dim pt As PivotTable = PivotTable
                    If pt IsNot Nothing Then
                        If pt.Measures IsNot Nothing Then
                            ' Removal and refresh run only while the pivot has at least one
                            ' measure. When it is the last measure the warning shows first.
                            If pt.Measures.Count > 0 Then
                                ' With exactly one measure, choosing Cancel in the error box
                                ' returns False and leaves the pivot untouched; OK goes on with
                                ' the removal.
                                If pt.Measures.Count = 1 Then
                                    If Not SimpleMessageBox.MessageBoxError("You will not be able to preview Power Panels if you remove all your Measures.", "Power Panels", MessageBoxButtons.OKCancel) Then
                                        Exit Sub
                                    End If
                                End If
                                pt.Update(PivotTableOperations.RemoveMeasure, PM)
                                RefreshRibbon()
                            End If
                        End If
                    End If
                Else
                    ' A measure without a distribution is not removed; only the ribbon is
                    ' refreshed.
                    RefreshRibbon()
                End If
            End If
        End If

    End Sub



    ''' <summary>
    ''' Builds the Low Area controls on first use only.
    ''' </summary>
    Private Sub PrepareLowAreaMenus()

        ' Any existing item means the group is already built, so a second call neither creates
        ' duplicate controls nor attaches each Click handler a second time.
        If Me.RGLowArea.Items.Count > 0 Then Exit Sub

        Me.RTLowAreaSegments = New C1.Win.C1Ribbon.RibbonToolBar()
        RLLowAreaSegments = New C1.Win.C1Ribbon.RibbonLabel
        Me.RTGLowAreaSegments = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.RTBLowAreaSegments_5 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLowAreaSegments_10 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLowAreaSegments_15 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLowAreaSegments_20 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLowAreaSegments_25 = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTLowAreaColor = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.RLLowAreaEndColor = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RCPLowAreaColor = New C1.Win.C1Ribbon.RibbonColorPicker()

        With Me.RGLowArea
            .Items.Add(Me.RTLowAreaSegments)
            .Items.Add(Me.RTLowAreaColor)
            .Name = "RGLowArea"
            .Text = "Low Area"
        End With

        With Me.RTLowAreaSegments
            .Items.Add(Me.RLLowAreaSegments)
            .Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            .Items.Add(Me.RTGLowAreaSegments)
            .Name = "RTLASegments"
        End With

        With Me.RLLowAreaSegments
            .Name = "RLLowSegments"
            .Text = "Segments"
        End With

        With Me.RTGLowAreaSegments
            .Items.Add(Me.RTBLowAreaSegments_5)
            .Items.Add(Me.RTBLowAreaSegments_10)
            .Items.Add(Me.RTBLowAreaSegments_15)
            .Items.Add(Me.RTBLowAreaSegments_20)
            .Items.Add(Me.RTBLowAreaSegments_25)
            .Name = "RTGLASegments"
        End With

        Me.RTBLowAreaSegments_5.Name = "RTBLASegments_5"
        ' The 5-segment button starts checked, which matches the default count that
        ' OnLowAreaSegments falls back to.
        Me.RTBLowAreaSegments_5.Checked = True
        Me.RTBLowAreaSegments_5.Text = "5"

        Me.RTBLowAreaSegments_10.Name = "RTBLASegments_10"
        Me.RTBLowAreaSegments_10.Text = "10"

        Me.RTBLowAreaSegments_15.Name = "RTBLASegments_15"
        Me.RTBLowAreaSegments_15.Text = "15"

        Me.RTBLowAreaSegments_20.Name = "RTBLASegments_20"
        Me.RTBLowAreaSegments_20.Text = "20"

        Me.RTBLowAreaSegments_25.Name = "RTBLASegments_25"
        Me.RTBLowAreaSegments_25.Text = "25"

        Me.RTLowAreaColor.Items.Add(Me.RLLowAreaEndColor)
        Me.RTLowAreaColor.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        Me.RTLowAreaColor.Items.Add(Me.RCPLowAreaColor)
        Me.RTLowAreaColor.Name = "RTLAColor"

        Me.RLLowAreaEndColor.Name = "RLLAEndColor"
        Me.RLLowAreaEndColor.Text = "End Color"

        Me.RCPLowAreaColor.SmallImage = My.Resources.ColorPicker
        Me.RCPLowAreaColor.LargeImage = My.Resources.ColorPicker
        Me.RCPLowAreaColor.Name = "RCPLAColor"
        ' The picker starts from the shared distribution settings, before the ColorChanged handler
        ' below is attached.
        Me.RCPLowAreaColor.Color = Me.DistributionSettings.LowAreaColor

        AddHandler Me.RTBLowAreaSegments_5.Click, AddressOf OnLowAreaSegments
        AddHandler Me.RTBLowAreaSegments_10.Click, AddressOf OnLowAreaSegments
        AddHandler Me.RTBLowAreaSegments_15.Click, AddressOf OnLowAreaSegments
        AddHandler Me.RTBLowAreaSegments_20.Click, AddressOf OnLowAreaSegments
        AddHandler Me.RTBLowAreaSegments_25.Click, AddressOf OnLowAreaSegments

        AddHandler Me.RCPLowAreaColor.ColorChanged, AddressOf OnLowAreaColorChanged

    End Sub

    ''' <summary>
    ''' Makes the five segment buttons act as a single choice and rebuilds the distribution when the
    ''' chosen count differs from the selected analysis.
    ''' </summary>
    Private Sub OnLowAreaSegments(ByVal MySender As Object, ByVal e As System.EventArgs)


        Dim blnChange As Boolean
        Dim intBucketCount As Integer

        Dim CMD As IDistributionAnalysis

        If MySender Is Nothing Then Exit Sub

        blnChange = False
        intBucketCount = 5

        ' All buttons are cleared first; the lines after the Select Case set exactly one of them
        ' back to checked.
        RTBLowAreaSegments_5.Checked = False
        RTBLowAreaSegments_10.Checked = False
        RTBLowAreaSegments_15.Checked = False
        RTBLowAreaSegments_20.Checked = False
        RTBLowAreaSegments_25.Checked = False

        ' If the sender is none of the five buttons, the count stays at 5 and blnChange stays
        ' False, so the 5 button ends checked and nothing is rebuilt.
        Select Case True

            Case MySender Is RTBLowAreaSegments_5

                blnChange = True
                intBucketCount = 5

            Case MySender Is RTBLowAreaSegments_10

                blnChange = True
                intBucketCount = 10

            Case MySender Is RTBLowAreaSegments_15

                blnChange = True
                intBucketCount = 15

            Case MySender Is RTBLowAreaSegments_20

                blnChange = True
                intBucketCount = 20

            Case MySender Is RTBLowAreaSegments_25

                blnChange = True
                intBucketCount = 25

        End Select

        RTBLowAreaSegments_5.Checked = (intBucketCount = 5)
        RTBLowAreaSegments_10.Checked = (intBucketCount = 10)
        RTBLowAreaSegments_15.Checked = (intBucketCount = 15)
        RTBLowAreaSegments_20.Checked = (intBucketCount = 20)
        RTBLowAreaSegments_25.Checked = (intBucketCount = 25)

        ' Example: clicking "15" while the analysis has LowBucketCount 10 gives 15 <> 10, so the
        ' distribution is rebuilt; clicking "10" in that case does nothing more.
        If blnChange Then

            CMD = Me.SelectedAnalysis

            If CMD IsNot Nothing Then

                If CMD.LowBucketCount <> intBucketCount Then

                    ' NewDistribution receives only the analysis; intBucketCount is used here for
                    ' the comparison alone.
                    NewDistribution(CMD)

                    RefreshRibbon()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the distribution when the picker's color differs from the selected analysis's
    ''' low-area gradient start.
    ''' </summary>
    Private Sub OnLowAreaColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim clr As Color
        Dim iDS As IDistributionAnalysis

        ' While mvarFirstPass is set, color changes are ignored and no distribution is rebuilt.
        If Not mvarFirstPass Then

            iDS = Me.SelectedAnalysis

            If iDS IsNot Nothing Then

                clr = iDS.LowAreaGradientStart

                ' If the picked color already equals the gradient start, the call is skipped, so
                ' setting the same color twice does not rebuild.
                If Not clr.Equals(RCPLowAreaColor.Color) Then

                    NewDistribution(iDS)

                    RefreshRibbon()

                End If
            End If
        End If

    End Sub

#End Region

End Class
