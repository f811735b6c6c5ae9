' Builds named preset color schemes for pivot graphs. A shared factory takes a scheme name,
' creates a new PivotGraphColorGenerator, and fills in its name, two gradient flags, background
' and plot-area colors, and fifty numbered data-point colors from fixed OLE color integers. Each
' recognised name has its own Select Case branch. All six branches set the same properties in the
' same order, so they differ only in their numeric values. Each call returns a fresh object, and
' no state is shared between calls. The loading region holds no code, so schemes come only from
' the literal names handled here.
Imports System.Drawing

Namespace Graph
Partial Public Class PivotGraphColorGenerator

#Region "Shared"

    ''' <summary>
    ''' Returns a preset generator for the given scheme name. If the name matches none of the six
    ''' Case labels "Red Sky", "Green leafs", "Pastel", "Blue pallete", "Dark ambient" and "Neon
    ''' lights", it returns a freshly constructed generator left as the constructor made it. Callers
    ''' must pass these strings exactly as written, including their spelling, because nothing trims
    ''' or normalises the argument. The method never returns Nothing and raises no error of its own
    ''' for an unknown name. A caller can tell a miss from a hit only by checking properties such as
    ''' Name, which only the matched branches assign.
    ''' </summary>
    Public Shared Function GetDefault(ByVal MyName As String) As PivotGraphColorGenerator
        ' A new instance is created on every call before the name is examined, and this same
        ' instance is what the unknown-name path returns. Nothing is cached, so a caller may
        ' change the returned colors without affecting later results of GetDefault.
        Dim ret As New PivotGraphColorGenerator
        ' The argument is compared as a plain string against each label in turn, following the
        ' project's Option Compare setting. A Nothing argument compares like an empty string in
        ' Visual Basic, so it falls through every case and the caller gets the unmodified
        ' instance.
        Select Case MyName
            ' Red Sky preset. Like the other branches, it writes Name first, then the two gradient
            ' flags, then background and plot area, then data points 1 to 50 in ascending order.
            ' Keeping that layout lets a maintainer compare branches line by line when a color is
            ' changed.
            Case "Red Sky"
                ' Name is copied from the argument rather than typed again. It therefore always
                ' equals the Case label that matched and can be passed back into GetDefault to
                ' rebuild the same preset.
                ret.Name = MyName
                ' Both gradient flags are set to False explicitly in every preset, so the result
                ' does not depend on whatever default the constructor gives them.
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ' ColorTranslator.FromOle reads an OLE color integer whose lowest byte is red, the
                ' next byte green and the next blue, the reverse of the usual hexadecimal RGB
                ' notation. For instance, 66051 is 3 + 2*256 + 1*65536, which gives red 3, green 2
                ' and blue 1 as an opaque color. Any new value added here must be written in that
                ' blue-green-red packing.
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ' Every preset gives the plot area the same value as the background, so the two
                ' differ only if a caller changes one of them afterwards.
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ' The fifty DataPoint properties are assigned one by one rather than through a
                ' loop or array, so adding or removing a slot means editing each of the six
                ' branches. In this branch, none of the fifty values repeats.
                ret.DataPoint1Color = ColorTranslator.FromOle(128)
                ret.DataPoint2Color = ColorTranslator.FromOle(166)
                ret.DataPoint3Color = ColorTranslator.FromOle(242)
                ret.DataPoint4Color = ColorTranslator.FromOle(8947967)
                ret.DataPoint5Color = ColorTranslator.FromOle(16751615)
                ret.DataPoint6Color = ColorTranslator.FromOle(16734719)
                ret.DataPoint7Color = ColorTranslator.FromOle(13959381)
                ret.DataPoint8Color = ColorTranslator.FromOle(10420383)
                ret.DataPoint9Color = ColorTranslator.FromOle(3037952)
                ret.DataPoint10Color = ColorTranslator.FromOle(5283584)
                ret.DataPoint11Color = ColorTranslator.FromOle(8716041)
                ret.DataPoint12Color = ColorTranslator.FromOle(13303701)
                ret.DataPoint13Color = ColorTranslator.FromOle(11206655)
                ret.DataPoint14Color = ColorTranslator.FromOle(6488063)
                ret.DataPoint15Color = ColorTranslator.FromOle(56797)
                ret.DataPoint16Color = ColorTranslator.FromOle(35980)
                ret.DataPoint17Color = ColorTranslator.FromOle(17028)
                ret.DataPoint18Color = ColorTranslator.FromOle(28895)
                ret.DataPoint19Color = ColorTranslator.FromOle(3381759)
                ret.DataPoint20Color = ColorTranslator.FromOle(10801663)
                ret.DataPoint21Color = ColorTranslator.FromOle(12058551)
                ret.DataPoint22Color = ColorTranslator.FromOle(5898073)
                ret.DataPoint23Color = ColorTranslator.FromOle(50176)
                ret.DataPoint24Color = ColorTranslator.FromOle(32000)
                ret.DataPoint25Color = ColorTranslator.FromOle(4671267)
                ' This same value also appears in Green leafs, Pastel, Blue pallete and Dark
                ' ambient, each time at a different index, so one color can occupy different slots
                ' from one preset to the next.
                ret.DataPoint26Color = ColorTranslator.FromOle(8421440)
                ret.DataPoint27Color = ColorTranslator.FromOle(12303223)
                ret.DataPoint28Color = ColorTranslator.FromOle(14277043)
                ret.DataPoint29Color = ColorTranslator.FromOle(13816530)
                ret.DataPoint30Color = ColorTranslator.FromOle(11579568)
                ret.DataPoint31Color = ColorTranslator.FromOle(8224125)
                ret.DataPoint32Color = ColorTranslator.FromOle(4868682)
                ret.DataPoint33Color = ColorTranslator.FromOle(2576464)
                ret.DataPoint34Color = ColorTranslator.FromOle(4227200)
                ret.DataPoint35Color = ColorTranslator.FromOle(5548457)
                ret.DataPoint36Color = ColorTranslator.FromOle(9554120)
                ret.DataPoint37Color = ColorTranslator.FromOle(9934847)
                ret.DataPoint38Color = ColorTranslator.FromOle(5329407)
                ret.DataPoint39Color = ColorTranslator.FromOle(855551)
                ret.DataPoint40Color = ColorTranslator.FromOle(159)
                ret.DataPoint41Color = ColorTranslator.FromOle(1)
                ret.DataPoint42Color = ColorTranslator.FromOle(3355443)
                ret.DataPoint43Color = ColorTranslator.FromOle(7237230)
                ret.DataPoint44Color = ColorTranslator.FromOle(11382189)
                ret.DataPoint45Color = ColorTranslator.FromOle(12713860)
                ret.DataPoint46Color = ColorTranslator.FromOle(16776960)
                ret.DataPoint47Color = ColorTranslator.FromOle(11776768)
                ret.DataPoint48Color = ColorTranslator.FromOle(8684544)
                ret.DataPoint49Color = ColorTranslator.FromOle(52942)
                ' The fiftieth slot is the last one any preset fills; this method supplies no
                ' colors beyond it.
                ret.DataPoint50Color = ColorTranslator.FromOle(6029311)
            ' Green leafs preset. The label is matched exactly, so a caller passing any other
            ' spelling receives the unfilled instance. It follows the same order of assignments as
            ' Red Sky, and its fifty data-point values contain no repeats.
            Case "Green leafs"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ' The background and plot-area value here is the same as in every other branch, so
                ' only the data-point list distinguishes the presets.
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ret.DataPoint1Color = ColorTranslator.FromOle(16777088)
                ret.DataPoint2Color = ColorTranslator.FromOle(7434496)
                ret.DataPoint3Color = ColorTranslator.FromOle(16776986)
                ret.DataPoint4Color = ColorTranslator.FromOle(9079296)
                ret.DataPoint5Color = ColorTranslator.FromOle(8454016)
                ret.DataPoint6Color = ColorTranslator.FromOle(26112)
                ret.DataPoint7Color = ColorTranslator.FromOle(1572631)
                ret.DataPoint8Color = ColorTranslator.FromOle(38656)
                ret.DataPoint9Color = ColorTranslator.FromOle(16744703)
                ret.DataPoint10Color = ColorTranslator.FromOle(9044106)
                ret.DataPoint11Color = ColorTranslator.FromOle(16727807)
                ret.DataPoint12Color = ColorTranslator.FromOle(11731123)
                ret.DataPoint13Color = ColorTranslator.FromOle(10354687)
                ret.DataPoint14Color = ColorTranslator.FromOle(34952)
                ret.DataPoint15Color = ColorTranslator.FromOle(2162687)
                ret.DataPoint16Color = ColorTranslator.FromOle(49087)
                ret.DataPoint17Color = ColorTranslator.FromOle(9549311)
                ret.DataPoint18Color = ColorTranslator.FromOle(13992)
                ret.DataPoint19Color = ColorTranslator.FromOle(5606655)
                ret.DataPoint20Color = ColorTranslator.FromOle(19432)
                ret.DataPoint21Color = ColorTranslator.FromOle(8437759)
                ret.DataPoint22Color = ColorTranslator.FromOle(3289701)
                ret.DataPoint23Color = ColorTranslator.FromOle(8421567)
                ret.DataPoint24Color = ColorTranslator.FromOle(4210816)
                ret.DataPoint25Color = ColorTranslator.FromOle(10461183)
                ret.DataPoint26Color = ColorTranslator.FromOle(155)
                ret.DataPoint27Color = ColorTranslator.FromOle(3355647)
                ret.DataPoint28Color = ColorTranslator.FromOle(206)
                ret.DataPoint29Color = ColorTranslator.FromOle(7340031)
                ret.DataPoint30Color = ColorTranslator.FromOle(45232)
                ret.DataPoint31Color = ColorTranslator.FromOle(4653055)
                ret.DataPoint32Color = ColorTranslator.FromOle(56797)
                ret.DataPoint33Color = ColorTranslator.FromOle(15767494)
                ret.DataPoint34Color = ColorTranslator.FromOle(11212901)
                ret.DataPoint35Color = ColorTranslator.FromOle(16726015)
                ret.DataPoint36Color = ColorTranslator.FromOle(13435326)
                ret.DataPoint37Color = ColorTranslator.FromOle(12632256)
                ret.DataPoint38Color = ColorTranslator.FromOle(5789784)
                ret.DataPoint39Color = ColorTranslator.FromOle(10724259)
                ret.DataPoint40Color = ColorTranslator.FromOle(6908265)
                ret.DataPoint41Color = ColorTranslator.FromOle(13619102)
                ret.DataPoint42Color = ColorTranslator.FromOle(6447665)
                ret.DataPoint43Color = ColorTranslator.FromOle(12961161)
                ret.DataPoint44Color = ColorTranslator.FromOle(8421440)
                ret.DataPoint45Color = ColorTranslator.FromOle(10223515)
                ret.DataPoint46Color = ColorTranslator.FromOle(42496)
                ret.DataPoint47Color = ColorTranslator.FromOle(5635925)
                ret.DataPoint48Color = ColorTranslator.FromOle(52224)
                ret.DataPoint49Color = ColorTranslator.FromOle(5652671)
                ret.DataPoint50Color = ColorTranslator.FromOle(9176060)
            ' Pastel preset. Unlike Red Sky and Green leafs, its list repeats values: data points
            ' 37 and 46 share one value, and data points 44 and 50 share another, so each of those
            ' index pairs receives identical colors.
            Case "Pastel"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ret.DataPoint1Color = ColorTranslator.FromOle(8421631)
                ret.DataPoint2Color = ColorTranslator.FromOle(8454016)
                ret.DataPoint3Color = ColorTranslator.FromOle(16777088)
                ret.DataPoint4Color = ColorTranslator.FromOle(12615935)
                ret.DataPoint5Color = ColorTranslator.FromOle(8454143)
                ret.DataPoint6Color = ColorTranslator.FromOle(8453888)
                ret.DataPoint7Color = ColorTranslator.FromOle(16744448)
                ret.DataPoint8Color = ColorTranslator.FromOle(16728319)
                ret.DataPoint9Color = ColorTranslator.FromOle(255)
                ret.DataPoint10Color = ColorTranslator.FromOle(65408)
                ret.DataPoint11Color = ColorTranslator.FromOle(16776960)
                ret.DataPoint12Color = ColorTranslator.FromOle(12615808)
                ret.DataPoint13Color = ColorTranslator.FromOle(65535)
                ret.DataPoint14Color = ColorTranslator.FromOle(4259584)
                ret.DataPoint15Color = ColorTranslator.FromOle(12615680)
                ret.DataPoint16Color = ColorTranslator.FromOle(16711935)
                ret.DataPoint17Color = ColorTranslator.FromOle(4210816)
                ret.DataPoint18Color = ColorTranslator.FromOle(65280)
                ret.DataPoint19Color = ColorTranslator.FromOle(8404992)
                ret.DataPoint20Color = ColorTranslator.FromOle(4194432)
                ret.DataPoint21Color = ColorTranslator.FromOle(4227327)
                ret.DataPoint22Color = ColorTranslator.FromOle(8421376)
                ret.DataPoint23Color = ColorTranslator.FromOle(16744576)
                ret.DataPoint24Color = ColorTranslator.FromOle(8388863)
                ret.DataPoint25Color = ColorTranslator.FromOle(128)
                ret.DataPoint26Color = ColorTranslator.FromOle(155)
                ret.DataPoint27Color = ColorTranslator.FromOle(32768)
                ret.DataPoint28Color = ColorTranslator.FromOle(16711680)
                ret.DataPoint29Color = ColorTranslator.FromOle(8388736)
                ret.DataPoint30Color = ColorTranslator.FromOle(33023)
                ret.DataPoint31Color = ColorTranslator.FromOle(4227072)
                ret.DataPoint32Color = ColorTranslator.FromOle(10485760)
                ret.DataPoint33Color = ColorTranslator.FromOle(16711808)
                ret.DataPoint34Color = ColorTranslator.FromOle(64)
                ret.DataPoint35Color = ColorTranslator.FromOle(16384)
                ret.DataPoint36Color = ColorTranslator.FromOle(8388608)
                ' This value reappears at data point 46 below, so the two slots share one color.
                ret.DataPoint37Color = ColorTranslator.FromOle(4194368)
                ret.DataPoint38Color = ColorTranslator.FromOle(16512)
                ret.DataPoint39Color = ColorTranslator.FromOle(4210688)
                ret.DataPoint40Color = ColorTranslator.FromOle(6908265)
                ret.DataPoint41Color = ColorTranslator.FromOle(4194304)
                ret.DataPoint42Color = ColorTranslator.FromOle(8388672)
                ret.DataPoint43Color = ColorTranslator.FromOle(1)
                ' This value reappears at data point 50, the last slot of this preset.
                ret.DataPoint44Color = ColorTranslator.FromOle(4227200)
                ret.DataPoint45Color = ColorTranslator.FromOle(8421440)
                ret.DataPoint46Color = ColorTranslator.FromOle(4194368)
                ret.DataPoint47Color = ColorTranslator.FromOle(32896)
                ret.DataPoint48Color = ColorTranslator.FromOle(52224)
                ret.DataPoint49Color = ColorTranslator.FromOle(12632256)
                ret.DataPoint50Color = ColorTranslator.FromOle(4227200)
            ' Blue pallete preset, keyed by that exact label. Its fifty data-point values contain
            ' no repeats, and it sets the same properties in the same order as the other branches.
            Case "Blue pallete"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ret.DataPoint1Color = ColorTranslator.FromOle(16744448)
                ret.DataPoint2Color = ColorTranslator.FromOle(16624384)
                ret.DataPoint3Color = ColorTranslator.FromOle(16744576)
                ret.DataPoint4Color = ColorTranslator.FromOle(10485760)
                ret.DataPoint5Color = ColorTranslator.FromOle(6553600)
                ret.DataPoint6Color = ColorTranslator.FromOle(8454016)
                ret.DataPoint7Color = ColorTranslator.FromOle(56687)
                ret.DataPoint8Color = ColorTranslator.FromOle(65280)
                ret.DataPoint9Color = ColorTranslator.FromOle(32768)
                ret.DataPoint10Color = ColorTranslator.FromOle(25088)
                ret.DataPoint11Color = ColorTranslator.FromOle(8421631)
                ret.DataPoint12Color = ColorTranslator.FromOle(255)
                ret.DataPoint13Color = ColorTranslator.FromOle(4868757)
                ret.DataPoint14Color = ColorTranslator.FromOle(145)
                ret.DataPoint15Color = ColorTranslator.FromOle(119)
                ret.DataPoint16Color = ColorTranslator.FromOle(16744703)
                ret.DataPoint17Color = ColorTranslator.FromOle(16711935)
                ret.DataPoint18Color = ColorTranslator.FromOle(8388863)
                ret.DataPoint19Color = ColorTranslator.FromOle(16711808)
                ret.DataPoint20Color = ColorTranslator.FromOle(7798929)
                ret.DataPoint21Color = ColorTranslator.FromOle(8454143)
                ret.DataPoint22Color = ColorTranslator.FromOle(65535)
                ret.DataPoint23Color = ColorTranslator.FromOle(6198015)
                ret.DataPoint24Color = ColorTranslator.FromOle(31218)
                ret.DataPoint25Color = ColorTranslator.FromOle(20123)
                ret.DataPoint26Color = ColorTranslator.FromOle(16777119)
                ret.DataPoint27Color = ColorTranslator.FromOle(16776960)
                ret.DataPoint28Color = ColorTranslator.FromOle(13986304)
                ret.DataPoint29Color = ColorTranslator.FromOle(13369344)
                ret.DataPoint30Color = ColorTranslator.FromOle(8388608)
                ret.DataPoint31Color = ColorTranslator.FromOle(12615935)
                ret.DataPoint32Color = ColorTranslator.FromOle(12877243)
                ret.DataPoint33Color = ColorTranslator.FromOle(7536870)
                ret.DataPoint34Color = ColorTranslator.FromOle(13959381)
                ret.DataPoint35Color = ColorTranslator.FromOle(9896087)
                ret.DataPoint36Color = ColorTranslator.FromOle(12632256)
                ret.DataPoint37Color = ColorTranslator.FromOle(11316396)
                ret.DataPoint38Color = ColorTranslator.FromOle(8618883)
                ret.DataPoint39Color = ColorTranslator.FromOle(6052956)
                ret.DataPoint40Color = ColorTranslator.FromOle(5853793)
                ret.DataPoint41Color = ColorTranslator.FromOle(9631230)
                ret.DataPoint42Color = ColorTranslator.FromOle(3997695)
                ret.DataPoint43Color = ColorTranslator.FromOle(522440)
                ret.DataPoint44Color = ColorTranslator.FromOle(450473)
                ret.DataPoint45Color = ColorTranslator.FromOle(47545)
                ret.DataPoint46Color = ColorTranslator.FromOle(14474426)
                ret.DataPoint47Color = ColorTranslator.FromOle(12763781)
                ret.DataPoint48Color = ColorTranslator.FromOle(8421440)
                ret.DataPoint49Color = ColorTranslator.FromOle(7637827)
                ret.DataPoint50Color = ColorTranslator.FromOle(7170102)
            ' Dark ambient preset. Its fifty data-point values contain no repeats among
            ' themselves, but one of them equals the background value, at data point 18.
            Case "Dark ambient"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ret.DataPoint1Color = ColorTranslator.FromOle(8421631)
                ret.DataPoint2Color = ColorTranslator.FromOle(65535)
                ret.DataPoint3Color = ColorTranslator.FromOle(65280)
                ret.DataPoint4Color = ColorTranslator.FromOle(4227072)
                ret.DataPoint5Color = ColorTranslator.FromOle(8388608)
                ret.DataPoint6Color = ColorTranslator.FromOle(12632256)
                ret.DataPoint7Color = ColorTranslator.FromOle(8454143)
                ret.DataPoint8Color = ColorTranslator.FromOle(65408)
                ret.DataPoint9Color = ColorTranslator.FromOle(8421376)
                ret.DataPoint10Color = ColorTranslator.FromOle(16711680)
                ret.DataPoint11Color = ColorTranslator.FromOle(9764864)
                ret.DataPoint12Color = ColorTranslator.FromOle(6422626)
                ret.DataPoint13Color = ColorTranslator.FromOle(8454016)
                ret.DataPoint14Color = ColorTranslator.FromOle(3860480)
                ret.DataPoint15Color = ColorTranslator.FromOle(8404992)
                ret.DataPoint16Color = ColorTranslator.FromOle(10485760)
                ret.DataPoint17Color = ColorTranslator.FromOle(4194368)
                ' Data point 18 is assigned the same integer as BackgroundColor and PlotAreaColor
                ' in this branch, so that slot and the areas behind it get the same color.
                ret.DataPoint18Color = ColorTranslator.FromOle(16777215)
                ret.DataPoint19Color = ColorTranslator.FromOle(8453888)
                ret.DataPoint20Color = ColorTranslator.FromOle(16776960)
                ret.DataPoint21Color = ColorTranslator.FromOle(16744576)
                ret.DataPoint22Color = ColorTranslator.FromOle(8388736)
                ret.DataPoint23Color = ColorTranslator.FromOle(8388672)
                ret.DataPoint24Color = ColorTranslator.FromOle(16777088)
                ret.DataPoint25Color = ColorTranslator.FromOle(12615680)
                ret.DataPoint26Color = ColorTranslator.FromOle(5505192)
                ret.DataPoint27Color = ColorTranslator.FromOle(16711808)
                ret.DataPoint28Color = ColorTranslator.FromOle(16756834)
                ret.DataPoint29Color = ColorTranslator.FromOle(12615808)
                ret.DataPoint30Color = ColorTranslator.FromOle(8388863)
                ret.DataPoint31Color = ColorTranslator.FromOle(12615935)
                ret.DataPoint32Color = ColorTranslator.FromOle(16711935)
                ret.DataPoint33Color = ColorTranslator.FromOle(16744703)
                ret.DataPoint34Color = ColorTranslator.FromOle(255)
                ret.DataPoint35Color = ColorTranslator.FromOle(4227327)
                ret.DataPoint36Color = ColorTranslator.FromOle(32768)
                ret.DataPoint37Color = ColorTranslator.FromOle(4210688)
                ret.DataPoint38Color = ColorTranslator.FromOle(8421440)
                ret.DataPoint39Color = ColorTranslator.FromOle(4210816)
                ret.DataPoint40Color = ColorTranslator.FromOle(33023)
                ret.DataPoint41Color = ColorTranslator.FromOle(16384)
                ret.DataPoint42Color = ColorTranslator.FromOle(8421504)
                ret.DataPoint43Color = ColorTranslator.FromOle(128)
                ret.DataPoint44Color = ColorTranslator.FromOle(16512)
                ret.DataPoint45Color = ColorTranslator.FromOle(4227200)
                ret.DataPoint46Color = ColorTranslator.FromOle(64)
                ret.DataPoint47Color = ColorTranslator.FromOle(32896)
                ret.DataPoint48Color = ColorTranslator.FromOle(1)
                ret.DataPoint49Color = ColorTranslator.FromOle(10066253)
                ' This last slot uses the same value as the fiftieth slot of Blue pallete.
                ret.DataPoint50Color = ColorTranslator.FromOle(7170102)
            ' Neon lights preset, the last label checked. A name that reaches End Select without
            ' matching this or an earlier case leaves ret exactly as its constructor built it.
            ' This list repeats one value, at data points 13 and 46.
            Case "Neon lights"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackgroundColor = ColorTranslator.FromOle(16777215)
                ret.PlotAreaColor = ColorTranslator.FromOle(16777215)
                ret.DataPoint1Color = ColorTranslator.FromOle(8454016)
                ret.DataPoint2Color = ColorTranslator.FromOle(65280)
                ret.DataPoint3Color = ColorTranslator.FromOle(65408)
                ret.DataPoint4Color = ColorTranslator.FromOle(32768)
                ret.DataPoint5Color = ColorTranslator.FromOle(4259584)
                ret.DataPoint6Color = ColorTranslator.FromOle(4227072)
                ret.DataPoint7Color = ColorTranslator.FromOle(8453888)
                ret.DataPoint8Color = ColorTranslator.FromOle(8421376)
                ret.DataPoint9Color = ColorTranslator.FromOle(8421631)
                ret.DataPoint10Color = ColorTranslator.FromOle(12615935)
                ret.DataPoint11Color = ColorTranslator.FromOle(255)
                ret.DataPoint12Color = ColorTranslator.FromOle(16711935)
                ' The same value is used again at data point 46, so both slots receive one color.
                ret.DataPoint13Color = ColorTranslator.FromOle(16744703)
                ret.DataPoint14Color = ColorTranslator.FromOle(8388863)
                ret.DataPoint15Color = ColorTranslator.FromOle(4227327)
                ret.DataPoint16Color = ColorTranslator.FromOle(4210816)
                ret.DataPoint17Color = ColorTranslator.FromOle(29670)
                ret.DataPoint18Color = ColorTranslator.FromOle(128)
                ret.DataPoint19Color = ColorTranslator.FromOle(8454143)
                ret.DataPoint20Color = ColorTranslator.FromOle(43690)
                ret.DataPoint21Color = ColorTranslator.FromOle(65535)
                ret.DataPoint22Color = ColorTranslator.FromOle(32896)
                ret.DataPoint23Color = ColorTranslator.FromOle(53970)
                ret.DataPoint24Color = ColorTranslator.FromOle(4227200)
                ret.DataPoint25Color = ColorTranslator.FromOle(16777088)
                ret.DataPoint26Color = ColorTranslator.FromOle(16744448)
                ret.DataPoint27Color = ColorTranslator.FromOle(16776960)
                ret.DataPoint28Color = ColorTranslator.FromOle(12615680)
                ret.DataPoint29Color = ColorTranslator.FromOle(16744576)
                ret.DataPoint30Color = ColorTranslator.FromOle(16711680)
                ret.DataPoint31Color = ColorTranslator.FromOle(16711808)
                ret.DataPoint32Color = ColorTranslator.FromOle(8404992)
                ret.DataPoint33Color = ColorTranslator.FromOle(12632256)
                ret.DataPoint34Color = ColorTranslator.FromOle(8421504)
                ret.DataPoint35Color = ColorTranslator.FromOle(11053224)
                ret.DataPoint36Color = ColorTranslator.FromOle(6710886)
                ret.DataPoint37Color = ColorTranslator.FromOle(9145227)
                ret.DataPoint38Color = ColorTranslator.FromOle(5066061)
                ret.DataPoint39Color = ColorTranslator.FromOle(43520)
                ret.DataPoint40Color = ColorTranslator.FromOle(8552960)
                ret.DataPoint41Color = ColorTranslator.FromOle(27136)
                ret.DataPoint42Color = ColorTranslator.FromOle(7302912)
                ret.DataPoint43Color = ColorTranslator.FromOle(13369548)
                ret.DataPoint44Color = ColorTranslator.FromOle(15073510)
                ret.DataPoint45Color = ColorTranslator.FromOle(10879142)
                ret.DataPoint46Color = ColorTranslator.FromOle(16744703)
                ret.DataPoint47Color = ColorTranslator.FromOle(12517567)
                ret.DataPoint48Color = ColorTranslator.FromOle(16739583)
                ret.DataPoint49Color = ColorTranslator.FromOle(8126713)
                ret.DataPoint50Color = ColorTranslator.FromOle(6160571)
        End Select
        ' Returns the instance in both situations: fully populated when a Case matched, or
        ' untouched otherwise. Because the object is new on each call, two calls with the same
        ' name give two independent objects with equal settings rather than one shared object.
        Return ret
    End Function

#End Region


#Region "Loading"

#End Region

End Class
End Namespace
