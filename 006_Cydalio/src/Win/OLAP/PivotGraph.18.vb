' Moves chart settings between the pivot graph's own settings objects and the C1Chart object model
' through small shared Friend helpers. Reads take a PivotGraph-side settings object
' (PivotGraphPlotAreaBar, PivotGraphTitle, PivotGraphLegendProperty, PivotGraphVisualEffects and
' similar) and return one of its values. Writes cast their target to the matching C1Chart type
' (PlotArea, Title, Label, Legend, VisualEffectsStyle or one of its nested styles) and assign the
' value, so a setting read with one helper can be handed to its paired setter. Every helper that
' takes a target receives it as Object and converts it with DirectCast, so the caller must pass
' the exact runtime type expected: a wrong type throws InvalidCastException, and Nothing throws
' NullReferenceException at the member access. Several getters return Integer where the paired
' setter wants an enum or a Single, so values cross that gap by conversion at the call site.
#Region "Option Statements"

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region "Imports Statements"

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Chart

Imports Cydalio.Olap
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Graph

#End Region

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart
        Implements Cydalio.Common.ISuperToolTip
        Implements Cydalio.Olap.Data.IPivotGraph2D
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ILicense
        Implements INewWindow
        Implements IRemoveFromOwner

#Region "Functions"

#Region "Plot Area"

        ''' <summary>
        ''' The target must be the chart's own PlotArea, not one of the PivotGraph-side plot area
        ''' settings objects that the getters in this region read.
        ''' </summary>
        Friend Shared Sub SetPlotAreaGradientStyle(ByVal target As Object, ByVal value As C1.Win.C1Chart.GradientStyleEnum)
            DirectCast(target, C1.Win.C1Chart.PlotArea).GradientStyle = value
        End Sub

        Friend Shared Sub SetPlotAreaHatchStyle(ByVal target As Object, ByVal value As C1.Win.C1Chart.HatchStyleEnum)
            DirectCast(target, C1.Win.C1Chart.PlotArea).HatchStyle = value
        End Sub

        ''' <summary>
        ''' Bar values are read from a PivotGraphPlotAreaBar and come back as plain Integer or
        ''' Boolean, so any chart enum they feed has to be converted by the caller.
        ''' </summary>
        Friend Shared Function GetBarAppearance(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaBar).Appearance
        End Function

        Friend Shared Function GetBarClusterOverlap(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaBar).ClusterOverlap
        End Function

        Friend Shared Function GetBarClusterWidth(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaBar).ClusterWidth
        End Function

        Friend Shared Function GetBarMultirow(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphPlotAreaBar).Multirow
        End Function

        ''' <summary>
        ''' Pie values are read from a PivotGraphPlotAreaPie; the cast fails for a bar settings
        ''' object even though both describe the plot area.
        ''' </summary>
        Friend Shared Function GetPieInnerRadius(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaPie).InnerRadius
        End Function

        Friend Shared Function GetPieOffset(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaPie).Offset
        End Function

        Friend Shared Function GetPieStart(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaPie).Start
        End Function

        ''' <summary>
        ''' The getter returns Integer but SetFillStyleAlpha takes Byte, so under Option Strict the
        ''' caller must narrow explicitly; CByte throws OverflowException outside 0 to 255, for
        ''' example for 300.
        ''' </summary>
        Friend Shared Function GetFillStyleAlpha(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphPlotAreaFillStyle).Alpha
        End Function

        ''' <summary>
        ''' The target is a C1Chart FillStyle, a different type from the PivotGraphPlotAreaFillStyle
        ''' that GetFillStyleAlpha reads.
        ''' </summary>
        Friend Shared Sub SetFillStyleAlpha(ByVal target As Object, ByVal value As Byte)
            DirectCast(target, C1.Win.C1Chart.FillStyle).Alpha = value
        End Sub

        ''' <summary>
        ''' Boxed is read from the fill-style settings object, yet its setter below writes to a
        ''' PlotArea rather than to a FillStyle, so the pair takes two unrelated targets.
        ''' </summary>
        Friend Shared Function GetFillStyleBoxed(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphPlotAreaFillStyle).Boxed
        End Function

        Friend Shared Sub SetPlotAreaBoxed(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.PlotArea).Boxed = value
        End Sub

#End Region

#Region "Title"

        ''' <summary>
        ''' The settings side reports Enabled; its chart counterpart is SetTitleVisible, which
        ''' writes Visible on a C1Chart Title.
        ''' </summary>
        Friend Shared Function GetTitleEnabled(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphTitle).Enabled
        End Function

        Friend Shared Sub SetTitleVisible(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.Title).Visible = value
        End Sub

        Friend Shared Sub SetTitleCompass(ByVal target As Object, ByVal value As C1.Win.C1Chart.CompassEnum)
            DirectCast(target, C1.Win.C1Chart.Title).Compass = value
        End Sub

        ''' <summary>
        ''' Returned as Integer, so it must be converted back before SetTitleCompass accepts it, for
        ''' example CType(GetTitleCompass(settings), CompassEnum).
        ''' </summary>
        Friend Shared Function GetTitleCompass(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphTitle).Compass
        End Function

        ''' <summary>
        ''' Returns the settings object's Title typed as Object; SetTitleText below only accepts it
        ''' if it is actually a String or Nothing.
        ''' </summary>
        Friend Shared Function GetTitleText(ByVal target As Object) As Object
            Return DirectCast(target, PivotGraphTitle).Title
        End Function

        ''' <summary>
        ''' DirectCast does no conversion: a String or Nothing passes, while a boxed Integer such as
        ''' 5 throws InvalidCastException instead of becoming "5".
        ''' </summary>
        Friend Shared Sub SetTitleText(ByVal target As Object, ByVal value As Object)
            DirectCast(target, C1.Win.C1Chart.Title).Text = DirectCast(value, String)
        End Sub

#End Region

#Region "Labels"

        ''' <summary>
        ''' Because PivotGraph is MustInherit, the target is an instance of a derived class; the
        ''' cast accepts any of them and PrepareDataLabels runs on that instance.
        ''' </summary>
        Friend Shared Sub CallPrepareDataLabels(ByVal target As Object)
            DirectCast(target, PivotGraph).PrepareDataLabels()
        End Sub

        ''' <summary>
        ''' Label getters read from a PivotGraphLabelProperty; Compass and Offset come back as
        ''' Integer, and Compass must be converted to LabelCompassEnum before SetLabelCompass.
        ''' </summary>
        Friend Shared Function GetLabelCompass(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphLabelProperty).Compass
        End Function

        Friend Shared Function GetLabelConnected(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphLabelProperty).Connected
        End Function

        Friend Shared Function GetLabelOffset(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphLabelProperty).Offset
        End Function

        ''' <summary>
        ''' Label setters need a C1Chart Label, such as the object returned by AddNewChartLabel.
        ''' </summary>
        Friend Shared Sub SetLabelCompass(ByVal target As Object, ByVal value As C1.Win.C1Chart.LabelCompassEnum)
            DirectCast(target, C1.Win.C1Chart.Label).Compass = value
        End Sub

        Friend Shared Sub SetLabelOffset(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.Label).Offset = value
        End Sub

        Friend Shared Sub SetLabelConnected(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.Label).Connected = value
        End Sub

        Friend Shared Function GetLabelEnabled(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphLabelProperty).Enabled
        End Function

        ''' <summary>
        ''' Adds a label to the given LabelsCollection and returns it as Object; that object is the
        ''' Label the label setters in this region expect.
        ''' </summary>
        Friend Shared Function AddNewChartLabel(ByVal target As Object) As Object
            Return DirectCast(target, C1.Win.C1Chart.LabelsCollection).AddNewLabel()
        End Function

        ''' <summary>
        ''' Delegates to the Visual Basic FormatNumber function with the given digit count and
        ''' TriState switches; with en-US culture, 1234.5 with 2 digits and grouping on yields
        ''' "1,234.50". The result is a String returned as Object, so it can go straight into
        ''' SetLabelText.
        ''' </summary>
        Friend Shared Function FormatNumberValue(ByVal value As Object, ByVal digits As Integer, ByVal leadingDigit As TriState, ByVal parentheses As TriState, ByVal groupDigits As TriState) As Object
            Return FormatNumber(value, digits, leadingDigit, parentheses, groupDigits)
        End Function

        Friend Shared Sub SetLabelText(ByVal target As Object, ByVal value As Object)
            DirectCast(target, C1.Win.C1Chart.Label).Text = DirectCast(value, String)
        End Sub

        ''' <summary>
        ''' Sets how the label is anchored; the group, series and point indices are written
        ''' separately into the label's AttachMethodData.
        ''' </summary>
        Friend Shared Sub SetLabelAttachMethod(ByVal target As Object, ByVal value As C1.Win.C1Chart.AttachMethodEnum)
            DirectCast(target, C1.Win.C1Chart.Label).AttachMethod = value
        End Sub

        ''' <summary>
        ''' Returns the label's AttachMethodData as Object; that is the target the SetAttach index
        ''' helpers and GetAttachSeriesIndex cast to.
        ''' </summary>
        Friend Shared Function GetLabelAttachMethodData(ByVal target As Object) As Object
            Return DirectCast(target, C1.Win.C1Chart.Label).AttachMethodData
        End Function

        ''' <summary>
        ''' The three index setters each change one field of an AttachMethodData and leave the other
        ''' indices as they were.
        ''' </summary>
        Friend Shared Sub SetAttachGroupIndex(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.AttachMethodData).GroupIndex = value
        End Sub

        Friend Shared Sub SetAttachPointIndex(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.AttachMethodData).PointIndex = value
        End Sub

        Friend Shared Sub SetAttachSeriesIndex(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.AttachMethodData).SeriesIndex = value
        End Sub

        Friend Shared Sub SetLabelVisible(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.Label).Visible = value
        End Sub

        ''' <summary>
        ''' Reads the series index from an AttachMethodData, not from a Label, so the caller first
        ''' obtains it with GetLabelAttachMethodData.
        ''' </summary>
        Friend Shared Function GetAttachSeriesIndex(ByVal target As Object) As Integer
            Return DirectCast(target, C1.Win.C1Chart.AttachMethodData).SeriesIndex
        End Function

        ''' <summary>
        ''' Exposes the label's Style as Object; the caller must cast it back to the chart's style
        ''' type before changing it.
        ''' </summary>
        Friend Shared Function GetLabelStyle(ByVal target As Object) As Object
            Return DirectCast(target, C1.Win.C1Chart.Label).Style
        End Function

#End Region

#Region "Legend"

        ''' <summary>
        ''' Legend getters read from a PivotGraphLegendProperty; Enabled there pairs with
        ''' SetLegendVisible, which writes Visible on a C1Chart Legend.
        ''' </summary>
        Friend Shared Function GetLegendEnabled(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphLegendProperty).Enabled
        End Function

        Friend Shared Sub SetLegendVisible(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.Legend).Visible = value
        End Sub

        Friend Shared Sub SetLegendCompass(ByVal target As Object, ByVal value As C1.Win.C1Chart.CompassEnum)
            DirectCast(target, C1.Win.C1Chart.Legend).Compass = value
        End Sub

        ''' <summary>
        ''' Compass and Orientation come back as Integer and need converting to CompassEnum or
        ''' LegendOrientationEnum before the setters accept them.
        ''' </summary>
        Friend Shared Function GetLegendCompass(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphLegendProperty).Compass
        End Function

        Friend Shared Sub SetLegendOrientation(ByVal target As Object, ByVal value As C1.Win.C1Chart.LegendOrientationEnum)
            DirectCast(target, C1.Win.C1Chart.Legend).Orientation = value
        End Sub

        Friend Shared Function GetLegendOrientation(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphLegendProperty).Orientation
        End Function

        Friend Shared Function GetLegendReversed(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphLegendProperty).Reversed
        End Function

        Friend Shared Sub SetLegendReversed(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.Legend).Reversed = value
        End Sub

#End Region

#Region "Visual Effects"

        ''' <summary>
        ''' Visual-effect getters all read a PivotGraphVisualEffects, while each setter needs the
        ''' specific chart object that owns the property: VisualEffectsStyle itself, or its nested
        ''' ColorOptions, EdgeStyle, LightStyle or ShadowStyle, so passing the outer style to a
        ''' nested setter throws InvalidCastException.
        ''' </summary>
        Friend Shared Function GetVisualEffectsEnabled(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphVisualEffects).Enabled
        End Function

        Friend Shared Sub SetVisualEffectsEnabled(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle).Enabled = value
        End Sub

        Friend Shared Function GetVisualEffectsBrightness(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Brightness
        End Function

        ''' <summary>
        ''' Brightness, saturation and hue shift are written on a ColorOptions object, not on the
        ''' VisualEffectsStyle.
        ''' </summary>
        Friend Shared Sub SetColorOptionsBrightness(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ColorOptions).Brightness = value
        End Sub

        Friend Shared Function GetVisualEffectsSaturation(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Saturation
        End Function

        Friend Shared Sub SetColorOptionsSaturation(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ColorOptions).Saturation = value
        End Sub

        Friend Shared Function GetVisualEffectsHueShift(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).HueShift
        End Function

        Friend Shared Sub SetColorOptionsHueShift(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ColorOptions).HueShift = value
        End Sub

        ''' <summary>
        ''' The getter returns Integer but the setter takes Single; Integer widens to Single
        ''' implicitly under Option Strict, so 45 arrives as 45.0 with no cast.
        ''' </summary>
        Friend Shared Function GetVisualEffectsAngle(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Angle
        End Function

        Friend Shared Sub SetVisualEffectsAngle(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle).Angle = value
        End Sub

        ''' <summary>
        ''' Rounding follows the same Integer-to-Single widening as the angle; the target of
        ''' SetEdgeRounding is an EdgeStyle.
        ''' </summary>
        Friend Shared Function GetVisualEffectsRounding(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Rounding
        End Function

        Friend Shared Sub SetEdgeRounding(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.EdgeStyle).Rounding = value
        End Sub

        ''' <summary>
        ''' Width already comes back as Single, so it passes to SetEdgeWidth unchanged.
        ''' </summary>
        Friend Shared Function GetVisualEffectsWidth(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Width
        End Function

        Friend Shared Sub SetEdgeWidth(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.EdgeStyle).Width = value
        End Sub

        ''' <summary>
        ''' Focus, intensity, scale, shift and size are Single on both sides and are written to a
        ''' LightStyle.
        ''' </summary>
        Friend Shared Function GetVisualEffectsFocus(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Focus
        End Function

        Friend Shared Sub SetLightFocus(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Focus = value
        End Sub

        Friend Shared Function GetVisualEffectsIntensity(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Intensity
        End Function

        Friend Shared Sub SetLightIntensity(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Intensity = value
        End Sub

        Friend Shared Function GetVisualEffectsScale(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Scale
        End Function

        Friend Shared Sub SetLightScale(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Scale = value
        End Sub

        Friend Shared Function GetVisualEffectsShift(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Shift
        End Function

        Friend Shared Sub SetLightShift(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Shift = value
        End Sub

        Friend Shared Function GetVisualEffectsSize(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Size
        End Function

        Friend Shared Sub SetLightSize(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Size = value
        End Sub

        ''' <summary>
        ''' Offset, transparency and soft shadow are written to a ShadowStyle; transparency stays
        ''' Integer end to end.
        ''' </summary>
        Friend Shared Function GetVisualEffectsOffset(ByVal target As Object) As Single
            Return DirectCast(target, PivotGraphVisualEffects).Offset
        End Function

        Friend Shared Sub SetShadowOffset(ByVal target As Object, ByVal value As Single)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ShadowStyle).Offset = value
        End Sub

        Friend Shared Function GetVisualEffectsTransparency(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Transparency
        End Function

        Friend Shared Sub SetShadowTransparency(ByVal target As Object, ByVal value As Integer)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ShadowStyle).Transparency = value
        End Sub

        Friend Shared Function GetVisualEffectsSoft(ByVal target As Object) As Boolean
            Return DirectCast(target, PivotGraphVisualEffects).Soft
        End Function

        Friend Shared Sub SetShadowSoft(ByVal target As Object, ByVal value As Boolean)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.ShadowStyle).Soft = value
        End Sub

        ''' <summary>
        ''' Gradient and Shape are written as LightGradientEnum and LightShapeEnum but read back as
        ''' Integer, so the caller converts them with CType before calling these setters.
        ''' </summary>
        Friend Shared Sub SetLightGradient(ByVal target As Object, ByVal value As C1.Win.C1Chart.LightGradientEnum)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Gradient = value
        End Sub

        Friend Shared Function GetVisualEffectsGradient(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Gradient
        End Function

        Friend Shared Sub SetLightShape(ByVal target As Object, ByVal value As C1.Win.C1Chart.LightShapeEnum)
            DirectCast(target, C1.Win.C1Chart.VisualEffectsStyle.LightStyle).Shape = value
        End Sub

        Friend Shared Function GetVisualEffectsShape(ByVal target As Object) As Integer
            Return DirectCast(target, PivotGraphVisualEffects).Shape
        End Function

#End Region

#Region "Colors"

        ''' <summary>
        ''' Fixed named System.Drawing colors, returned as values so callers can get them through
        ''' this class.
        ''' </summary>
        Friend Shared Function GetSteelBlue() As Color
            Return Color.SteelBlue
        End Function

        Friend Shared Function GetLightSteelBlue() As Color
            Return Color.LightSteelBlue
        End Function

        Friend Shared Function GetWhiteSmoke() As Color
            Return Color.WhiteSmoke
        End Function

        Friend Shared Function GetBlack() As Color
            Return Color.Black
        End Function

        Friend Shared Function GetGreen() As Color
            Return Color.Green
        End Function

#End Region

#End Region

    End Class
End Namespace
