' Synchronises the ribbon's graph visual-effects controls with the chart on the graph tab.
' InitialiseVisualEffectsMenu first disables and unpresses every border, glass, light, shadow,
' shape and gradient control, so a hidden tab or a missing graph leaves the menu inert. When the
' rtGraph tab is visible and PivotGraph holds a graph, it re-enables the controls and copies that
' chart's first visual-effects preset into them. The mvarFiregraph field is True only while this
' repopulation runs.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart
Imports Cydalio.Win.SQL
Imports Cydalio.Text
Imports Cydalio.Win.Connection
Imports Lormetro.Client.net2
Imports Lormetro.Core.net2

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " properties "

#End Region



#Region " Initialise Visual Effects Menu "

    ''' <summary>
    ''' Every call rebuilds the menu state from scratch rather than adjusting what the previous call
    ''' left, so calling it twice in a row gives the same result.
    ''' </summary>
    Private Sub InitialiseVisualEffectsMenu()

        Dim lvarPivotGraph As PivotGraph
        Dim lvarTabIsNothing As Boolean
        Dim lvarCurrentIndex As Integer

        ' The flag is raised before any control is touched and lowered on both return paths, so
        ' every control write below happens while it is True.
        mvarFiregraph = True

        Me.numGraphVisualEffectsBorderWidth.Enabled = False
        Me.numGraphVisualEffectsBorderBrightness.Enabled = False
        Me.numGraphVisualEffectsBorderDarkness.Enabled = False
        Me.numGraphVisualEffectsOpacity.Enabled = False
        Me.numGraphVisualEffectsGlassOpacity.Enabled = False
        Me.numGraphVisualEffectsGlassSize.Enabled = False
        Me.numGraphVisualEffectsShadowOffset.Enabled = False
        ' The shadow checkbox is cleared here, but the numeric controls keep their previous values
        ' while disabled.
        Me.chkGraphVisualEffectsShadow.Checked = False
        Me.chkGraphVisualEffectsShadow.Enabled = False
        Me.numGraphVisualEffectsShadowOpacity.Enabled = False
        Me.numGraphVisualEffectsLightBrightness.Enabled = False
        Me.numGraphVisualEffectsLightDarkness.Enabled = False
        Me.numGraphVisualEffectsLightSize.Enabled = False
        Me.numGraphVisualEffectsLightAngle.Enabled = False
        Me.numGraphVisualEffectsLightOpacity.Enabled = False
        Me.btnGraphVisualEffectsShapeRectangle.Enabled = False
        Me.btnGraphVisualEffectsShapeRoundedCorner.Enabled = False
        Me.btnGraphVisualEffectsShapeEllipse.Enabled = False
        Me.btnGraphVisualEffectsGradientNone.Enabled = False
        Me.btnGraphVisualEffectsGradientLinear.Enabled = False
        Me.btnGraphVisualEffectsGradientRadial.Enabled = False

        ' All six shape and gradient buttons start unpressed, so at most one button in each group
        ' ends up pressed after the Select Case blocks below.
        Me.btnGraphVisualEffectsShapeRectangle.Pressed = False
        Me.btnGraphVisualEffectsShapeRoundedCorner.Pressed = False
        Me.btnGraphVisualEffectsShapeEllipse.Pressed = False
        Me.btnGraphVisualEffectsGradientNone.Pressed = False
        Me.btnGraphVisualEffectsGradientLinear.Pressed = False
        Me.btnGraphVisualEffectsGradientRadial.Pressed = False

        ' Despite its name, the variable first holds whether the graph tab is visible; it is
        ' reused below for the graph's null check.
        lvarTabIsNothing = Me.rtGraph.Visible

        If lvarTabIsNothing Then

            ' If PivotGraph returns Nothing, the cast also yields Nothing, and the check below
            ' catches it.
            lvarPivotGraph = CType(Me.PivotGraph, PivotGraph)

            lvarTabIsNothing = (lvarPivotGraph Is Nothing)

            If lvarTabIsNothing Then
                ' This early exit must clear the flag itself because the final reset at the end of
                ' the method is skipped.
                mvarFiregraph = False
                Exit Sub
            End If

            Me.numGraphVisualEffectsBorderWidth.Enabled = True
            Me.numGraphVisualEffectsBorderBrightness.Enabled = True
            Me.numGraphVisualEffectsBorderDarkness.Enabled = True
            Me.numGraphVisualEffectsOpacity.Enabled = True
            Me.numGraphVisualEffectsGlassOpacity.Enabled = True
            Me.numGraphVisualEffectsGlassSize.Enabled = True
            Me.numGraphVisualEffectsShadowOffset.Enabled = True
            Me.chkGraphVisualEffectsShadow.Enabled = True
            Me.numGraphVisualEffectsShadowOpacity.Enabled = True
            Me.numGraphVisualEffectsLightBrightness.Enabled = True
            Me.numGraphVisualEffectsLightDarkness.Enabled = True
            Me.numGraphVisualEffectsLightSize.Enabled = True
            Me.numGraphVisualEffectsLightAngle.Enabled = True
            Me.numGraphVisualEffectsLightOpacity.Enabled = True
            Me.chkGraphVisualEffectsShadow.Enabled = True

            ' Only Presets(0) of the chart's VisualEffectsData is read; any other presets do not
            ' affect the menu.
            Me.numGraphVisualEffectsBorderWidth.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Border.Width
            Me.numGraphVisualEffectsBorderBrightness.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Border.Brightness
            Me.numGraphVisualEffectsBorderDarkness.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Border.Darkness
            Me.numGraphVisualEffectsOpacity.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Opacity
            Me.numGraphVisualEffectsGlassOpacity.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Glass.Opacity
            Me.numGraphVisualEffectsGlassSize.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Glass.Size
            Me.numGraphVisualEffectsLightBrightness.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Brightness
            Me.numGraphVisualEffectsLightDarkness.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Darkness
            Me.numGraphVisualEffectsLightSize.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Size
            Me.numGraphVisualEffectsLightAngle.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Angle
            Me.numGraphVisualEffectsLightOpacity.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Opacity
            Me.numGraphVisualEffectsShadowOffset.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Shadow.Offset
            Me.chkGraphVisualEffectsShadow.Checked = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Shadow.Enabled
            Me.numGraphVisualEffectsShadowOpacity.Value = lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Shadow.Opacity

            Me.btnGraphVisualEffectsShapeRectangle.Enabled = True
            Me.btnGraphVisualEffectsShapeRoundedCorner.Enabled = True
            Me.btnGraphVisualEffectsShapeEllipse.Enabled = True
            Me.btnGraphVisualEffectsGradientNone.Enabled = True
            Me.btnGraphVisualEffectsGradientLinear.Enabled = True
            Me.btnGraphVisualEffectsGradientRadial.Enabled = True

            ' The Light.Shape enum is converted to its integer and matched against 0, 1 and 2. For
            ' example, a value of 1 presses only the rounded-corner button, while any value
            ' outside 0 to 2 leaves all three shape buttons unpressed from the reset above.
            lvarCurrentIndex = CInt(lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Shape)

            Select Case lvarCurrentIndex
                Case 0
                    Me.btnGraphVisualEffectsShapeRectangle.Pressed = True
                Case 1
                    Me.btnGraphVisualEffectsShapeRoundedCorner.Pressed = True
                Case 2
                    Me.btnGraphVisualEffectsShapeEllipse.Pressed = True
            End Select

            ' Gradient follows the same pattern: 0 is none, 1 is linear and 2 is radial, and any
            ' other value leaves the group unpressed.
            lvarCurrentIndex = CInt(lvarPivotGraph.Chart.VisualEffectsData.Presets(0).Light.Gradient)

            Select Case lvarCurrentIndex
                Case 0
                    Me.btnGraphVisualEffectsGradientNone.Pressed = True
                Case 1
                    Me.btnGraphVisualEffectsGradientLinear.Pressed = True
                Case 2
                    Me.btnGraphVisualEffectsGradientRadial.Pressed = True
            End Select

        End If

        ' This line is reached both when the graph tab is hidden, with the controls left disabled,
        ' and after the controls have been loaded from the chart.
        mvarFiregraph = False

    End Sub

#End Region

End Class
