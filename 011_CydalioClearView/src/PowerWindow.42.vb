' Synchronises the View menu's visual effects controls with the active pivot graph. The routine
' first disables every numeric control, the shadow checkbox and the shape and gradient toggles,
' and unpresses the toggles. Only when pnMain shows a graph and an active PivotGraph exists does
' it re-enable them and load their values from the graph's first settings group. mvarFiregraph is
' True while the controls are being written and is reset to False on each exit path.
Imports Cydalio.Win.OLAP
Imports Cydalio.Reporting
Imports Cydalio.Win.SQL
Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.ClearView.Common

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "View Menu"

    Private Sub InitialiseVisualEffectsMenu()
        ' Raised before any control is written and lowered on both exit paths below.
        mvarFiregraph = True

        numColumnWidth.Enabled = False
        numColumnSpacing.Enabled = False
        numColumnGap.Enabled = False
        numTransparency.Enabled = False
        numLineWidth.Enabled = False
        numLineSmoothing.Enabled = False
        numShadowDepth.Enabled = False
        ' The shadow checkbox is also cleared here, while the numeric controls keep whatever
        ' values they last held.
        chkShadow.Checked = False
        chkShadow.Enabled = False
        numShadowOffset.Enabled = False
        numPadding.Enabled = False
        numVerticalGaps.Enabled = False
        numHorizontalGaps.Enabled = False
        numGradientAngle.Enabled = False
        numDepth.Enabled = False
        btnShapeFlat.Enabled = False
        btnShapeRounded.Enabled = False
        btnShapeBeveled.Enabled = False
        btnGradientNone.Enabled = False
        btnGradientLinear.Enabled = False
        btnGradientRadial.Enabled = False

        ' All toggles are unpressed first, so that at most one button per group ends up pressed
        ' after the Select Case blocks below.
        btnShapeFlat.Pressed = False
        btnShapeRounded.Pressed = False
        btnShapeBeveled.Pressed = False
        btnGradientNone.Pressed = False
        btnGradientLinear.Pressed = False
        btnGradientRadial.Pressed = False

        ' When no graph is shown, everything stays disabled and unpressed.
        If pnMain.ShowGraph Then
            ' CType throws InvalidCastException if GetActiveGraph returns an object that is not a
            ' PivotGraph; Nothing passes through to the check below.
            Dim graph As PivotGraph = CType(GetActiveGraph(), PivotGraph)

            If graph Is Nothing Then
                ' The flag is lowered before the early exit, leaving the controls disabled.
                mvarFiregraph = False
                Exit Sub
            End If

            numColumnWidth.Enabled = True
            numColumnSpacing.Enabled = True
            numColumnGap.Enabled = True
            numTransparency.Enabled = True
            numLineWidth.Enabled = True
            numLineSmoothing.Enabled = True
            numShadowDepth.Enabled = True
            chkShadow.Enabled = True
            numShadowOffset.Enabled = True
            numPadding.Enabled = True
            numVerticalGaps.Enabled = True
            numHorizontalGaps.Enabled = True
            numGradientAngle.Enabled = True
            numDepth.Enabled = True
            chkShadow.Enabled = True

            ' Values are read only from Groups(0), so any other groups in the graph are not
            ' reflected in the menu.
            numColumnWidth.Value = graph.Settings.Groups(0).Columns.Width
            numColumnSpacing.Value = graph.Settings.Groups(0).Columns.Spacing
            numColumnGap.Value = graph.Settings.Groups(0).Columns.Gap
            numTransparency.Value = graph.Settings.Groups(0).Transparency
            numLineWidth.Value = graph.Settings.Groups(0).Lines.Width
            numLineSmoothing.Value = graph.Settings.Groups(0).Lines.Smoothing
            numPadding.Value = graph.Settings.Groups(0).Style.Padding
            numVerticalGaps.Value = graph.Settings.Groups(0).Style.VerticalGap
            numHorizontalGaps.Value = graph.Settings.Groups(0).Style.HorizontalGap
            numGradientAngle.Value = graph.Settings.Groups(0).Style.GradientAngle
            numDepth.Value = graph.Settings.Groups(0).Style.Depth
            numShadowDepth.Value = graph.Settings.Groups(0).Effects.ShadowDepth
            chkShadow.Checked = graph.Settings.Groups(0).Effects.Shadow
            numShadowOffset.Value = graph.Settings.Groups(0).Effects.ShadowOffset

            btnShapeFlat.Enabled = True
            btnShapeRounded.Enabled = True
            btnShapeBeveled.Enabled = True
            btnGradientNone.Enabled = True
            btnGradientLinear.Enabled = True
            btnGradientRadial.Enabled = True

            ' Return to current Shape
            Select Case CInt(graph.Settings.Groups(0).Style.LightShape)
                ' Shape codes outside 0 to 2 leave all three shape buttons unpressed.
                Case 0
                    btnShapeFlat.Pressed = True
                Case 1
                    btnShapeRounded.Pressed = True
                Case 2
                    btnShapeBeveled.Pressed = True
            End Select

            ' Return to current Gradient
            Select Case CInt(graph.Settings.Groups(0).Style.LightGradient)
                ' Gradient codes outside 0 to 2 likewise leave all three gradient buttons
                ' unpressed.
                Case 0
                    btnGradientNone.Pressed = True
                Case 1
                    btnGradientLinear.Pressed = True
                Case 2
                    btnGradientRadial.Pressed = True
            End Select
        End If

        ' Reached both when no graph is shown and after a successful load.
        mvarFiregraph = False
    End Sub

#End Region

End Class
