' Builds, on first call only, the ribbon controls for the Graph2D visual-effect menus and places
' them into eight ribbon groups that already exist as fields of the form. All numeric boxes, check
' boxes and toggle buttons are created first. Then each group in turn gets its items added,
' followed by its own name and caption and each item's name, label, width and value range. The
' groups themselves are never created here, so every one of them must already be assigned before
' the method runs. Whether the work is done is decided by the item count of the 3D-effect group
' alone.
Imports Cydalio.Solutions.Common
Imports System.Windows.Forms
Imports System.Drawing
Imports System

Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip

Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp

Imports Cydalio.Win.SQL

Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs in two phases: every control field is instantiated, then each group is filled and
    ''' configured. The second phase reads the fields set in the first, so the phases cannot be
    ''' swapped. Calling it again does nothing, because the guard sees the items added the first
    ''' time.
    ''' </summary>
    Private Sub CreateGraph2DLayoutMenus()

        'The Graph2D visual effect menus are created only once
        If RGGraph2D3DEffect.Items.Count > 0 Then
            ' On a fresh form the 3D group holds 0 items, so building proceeds. After one run it
            ' holds the three boxes for depth, elevation and rotation, so Count is 3 and the
            ' method leaves at once. Only this group is checked, so the other groups are treated
            ' as filled whenever it is.
            Exit Sub
        End If

        '============ Graph2D MENU ITEMS CREATION ===================
        iuGraph2DDepth = New C1.Win.C1Ribbon.RibbonNumericBox()
        ' Each control is created before any group is touched. The Add calls below pass these
        ' fields, so a field not yet assigned would be added as Nothing.
        iuGraph2DElevation = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRotation = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRGFillStyleAlpha = New C1.Win.C1Ribbon.RibbonNumericBox()
        chkGraph2DVisualEffectsEnable = New C1.Win.C1Ribbon.RibbonCheckBox()
        iuGraph2DRNBVisualEffectsBrightness = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsSaturation = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsHueshift = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsAngle = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRounding = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRoundedBorderWidth = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsOffset = New C1.Win.C1Ribbon.RibbonNumericBox()
        chkGraph2DVisualEffectsSoft = New C1.Win.C1Ribbon.RibbonCheckBox()
        iuGraph2DRNBVisualEffectsTransparency = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsFocus = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRGVisualEffectsIntensity = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsScale = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsShift = New C1.Win.C1Ribbon.RibbonNumericBox()
        iuGraph2DRNBVisualEffectsSize = New C1.Win.C1Ribbon.RibbonNumericBox()
        shpGraph2DRTBVisualEffectsGradientSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
        shpGraph2DRTBVisualEffectsGradientTriangle = New C1.Win.C1Ribbon.RibbonToggleButton()
        shpGraph2DRTBVisualEffectsGradientSigmeBell = New C1.Win.C1Ribbon.RibbonToggleButton()
        shpGraph2DRTBVisualEffectsShapeRectangle = New C1.Win.C1Ribbon.RibbonToggleButton()
        shpGraph2DRTBVisualEffectsShapeEllipse = New C1.Win.C1Ribbon.RibbonToggleButton()
        shpGraph2DRTBVisualEffectsShapeEdge = New C1.Win.C1Ribbon.RibbonToggleButton()

        '============= Graph2D 3D EFFECTS =================
        RGGraph2D3DEffect.Items.Add(iuGraph2DDepth)
        ' These three Adds are what make Count 3 for the guard at the top. Their order is the
        ' order the boxes appear in the group.
        RGGraph2D3DEffect.Items.Add(iuGraph2DElevation)
        RGGraph2D3DEffect.Items.Add(iuGraph2DRotation)
        ' Name and Text are set after the items are added. The group is the same object either
        ' way, so this order has no effect on the result.
        RGGraph2D3DEffect.Name = "RGGraph2D3DEffect"
        RGGraph2D3DEffect.Text = "3D Effect"

        ' The trailing spaces widen the label text. With every numeric box given the same
        ' TextAreaWidth of 20, this evens out where the input areas start within a group.
        iuGraph2DDepth.Label = "Depth     "
        iuGraph2DDepth.Name = "RNBGraph2DDepth"
        iuGraph2DDepth.TextAreaWidth = 20

        iuGraph2DElevation.Label = "Elevation"
        iuGraph2DElevation.Name = "RNBGraph2DElevation"
        iuGraph2DElevation.TextAreaWidth = 20

        iuGraph2DRotation.Label = "Rotation "
        iuGraph2DRotation.Name = "RNBGraph2DRotation"
        iuGraph2DRotation.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' FILL STYLE
        ''' ====================================================================================  '''
        grpGraph2DFillStyle.Items.Add(iuGraph2DRGFillStyleAlpha)
        ' The Name string is not the same as the field name. Any lookup by name has to use this
        ' string.
        grpGraph2DFillStyle.Name = "RGFillStyleeAlpha"
        grpGraph2DFillStyle.Text = "Fill Style"

        iuGraph2DRGFillStyleAlpha.Label = "Alpha"
        ' Only the upper bound is set, to 255, the top of an 8-bit alpha channel. The lower bound
        ' stays at the control's default.
        iuGraph2DRGFillStyleAlpha.Maximum = 255D
        iuGraph2DRGFillStyleAlpha.Name = "RNBGraph2DAlpha"
        iuGraph2DRGFillStyleAlpha.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - COLORS
        ''' ====================================================================================  '''
        grpGraph2DColors.Items.Add(chkGraph2DVisualEffectsEnable)
        ' This separator is created inline and kept in no field, so nothing else can reach it. It
        ' divides the Enable check box from the three colour adjustments that follow.
        grpGraph2DColors.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        grpGraph2DColors.Items.Add(iuGraph2DRNBVisualEffectsBrightness)
        grpGraph2DColors.Items.Add(iuGraph2DRNBVisualEffectsSaturation)
        grpGraph2DColors.Items.Add(iuGraph2DRNBVisualEffectsHueshift)
        grpGraph2DColors.Name = "RGVisualEffectsColors"
        grpGraph2DColors.Text = "Visual Effects"

        chkGraph2DVisualEffectsEnable.Name = "RCBVisualEffectsEnable"
        chkGraph2DVisualEffectsEnable.Text = "Enable"

        iuGraph2DRNBVisualEffectsBrightness.Label = "Brightness"
        ' Setting the minimum to -100 allows negative adjustments. The maximum is left at the
        ' control's default, and saturation below gets the same treatment.
        iuGraph2DRNBVisualEffectsBrightness.Minimum = -100D
        iuGraph2DRNBVisualEffectsBrightness.Name = "RNBVisualEffectsBrightness"
        iuGraph2DRNBVisualEffectsBrightness.TextAreaWidth = 20

        iuGraph2DRNBVisualEffectsSaturation.Label = "Saturation"
        iuGraph2DRNBVisualEffectsSaturation.Minimum = -100D
        iuGraph2DRNBVisualEffectsSaturation.Name = "RNBVisualEffectsStauration"
        iuGraph2DRNBVisualEffectsSaturation.TextAreaWidth = 20

        iuGraph2DRNBVisualEffectsHueshift.Label = "HueShift   "
        ' A hue shift is an angle in degrees around the colour wheel. A maximum of 359 covers the
        ' full circle, since 360 would land on the same hue as 0.
        iuGraph2DRNBVisualEffectsHueshift.Maximum = 359D
        iuGraph2DRNBVisualEffectsHueshift.Name = "RNBVisualEffectsHueshift"
        iuGraph2DRNBVisualEffectsHueshift.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - EDGE
        ''' ====================================================================================  '''
        grpGraph2DEdge.Items.Add(iuGraph2DRNBVisualEffectsAngle)
        grpGraph2DEdge.Items.Add(iuGraph2DRounding)
        grpGraph2DEdge.Items.Add(iuGraph2DRoundedBorderWidth)
        grpGraph2DEdge.Name = "RGVisualEffectsEdge"
        grpGraph2DEdge.Text = "Edge"

        ' From here on, the edge, shadow-offset and light boxes allow two decimal places, for
        ' example 0.25. The boxes above leave DecimalPlaces at its default.
        iuGraph2DRNBVisualEffectsAngle.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsAngle.Label = "Angle      "
        iuGraph2DRNBVisualEffectsAngle.Name = "RNBVisualEffectsAngle"
        iuGraph2DRNBVisualEffectsAngle.TextAreaWidth = 20

        iuGraph2DRounding.DecimalPlaces = 2
        iuGraph2DRounding.Label = "Rounding"
        iuGraph2DRounding.Name = "RNBVisualEffectsRounding"
        iuGraph2DRounding.TextAreaWidth = 20

        'ROUNDED BORDER WIDTH
        iuGraph2DRoundedBorderWidth.DecimalPlaces = 2
        iuGraph2DRoundedBorderWidth.Label = "Width     "
        iuGraph2DRoundedBorderWidth.Name = "RNBVisualEffectsWidth"
        iuGraph2DRoundedBorderWidth.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - SHADOW
        ''' ====================================================================================  '''
        grpGraph2DShadow.Items.Add(iuGraph2DRNBVisualEffectsOffset)
        ' The Soft check box sits between the two shadow numeric boxes, and the group shows items
        ' in the order they are added.
        grpGraph2DShadow.Items.Add(chkGraph2DVisualEffectsSoft)
        grpGraph2DShadow.Items.Add(iuGraph2DRNBVisualEffectsTransparency)
        grpGraph2DShadow.Name = "RGVisualEffectsShadow"
        grpGraph2DShadow.Text = "Shadow"

        iuGraph2DRNBVisualEffectsOffset.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsOffset.Label = "Offset"
        iuGraph2DRNBVisualEffectsOffset.Name = "RNBVisualEffectsOffset"
        iuGraph2DRNBVisualEffectsOffset.TextAreaWidth = 20
        ' Offset is bounded on both sides, so with two decimals its values run from 0.00 to 5.00
        ' in steps such as 2.75.
        iuGraph2DRNBVisualEffectsOffset.Minimum = 0D
        iuGraph2DRNBVisualEffectsOffset.Maximum = 5D

        chkGraph2DVisualEffectsSoft.Name = "RCBVisualEffectsSoft"
        chkGraph2DVisualEffectsSoft.Text = "Soft"

        ' Transparency gets neither a minimum nor DecimalPlaces, so both stay at the control's
        ' defaults, unlike the offset just above.
        iuGraph2DRNBVisualEffectsTransparency.Label = "Transparency"
        iuGraph2DRNBVisualEffectsTransparency.Name = "RNBVisualEffectsTransparency"
        iuGraph2DRNBVisualEffectsTransparency.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - LIGHT
        ''' ====================================================================================  '''
        grpGraph2DLight.Items.Add(iuGraph2DRNBVisualEffectsFocus)
        grpGraph2DLight.Items.Add(iuGraph2DRGVisualEffectsIntensity)
        grpGraph2DLight.Items.Add(iuGraph2DRNBVisualEffectsScale)
        ' A second inline separator divides the light group into two sets: focus, intensity and
        ' scale before it, and shift and size after it.
        grpGraph2DLight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        grpGraph2DLight.Items.Add(iuGraph2DRNBVisualEffectsShift)
        grpGraph2DLight.Items.Add(iuGraph2DRNBVisualEffectsSize)
        grpGraph2DLight.Name = "RGVisualEffectsLight"
        grpGraph2DLight.Text = "Light"

        iuGraph2DRNBVisualEffectsFocus.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsFocus.Label = "Focus"
        iuGraph2DRNBVisualEffectsFocus.Name = "RNBVisualEffectsFocus"
        iuGraph2DRNBVisualEffectsFocus.TextAreaWidth = 20

        iuGraph2DRGVisualEffectsIntensity.DecimalPlaces = 2
        iuGraph2DRGVisualEffectsIntensity.Label = "Intensity"
        iuGraph2DRGVisualEffectsIntensity.Name = "RNBVisualEffectsIntensity"
        iuGraph2DRGVisualEffectsIntensity.TextAreaWidth = 20

        iuGraph2DRNBVisualEffectsScale.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsScale.Label = "Scale"
        iuGraph2DRNBVisualEffectsScale.Name = "RNBVisualEffectsScale"
        iuGraph2DRNBVisualEffectsScale.TextAreaWidth = 20

        iuGraph2DRNBVisualEffectsShift.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsShift.Label = "Shift"
        iuGraph2DRNBVisualEffectsShift.Name = "RNBVisualEffectsShift"
        iuGraph2DRNBVisualEffectsShift.TextAreaWidth = 20

        iuGraph2DRNBVisualEffectsSize.DecimalPlaces = 2
        iuGraph2DRNBVisualEffectsSize.Label = "Size"
        iuGraph2DRNBVisualEffectsSize.Name = "RNBVisualEffectsSize"
        iuGraph2DRNBVisualEffectsSize.TextAreaWidth = 20

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - GRADIENT
        ''' ====================================================================================  '''
        grpGraph2DGradient.Items.Add(shpGraph2DRTBVisualEffectsGradientSimple)
        ' Three toggle buttons are added in the order Simple, Triangle, SigmeBell, which is their
        ' order on the ribbon. Only Name and Text are set on them here.
        grpGraph2DGradient.Items.Add(shpGraph2DRTBVisualEffectsGradientTriangle)
        grpGraph2DGradient.Items.Add(shpGraph2DRTBVisualEffectsGradientSigmeBell)
        grpGraph2DGradient.Name = "RGVisualEffectsGradient"
        grpGraph2DGradient.Text = "Gradient"

        shpGraph2DRTBVisualEffectsGradientSimple.Name = "RTBVisualEffectsGradientSimple"
        shpGraph2DRTBVisualEffectsGradientSimple.Text = "Simple"
        shpGraph2DRTBVisualEffectsGradientTriangle.Name = "RTBVisualEffectsGradientTriangle"
        shpGraph2DRTBVisualEffectsGradientTriangle.Text = "Triangle"
        shpGraph2DRTBVisualEffectsGradientSigmeBell.Name = "RTBVisualEffectsGradientSigmeBell"
        shpGraph2DRTBVisualEffectsGradientSigmeBell.Text = "SigmeBell"

        ''' ====================================================================================  '''
        ''' VISUAL EFFECTS - SHAPE
        ''' ====================================================================================  '''
        grpGraph2DShape.Items.Add(shpGraph2DRTBVisualEffectsShapeRectangle)
        ' The shape toggles follow the same pattern as the gradient ones: three buttons added in
        ' order, then named and captioned. This group is the last one the method fills.
        grpGraph2DShape.Items.Add(shpGraph2DRTBVisualEffectsShapeEllipse)
        grpGraph2DShape.Items.Add(shpGraph2DRTBVisualEffectsShapeEdge)
        grpGraph2DShape.Name = "RGVisualEffectsShape"
        grpGraph2DShape.Text = "Shape"

        shpGraph2DRTBVisualEffectsShapeRectangle.Name = "RTBVisualEffectsShapeRectangle"
        shpGraph2DRTBVisualEffectsShapeRectangle.Text = "Rectangle"
        shpGraph2DRTBVisualEffectsShapeEllipse.Name = "RTBVisualEffectsShapeEllipse"
        shpGraph2DRTBVisualEffectsShapeEllipse.Text = "Ellipse"
        shpGraph2DRTBVisualEffectsShapeEdge.Name = "RTBVisualEffectsShapeEdge"
        shpGraph2DRTBVisualEffectsShapeEdge.Text = "Edge"

    End Sub

End Class
