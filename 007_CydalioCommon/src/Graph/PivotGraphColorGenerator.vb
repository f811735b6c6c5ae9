' Holds a chart colour scheme: a background colour, a plot-area colour and a fixed palette of
' fifty colours, one per numbered data-point slot, plus a name and a few flags. The constructor
' fills every colour with a literal OLE colour value, so a new instance is always fully populated
' and needs no setup call before use. Clone builds a fresh instance through that same constructor
' and then copies only the colours across, so the copy's name and flags come from the constructor
' or from type defaults rather than from the source.
Namespace Graph
Partial Public Class PivotGraphColorGenerator

    ''' <summary>
    ''' Set to "PowerPanels" by the constructor; Clone does not copy it, so every clone carries that
    ''' name whatever the source held.
    ''' </summary>
    Private mvarItemName As String
    ''' <summary>
    ''' Starts False in the constructor and is not copied by Clone, so a clone always reports False
    ''' here.
    ''' </summary>
    Private mvarIsUserDefined As Boolean
    ''' <summary>
    ''' Read and written here only through the BackgroundColor property, which the constructor sets
    ''' to white.
    ''' </summary>
    Private mvarBackgroundColor As Color
    ''' <summary>
    ''' Read and written here only through the PlotAreaColor property, which the constructor sets to
    ''' white.
    ''' </summary>
    Private mvarPlotAreaColor As Color
    ''' <summary>
    ''' Starts False in the constructor and, like the user-defined flag, is not copied by Clone.
    ''' </summary>
    Private mvarIsDefault As Boolean
    ''' <summary>
    ''' Auto-property left at the Boolean default of False; neither the constructor nor Clone
    ''' assigns it, so a clone never inherits a True value.
    ''' </summary>
    Public Property GradiantFirst As Boolean
    ''' <summary>
    ''' Same as GradiantFirst: it defaults to False and is not carried over by Clone.
    ''' </summary>
    Public Property GradiantLast As Boolean


    ''' <summary>
    ''' Fifty separate fields stand in for an array, numbered 1 to 50. Adding a slot means adding a
    ''' field, a constructor default and a Clone line, or the new slot stays unset or uncopied.
    ''' </summary>
    Private mvarDataPoint1Color As Color
    Private mvarDataPoint2Color As Color
    Private mvarDataPoint3Color As Color
    Private mvarDataPoint4Color As Color
    Private mvarDataPoint5Color As Color
    Private mvarDataPoint6Color As Color
    Private mvarDataPoint7Color As Color
    Private mvarDataPoint8Color As Color
    Private mvarDataPoint9Color As Color
    Private mvarDataPoint10Color As Color
    Private mvarDataPoint11Color As Color
    Private mvarDataPoint12Color As Color
    Private mvarDataPoint13Color As Color
    Private mvarDataPoint14Color As Color
    Private mvarDataPoint15Color As Color
    Private mvarDataPoint16Color As Color
    Private mvarDataPoint17Color As Color
    Private mvarDataPoint18Color As Color
    Private mvarDataPoint19Color As Color
    Private mvarDataPoint20Color As Color
    Private mvarDataPoint21Color As Color
    Private mvarDataPoint22Color As Color
    Private mvarDataPoint23Color As Color
    Private mvarDataPoint24Color As Color
    Private mvarDataPoint25Color As Color
    Private mvarDataPoint26Color As Color
    Private mvarDataPoint27Color As Color
    Private mvarDataPoint28Color As Color
    Private mvarDataPoint29Color As Color
    Private mvarDataPoint30Color As Color
    Private mvarDataPoint31Color As Color
    Private mvarDataPoint32Color As Color
    Private mvarDataPoint33Color As Color
    Private mvarDataPoint34Color As Color
    Private mvarDataPoint35Color As Color
    Private mvarDataPoint36Color As Color
    Private mvarDataPoint37Color As Color
    Private mvarDataPoint38Color As Color
    Private mvarDataPoint39Color As Color
    Private mvarDataPoint40Color As Color
    Private mvarDataPoint41Color As Color
    Private mvarDataPoint42Color As Color
    Private mvarDataPoint43Color As Color
    Private mvarDataPoint44Color As Color
    Private mvarDataPoint45Color As Color
    Private mvarDataPoint46Color As Color
    Private mvarDataPoint47Color As Color
    Private mvarDataPoint48Color As Color
    Private mvarDataPoint49Color As Color
    Private mvarDataPoint50Color As Color

    '--- Constructor
    Public Sub New()

        ' Defaults for identity and flags are set before any colours, but nothing here depends on
        ' that order.
        mvarItemName = "PowerPanels"
        mvarIsUserDefined = False
        mvarIsDefault = False

        '--- Ininitialize the backround color for the selected items to 'White'
        Me.BackgroundColor = ColorTranslator.FromOle(16777215)

        '--- Ininitialize the plotarea color for the selected items to 'White'
        Me.PlotAreaColor = ColorTranslator.FromOle(16777215)

        ' Each slot gets a fixed literal converted by ColorTranslator.FromOle, which reads the
        ' integer as an OLE colour with red in the low byte. The list is not guaranteed unique:
        ' slots 44 and 50 share 4227200, and slots 37 and 46 share 4194368. A colour alone
        ' therefore cannot identify its slot.
        Me.DataPoint1Color = ColorTranslator.FromOle(8421631)
        Me.DataPoint2Color = ColorTranslator.FromOle(8454016)
        Me.DataPoint3Color = ColorTranslator.FromOle(16777088)
        Me.DataPoint4Color = ColorTranslator.FromOle(12615935)
        Me.DataPoint5Color = ColorTranslator.FromOle(8454143)
        Me.DataPoint6Color = ColorTranslator.FromOle(8453888)
        Me.DataPoint7Color = ColorTranslator.FromOle(16744448)
        Me.DataPoint8Color = ColorTranslator.FromOle(16728319)
        Me.DataPoint9Color = ColorTranslator.FromOle(255)
        Me.DataPoint10Color = ColorTranslator.FromOle(65408)
        Me.DataPoint11Color = ColorTranslator.FromOle(16776960)
        Me.DataPoint12Color = ColorTranslator.FromOle(12615808)
        Me.DataPoint13Color = ColorTranslator.FromOle(65535)
        Me.DataPoint14Color = ColorTranslator.FromOle(4259584)
        Me.DataPoint15Color = ColorTranslator.FromOle(12615680)
        Me.DataPoint16Color = ColorTranslator.FromOle(16711935)
        Me.DataPoint17Color = ColorTranslator.FromOle(4210816)
        Me.DataPoint18Color = ColorTranslator.FromOle(65280)
        Me.DataPoint19Color = ColorTranslator.FromOle(8404992)
        Me.DataPoint20Color = ColorTranslator.FromOle(4194432)
        Me.DataPoint21Color = ColorTranslator.FromOle(4227327)
        Me.DataPoint22Color = ColorTranslator.FromOle(8421376)
        Me.DataPoint23Color = ColorTranslator.FromOle(16744576)
        Me.DataPoint24Color = ColorTranslator.FromOle(8388863)
        Me.DataPoint25Color = ColorTranslator.FromOle(128)
        Me.DataPoint26Color = ColorTranslator.FromOle(155)
        Me.DataPoint27Color = ColorTranslator.FromOle(32768)
        Me.DataPoint28Color = ColorTranslator.FromOle(16711680)
        Me.DataPoint29Color = ColorTranslator.FromOle(8388736)
        Me.DataPoint30Color = ColorTranslator.FromOle(33023)
        Me.DataPoint31Color = ColorTranslator.FromOle(4227072)
        Me.DataPoint32Color = ColorTranslator.FromOle(10485760)
        Me.DataPoint33Color = ColorTranslator.FromOle(16711808)
        Me.DataPoint34Color = ColorTranslator.FromOle(64)
        Me.DataPoint35Color = ColorTranslator.FromOle(16384)
        Me.DataPoint36Color = ColorTranslator.FromOle(8388608)
        Me.DataPoint37Color = ColorTranslator.FromOle(4194368)
        Me.DataPoint38Color = ColorTranslator.FromOle(16512)
        Me.DataPoint39Color = ColorTranslator.FromOle(4210688)
        Me.DataPoint40Color = ColorTranslator.FromOle(6908265)
        Me.DataPoint41Color = ColorTranslator.FromOle(4194304)
        Me.DataPoint42Color = ColorTranslator.FromOle(8388672)
        Me.DataPoint43Color = ColorTranslator.FromOle(1)
        Me.DataPoint44Color = ColorTranslator.FromOle(4227200)
        Me.DataPoint45Color = ColorTranslator.FromOle(8421440)
        Me.DataPoint46Color = ColorTranslator.FromOle(4194368)
        Me.DataPoint47Color = ColorTranslator.FromOle(32896)
        Me.DataPoint48Color = ColorTranslator.FromOle(52224)
        Me.DataPoint49Color = ColorTranslator.FromOle(12632256)
        ' The last of the fifty slot assignments. Once the constructor returns, every colour
        ' member the class exposes has a value.
        Me.DataPoint50Color = ColorTranslator.FromOle(4227200)

    End Sub

    Public Function Clone() As PivotGraphColorGenerator

        ' Local that holds the copy under construction; it is the object returned at the end.
        Dim mvarPivotColorGeneratorClone As PivotGraphColorGenerator
        ' Calling New runs the full constructor. The copy therefore starts with the default
        ' palette, the "PowerPanels" name and False flags, and the lines below overwrite only the
        ' colours.
        mvarPivotColorGeneratorClone = New PivotGraphColorGenerator

        ' Color is a structure, so this assignment copies the value and the clone shares no colour
        ' state with Me. A later change on either object does not affect the other.
        mvarPivotColorGeneratorClone.BackgroundColor = Me.BackgroundColor
        ' The plot-area colour is copied by value in the same way as the background colour.
        mvarPivotColorGeneratorClone.PlotAreaColor = Me.PlotAreaColor

        ' All fifty slots are copied one by one, in the same order as the constructor sets them. A
        ' slot left out here would silently keep its constructor default in the clone instead of
        ' the source's colour.
        mvarPivotColorGeneratorClone.DataPoint1Color = Me.DataPoint1Color
        mvarPivotColorGeneratorClone.DataPoint2Color = Me.DataPoint2Color
        mvarPivotColorGeneratorClone.DataPoint3Color = Me.DataPoint3Color
        mvarPivotColorGeneratorClone.DataPoint4Color = Me.DataPoint4Color
        mvarPivotColorGeneratorClone.DataPoint5Color = Me.DataPoint5Color
        mvarPivotColorGeneratorClone.DataPoint6Color = Me.DataPoint6Color
        mvarPivotColorGeneratorClone.DataPoint7Color = Me.DataPoint7Color
        mvarPivotColorGeneratorClone.DataPoint8Color = Me.DataPoint8Color
        mvarPivotColorGeneratorClone.DataPoint9Color = Me.DataPoint9Color
        mvarPivotColorGeneratorClone.DataPoint10Color = Me.DataPoint10Color
        mvarPivotColorGeneratorClone.DataPoint11Color = Me.DataPoint11Color
        mvarPivotColorGeneratorClone.DataPoint12Color = Me.DataPoint12Color
        mvarPivotColorGeneratorClone.DataPoint13Color = Me.DataPoint13Color
        mvarPivotColorGeneratorClone.DataPoint14Color = Me.DataPoint14Color
        mvarPivotColorGeneratorClone.DataPoint15Color = Me.DataPoint15Color
        mvarPivotColorGeneratorClone.DataPoint16Color = Me.DataPoint16Color
        mvarPivotColorGeneratorClone.DataPoint17Color = Me.DataPoint17Color
        mvarPivotColorGeneratorClone.DataPoint18Color = Me.DataPoint18Color
        mvarPivotColorGeneratorClone.DataPoint19Color = Me.DataPoint19Color
        mvarPivotColorGeneratorClone.DataPoint20Color = Me.DataPoint20Color
        mvarPivotColorGeneratorClone.DataPoint21Color = Me.DataPoint21Color
        mvarPivotColorGeneratorClone.DataPoint22Color = Me.DataPoint22Color
        mvarPivotColorGeneratorClone.DataPoint23Color = Me.DataPoint23Color
        mvarPivotColorGeneratorClone.DataPoint24Color = Me.DataPoint24Color
        mvarPivotColorGeneratorClone.DataPoint25Color = Me.DataPoint25Color
        mvarPivotColorGeneratorClone.DataPoint26Color = Me.DataPoint26Color
        mvarPivotColorGeneratorClone.DataPoint27Color = Me.DataPoint27Color
        mvarPivotColorGeneratorClone.DataPoint28Color = Me.DataPoint28Color
        mvarPivotColorGeneratorClone.DataPoint29Color = Me.DataPoint29Color
        mvarPivotColorGeneratorClone.DataPoint30Color = Me.DataPoint30Color
        mvarPivotColorGeneratorClone.DataPoint31Color = Me.DataPoint31Color
        mvarPivotColorGeneratorClone.DataPoint32Color = Me.DataPoint32Color
        mvarPivotColorGeneratorClone.DataPoint33Color = Me.DataPoint33Color
        mvarPivotColorGeneratorClone.DataPoint34Color = Me.DataPoint34Color
        mvarPivotColorGeneratorClone.DataPoint35Color = Me.DataPoint35Color
        mvarPivotColorGeneratorClone.DataPoint36Color = Me.DataPoint36Color
        mvarPivotColorGeneratorClone.DataPoint37Color = Me.DataPoint37Color
        mvarPivotColorGeneratorClone.DataPoint38Color = Me.DataPoint38Color
        mvarPivotColorGeneratorClone.DataPoint39Color = Me.DataPoint39Color
        mvarPivotColorGeneratorClone.DataPoint40Color = Me.DataPoint40Color
        mvarPivotColorGeneratorClone.DataPoint41Color = Me.DataPoint41Color
        mvarPivotColorGeneratorClone.DataPoint42Color = Me.DataPoint42Color
        mvarPivotColorGeneratorClone.DataPoint43Color = Me.DataPoint43Color
        mvarPivotColorGeneratorClone.DataPoint44Color = Me.DataPoint44Color
        mvarPivotColorGeneratorClone.DataPoint45Color = Me.DataPoint45Color
        mvarPivotColorGeneratorClone.DataPoint46Color = Me.DataPoint46Color
        mvarPivotColorGeneratorClone.DataPoint47Color = Me.DataPoint47Color
        mvarPivotColorGeneratorClone.DataPoint48Color = Me.DataPoint48Color
        mvarPivotColorGeneratorClone.DataPoint49Color = Me.DataPoint49Color
        ' The last slot copied. GradiantFirst, GradiantLast, the item name and the two flags are
        ' not copied, so a caller that relies on them must set them on the clone itself.
        mvarPivotColorGeneratorClone.DataPoint50Color = Me.DataPoint50Color

        ' The returned object is independent of Me: it holds the same colours as the source, and
        ' every other member has its constructor or default value.
        Return mvarPivotColorGeneratorClone

    End Function


End Class
End Namespace
