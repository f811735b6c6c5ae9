' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.GraphMenus.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds the controls for the 2D graph layout part of the ribbon: it creates each numeric box,
    ''' check box and toggle button as a new instance in its field. It then adds them to eight
    ''' ribbon groups: 3D effect, fill style, colour effects, edge, shadow, light, gradient and
    ''' shape. The groups are not created here, so each group field must already hold an instance,
    ''' or its With block throws a NullReferenceException. Only captions, names, decimal places and
    ''' ranges are set. No handler is attached and no graph value is read, so whatever shows or uses
    ''' these controls has to do so after this call.
    ''' </summary>
    Private Sub CreateGraph2DLayoutMenus()
        'The menus are created only once
        If Me.RGGraph2D3DEffect.Items.Count > 0 Then Exit Sub

        ' Fields are replaced only on the first run. The guard looks only at the 3D effect group,
        ' so if that group were emptied while the other groups kept their items, a second run
        ' would add fresh controls beside the old ones in those groups.
        Me.RNBGraph2DDepth = New RibbonNumericBox()
        Me.RNBGraph2DElevation = New RibbonNumericBox()
        Me.RNBGraph2DRotation = New RibbonNumericBox()
        Me.RNBGraph2DAlpha = New RibbonNumericBox()
        Me.RCBVisualEffectsEnable = New RibbonCheckBox()
        Me.RNBVisualEffectsBrightness = New RibbonNumericBox()
        Me.RNBVisualEffectsSaturation = New RibbonNumericBox()
        Me.RNBVisualEffectsHueshift = New RibbonNumericBox()
        Me.RNBVisualEffectsAngle = New RibbonNumericBox()
        Me.RNBVisualEffectsRounding = New RibbonNumericBox()
        Me.RNBVisualEffectsWidth = New RibbonNumericBox()
        Me.RNBVisualEffectsOffset = New RibbonNumericBox()
        Me.RCBVisualEffectsSoft = New RibbonCheckBox()
        Me.RNBVisualEffectsTransparency = New RibbonNumericBox()
        Me.RNBVisualEffectsFocus = New RibbonNumericBox()
        Me.RNBVisualEffectsIntensity = New RibbonNumericBox()
        Me.RNBVisualEffectsScale = New RibbonNumericBox()
        Me.RNBVisualEffectsShift = New RibbonNumericBox()
        Me.RNBVisualEffectsSize = New RibbonNumericBox()
        Me.RTBVisualEffectsGradientSimple = New RibbonToggleButton()
        Me.RTBVisualEffectsGradientTriangle = New RibbonToggleButton()
        Me.RTBVisualEffectsGradientSigmeBell = New RibbonToggleButton()
        Me.RTBVisualEffectsShapeRectangle = New RibbonToggleButton()
        Me.RTBVisualEffectsShapeEllipse = New RibbonToggleButton()
        Me.RTBVisualEffectsShapeEdge = New RibbonToggleButton()

        '2D Graph 3D Effect
        With Me.RGGraph2D3DEffect
            ' The order of Add fixes the order on the ribbon (Depth, Elevation, Rotation).
            ' Properties are set further down on the same instances, so they still take effect
            ' after the add.
            .Items.Add(Me.RNBGraph2DDepth)
            .Items.Add(Me.RNBGraph2DElevation)
            .Items.Add(Me.RNBGraph2DRotation)
            .Name = "RGGraph2D3DEffect"
            .Text = "3D Effect"
        End With

        'Depth
        With Me.RNBGraph2DDepth
            ' The trailing spaces are part of the caption text and widen the shorter labels of
            ' this group.
            .Label = "Depth     "
            .Name = "RNBGraph2DDepth"
            ' Every numeric box here gets the same text area width of 20.
            .TextAreaWidth = 20
        End With

        'Elevation
        With Me.RNBGraph2DElevation
            .Label = "Elevation"
            .Name = "RNBGraph2DElevation"
            .TextAreaWidth = 20
        End With

        'Rotation
        With Me.RNBGraph2DRotation
            .Label = "Rotation "
            .Name = "RNBGraph2DRotation"
            .TextAreaWidth = 20
        End With

        'Fill Style
        With Me.RGFillStyleAlpha
            .Items.Add(Me.RNBGraph2DAlpha)
            .Name = "RGFillStyleeAlpha"
            .Text = "Fill Style"
        End With

        'Alpha
        With Me.RNBGraph2DAlpha
            .Label = "Alpha"
            ' 255 is the top of an 8-bit alpha channel. The minimum keeps the box's default.
            .Maximum = 255
            .Name = "RNBGraph2DAlpha"
            .TextAreaWidth = 20
        End With

        'Visual Effects
        With Me.RGVisualEffectsColors
            .Items.Add(Me.RCBVisualEffectsEnable)
            ' The separator is not kept in a field, so it can be reached only through the group's
            ' Items. It splits the Enable check box from the three colour boxes.
            .Items.Add(New RibbonSeparator())
            .Items.Add(Me.RNBVisualEffectsBrightness)
            .Items.Add(Me.RNBVisualEffectsSaturation)
            .Items.Add(Me.RNBVisualEffectsHueshift)
            .Name = "RGVisualEffectsColors"
            .Text = "Visual Effects"
        End With

        'Enable
        With Me.RCBVisualEffectsEnable
            .Name = "RCBVisualEffectsEnable"
            .Text = "Enable"
        End With

        'Brightness
        With Me.RNBVisualEffectsBrightness
            .Label = "Brightness"
            ' A minimum of -100 lets brightness go below zero, while the maximum keeps the box's
            ' default. Saturation below uses the same lower bound.
            .Minimum = -100
            .Name = "RNBVisualEffectsBrightness"
            .TextAreaWidth = 20
        End With

        'Saturation
        With Me.RNBVisualEffectsSaturation
            .Label = "Saturation"
            .Minimum = -100
            .Name = "RNBVisualEffectsStauration"
            .TextAreaWidth = 20
        End With

        'Hueshift
        With Me.RNBVisualEffectsHueshift
            .Label = "HueShift   "
            ' Hue is an angle on the colour wheel. 360 would be the same as 0, so the top value is
            ' 359.
            .Maximum = 359
            .Name = "RNBVisualEffectsHueshift"
            .TextAreaWidth = 20
        End With

        'Edge
        With Me.RGVisualEffectsEdge
            .Items.Add(Me.RNBVisualEffectsAngle)
            .Items.Add(Me.RNBVisualEffectsRounding)
            .Items.Add(Me.RNBVisualEffectsWidth)
            .Name = "RGVisualEffectsEdge"
            .Text = "Edge"
        End With

        'Angle
        With Me.RNBVisualEffectsAngle
            ' Two decimal places let the edge values take fractions such as 0.25 instead of whole
            ' steps.
            .DecimalPlaces = 2
            .Label = "Angle      "
            .Name = "RNBVisualEffectsAngle"
            .TextAreaWidth = 20
        End With

        'Rounding
        With Me.RNBVisualEffectsRounding
            .DecimalPlaces = 2
            .Label = "Rounding"
            .Name = "RNBVisualEffectsRounding"
            .TextAreaWidth = 20
        End With

        'Width
        With Me.RNBVisualEffectsWidth
            .DecimalPlaces = 2
            .Label = "Width     "
            .Name = "RNBVisualEffectsWidth"
            .TextAreaWidth = 20
        End With

        'Shadow
        With Me.RGVisualEffectsShadow
            .Items.Add(Me.RNBVisualEffectsOffset)
            .Items.Add(Me.RCBVisualEffectsSoft)
            .Items.Add(Me.RNBVisualEffectsTransparency)
            .Name = "RGVisualEffectsShadow"
            .Text = "Shadow"
        End With

        'Offset
        With Me.RNBVisualEffectsOffset
            .DecimalPlaces = 2
            .Label = "Offset"
            .Name = "RNBVisualEffectsOffset"
            .TextAreaWidth = 20
            ' Offset is the only box here whose range is set at both ends: 0 to 5 in steps shown
            ' to two decimals, so for example 2.50 is a valid value.
            .Minimum = 0
            .Maximum = 5
        End With

        'Soft
        With Me.RCBVisualEffectsSoft
            .Name = "RCBVisualEffectsSoft"
            .Text = "Soft"
        End With

        'Transparency
        With Me.RNBVisualEffectsTransparency
            ' Transparency sets neither decimals nor a range, so the box's defaults apply.
            .Label = "Transparency"
            .Name = "RNBVisualEffectsTransparency"
            .TextAreaWidth = 20
        End With

        'Light
        With Me.RGVisualEffectsLight
            .Items.Add(Me.RNBVisualEffectsFocus)
            .Items.Add(Me.RNBVisualEffectsIntensity)
            .Items.Add(Me.RNBVisualEffectsScale)
            ' This second separator splits Focus, Intensity and Scale from Shift and Size within
            ' the Light group.
            .Items.Add(New RibbonSeparator())
            .Items.Add(Me.RNBVisualEffectsShift)
            .Items.Add(Me.RNBVisualEffectsSize)
            .Name = "RGVisualEffectsLight"
            .Text = "Light"
        End With

        'Focus
        With Me.RNBVisualEffectsFocus
            .DecimalPlaces = 2
            .Label = "Focus"
            .Name = "RNBVisualEffectsFocus"
            .TextAreaWidth = 20
        End With

        'Intensity
        With Me.RNBVisualEffectsIntensity
            .DecimalPlaces = 2
            .Label = "Intensity"
            .Name = "RNBVisualEffectsIntensity"
            .TextAreaWidth = 20
        End With

        'Scale
        With Me.RNBVisualEffectsScale
            .DecimalPlaces = 2
            .Label = "Scale"
            .Name = "RNBVisualEffectsScale"
            .TextAreaWidth = 20
        End With

        'Shift
        With Me.RNBVisualEffectsShift
            .DecimalPlaces = 2
            .Label = "Shift"
            .Name = "RNBVisualEffectsShift"
            .TextAreaWidth = 20
        End With

        'Size
        With Me.RNBVisualEffectsSize
            .DecimalPlaces = 2
            .Label = "Size"
            .Name = "RNBVisualEffectsSize"
            .TextAreaWidth = 20
        End With

        'Gradient
        With Me.RGVisualEffectsGradient
            ' No pressed state is set for these three toggles, so each starts in the control's
            ' default state. Nothing in this method makes them exclusive of one another.
            .Items.Add(Me.RTBVisualEffectsGradientSimple)
            .Items.Add(Me.RTBVisualEffectsGradientTriangle)
            .Items.Add(Me.RTBVisualEffectsGradientSigmeBell)
            .Name = "RGVisualEffectsGradient"
            .Text = "Gradient"
        End With

        'Simple
        With Me.RTBVisualEffectsGradientSimple
            .Name = "RTBVisualEffectsGradientSimple"
            .Text = "Simple"
        End With

        'Triangle
        With Me.RTBVisualEffectsGradientTriangle
            .Name = "RTBVisualEffectsGradientTriangle"
            .Text = "Triangle"
        End With

        'SigmeBell
        With Me.RTBVisualEffectsGradientSigmeBell
            .Name = "RTBVisualEffectsGradientSigmeBell"
            .Text = "SigmeBell"
        End With

        'Shape
        With Me.RGVisualEffectsShape
            ' The shape toggles follow the same pattern as the gradient ones: added in display
            ' order, then named and captioned, with no pressed state set.
            .Items.Add(Me.RTBVisualEffectsShapeRectangle)
            .Items.Add(Me.RTBVisualEffectsShapeEllipse)
            .Items.Add(Me.RTBVisualEffectsShapeEdge)
            .Name = "RGVisualEffectsShape"
            .Text = "Shape"
        End With

        'Rectangle
        With Me.RTBVisualEffectsShapeRectangle
            .Name = "RTBVisualEffectsShapeRectangle"
            .Text = "Rectangle"
        End With

        'Ellipse
        With Me.RTBVisualEffectsShapeEllipse
            .Name = "RTBVisualEffectsShapeEllipse"
            .Text = "Ellipse"
        End With

        'Edge
        With Me.RTBVisualEffectsShapeEdge
            .Name = "RTBVisualEffectsShapeEdge"
            .Text = "Edge"
        End With
    End Sub

End Class
