Imports System.Drawing

Namespace Graph
Partial Public Class PivotGraphColorGenerator

#Region "Shared"

    ''' <summary>
    ''' Builds a new generator for the given theme name, with a fresh instance on every call. Color
    ''' is a structure, so a caller can change the returned generator without affecting later calls
    ''' or other themes. The theme name is the only input, and nothing here throws on an unlisted
    ''' name.
    ''' </summary>
    Public Shared Function GetDefault(ByVal MyName As String) As PivotGraphColorGenerator
        Dim ret As New PivotGraphColorGenerator
        ' The case labels are the only valid keys, so callers must pass them spelled exactly as
        ' written, including "Green leafs" and "Blue pallete". Whether letter case matters follows
        ' the file's Option Compare setting. Visual Basic compares a Nothing string as empty text,
        ' so Nothing, an empty name or an unlisted name matches no case and falls through without
        ' raising an error.
        Select Case MyName
            ' Every theme sets the same set of members: Name, both switches, both background
            ' colors and Color1 through Color50. A new theme must assign all of them. Any it skips
            ' keeps whatever the constructor left there rather than a themed value.
            Case "Red Sky"
                ' Name is assigned only inside a matched case. An unmatched call returns a
                ' generator whose Name was never set here, so it does not echo the requested name
                ' back.
                ret.Name = MyName
                ' Both switches are False in every theme, so no preset turns them on. A caller who
                ' wants them must set them on the returned instance.
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ' FromOle reads the integer as an OLE color: red in the lowest byte, then green,
                ' then blue, which is the reverse of the usual hex order. As a worked example, red
                ' 10, green 20 and blue 30 give 10 + 20 * 256 + 30 * 65536 = 1971210. Keep values
                ' between 0 and 16777215, because the top byte is not part of the triple and
                ' FromOle treats some top-byte values as system color references instead.
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ' BackColor and PanelColor use the same value in every theme, so editing one
                ' without the other makes them differ for that theme only.
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ' Color1 through Color50 are the fifty series slots, filled in order. Reordering
                ' lines changes which series gets which color but not the set of colors used.
                ret.Color1 = ColorTranslator.FromOle(128)
                ret.Color2 = ColorTranslator.FromOle(166)
                ret.Color3 = ColorTranslator.FromOle(242)
                ret.Color4 = ColorTranslator.FromOle(8947967)
                ret.Color5 = ColorTranslator.FromOle(16751615)
                ret.Color6 = ColorTranslator.FromOle(16734719)
                ret.Color7 = ColorTranslator.FromOle(13959381)
                ret.Color8 = ColorTranslator.FromOle(10420383)
                ret.Color9 = ColorTranslator.FromOle(3037952)
                ret.Color10 = ColorTranslator.FromOle(5283584)
                ret.Color11 = ColorTranslator.FromOle(8716041)
                ret.Color12 = ColorTranslator.FromOle(13303701)
                ret.Color13 = ColorTranslator.FromOle(11206655)
                ret.Color14 = ColorTranslator.FromOle(6488063)
                ret.Color15 = ColorTranslator.FromOle(56797)
                ret.Color16 = ColorTranslator.FromOle(35980)
                ret.Color17 = ColorTranslator.FromOle(17028)
                ret.Color18 = ColorTranslator.FromOle(28895)
                ret.Color19 = ColorTranslator.FromOle(3381759)
                ret.Color20 = ColorTranslator.FromOle(10801663)
                ret.Color21 = ColorTranslator.FromOle(12058551)
                ret.Color22 = ColorTranslator.FromOle(5898073)
                ret.Color23 = ColorTranslator.FromOle(50176)
                ret.Color24 = ColorTranslator.FromOle(32000)
                ret.Color25 = ColorTranslator.FromOle(4671267)
                ret.Color26 = ColorTranslator.FromOle(8421440)
                ret.Color27 = ColorTranslator.FromOle(12303223)
                ret.Color28 = ColorTranslator.FromOle(14277043)
                ret.Color29 = ColorTranslator.FromOle(13816530)
                ret.Color30 = ColorTranslator.FromOle(11579568)
                ret.Color31 = ColorTranslator.FromOle(8224125)
                ret.Color32 = ColorTranslator.FromOle(4868682)
                ret.Color33 = ColorTranslator.FromOle(2576464)
                ret.Color34 = ColorTranslator.FromOle(4227200)
                ret.Color35 = ColorTranslator.FromOle(5548457)
                ret.Color36 = ColorTranslator.FromOle(9554120)
                ret.Color37 = ColorTranslator.FromOle(9934847)
                ret.Color38 = ColorTranslator.FromOle(5329407)
                ret.Color39 = ColorTranslator.FromOle(855551)
                ret.Color40 = ColorTranslator.FromOle(159)
                ret.Color41 = ColorTranslator.FromOle(1)
                ret.Color42 = ColorTranslator.FromOle(3355443)
                ret.Color43 = ColorTranslator.FromOle(7237230)
                ret.Color44 = ColorTranslator.FromOle(11382189)
                ret.Color45 = ColorTranslator.FromOle(12713860)
                ret.Color46 = ColorTranslator.FromOle(16776960)
                ret.Color47 = ColorTranslator.FromOle(11776768)
                ret.Color48 = ColorTranslator.FromOle(8684544)
                ret.Color49 = ColorTranslator.FromOle(52942)
                ret.Color50 = ColorTranslator.FromOle(6029311)
            ' Uses the same background values and switch settings as the other themes; only the
            ' series slots differ.
            Case "Green leafs"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ret.Color1 = ColorTranslator.FromOle(16777088)
                ret.Color2 = ColorTranslator.FromOle(7434496)
                ret.Color3 = ColorTranslator.FromOle(16776986)
                ret.Color4 = ColorTranslator.FromOle(9079296)
                ret.Color5 = ColorTranslator.FromOle(8454016)
                ret.Color6 = ColorTranslator.FromOle(26112)
                ret.Color7 = ColorTranslator.FromOle(1572631)
                ret.Color8 = ColorTranslator.FromOle(38656)
                ret.Color9 = ColorTranslator.FromOle(16744703)
                ret.Color10 = ColorTranslator.FromOle(9044106)
                ret.Color11 = ColorTranslator.FromOle(16727807)
                ret.Color12 = ColorTranslator.FromOle(11731123)
                ret.Color13 = ColorTranslator.FromOle(10354687)
                ret.Color14 = ColorTranslator.FromOle(34952)
                ret.Color15 = ColorTranslator.FromOle(2162687)
                ret.Color16 = ColorTranslator.FromOle(49087)
                ret.Color17 = ColorTranslator.FromOle(9549311)
                ret.Color18 = ColorTranslator.FromOle(13992)
                ret.Color19 = ColorTranslator.FromOle(5606655)
                ret.Color20 = ColorTranslator.FromOle(19432)
                ret.Color21 = ColorTranslator.FromOle(8437759)
                ret.Color22 = ColorTranslator.FromOle(3289701)
                ret.Color23 = ColorTranslator.FromOle(8421567)
                ret.Color24 = ColorTranslator.FromOle(4210816)
                ret.Color25 = ColorTranslator.FromOle(10461183)
                ret.Color26 = ColorTranslator.FromOle(155)
                ret.Color27 = ColorTranslator.FromOle(3355647)
                ret.Color28 = ColorTranslator.FromOle(206)
                ret.Color29 = ColorTranslator.FromOle(7340031)
                ret.Color30 = ColorTranslator.FromOle(45232)
                ret.Color31 = ColorTranslator.FromOle(4653055)
                ret.Color32 = ColorTranslator.FromOle(56797)
                ret.Color33 = ColorTranslator.FromOle(15767494)
                ret.Color34 = ColorTranslator.FromOle(11212901)
                ret.Color35 = ColorTranslator.FromOle(16726015)
                ret.Color36 = ColorTranslator.FromOle(13435326)
                ret.Color37 = ColorTranslator.FromOle(12632256)
                ret.Color38 = ColorTranslator.FromOle(5789784)
                ret.Color39 = ColorTranslator.FromOle(10724259)
                ret.Color40 = ColorTranslator.FromOle(6908265)
                ret.Color41 = ColorTranslator.FromOle(13619102)
                ret.Color42 = ColorTranslator.FromOle(6447665)
                ret.Color43 = ColorTranslator.FromOle(12961161)
                ret.Color44 = ColorTranslator.FromOle(8421440)
                ret.Color45 = ColorTranslator.FromOle(10223515)
                ret.Color46 = ColorTranslator.FromOle(42496)
                ret.Color47 = ColorTranslator.FromOle(5635925)
                ret.Color48 = ColorTranslator.FromOle(52224)
                ret.Color49 = ColorTranslator.FromOle(5652671)
                ret.Color50 = ColorTranslator.FromOle(9176060)
            ' Uses the same background values and switch settings as the other themes; only the
            ' series slots differ.
            Case "Pastel"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ret.Color1 = ColorTranslator.FromOle(8421631)
                ret.Color2 = ColorTranslator.FromOle(8454016)
                ret.Color3 = ColorTranslator.FromOle(16777088)
                ret.Color4 = ColorTranslator.FromOle(12615935)
                ret.Color5 = ColorTranslator.FromOle(8454143)
                ret.Color6 = ColorTranslator.FromOle(8453888)
                ret.Color7 = ColorTranslator.FromOle(16744448)
                ret.Color8 = ColorTranslator.FromOle(16728319)
                ret.Color9 = ColorTranslator.FromOle(255)
                ret.Color10 = ColorTranslator.FromOle(65408)
                ret.Color11 = ColorTranslator.FromOle(16776960)
                ret.Color12 = ColorTranslator.FromOle(12615808)
                ret.Color13 = ColorTranslator.FromOle(65535)
                ret.Color14 = ColorTranslator.FromOle(4259584)
                ret.Color15 = ColorTranslator.FromOle(12615680)
                ret.Color16 = ColorTranslator.FromOle(16711935)
                ret.Color17 = ColorTranslator.FromOle(4210816)
                ret.Color18 = ColorTranslator.FromOle(65280)
                ret.Color19 = ColorTranslator.FromOle(8404992)
                ret.Color20 = ColorTranslator.FromOle(4194432)
                ret.Color21 = ColorTranslator.FromOle(4227327)
                ret.Color22 = ColorTranslator.FromOle(8421376)
                ret.Color23 = ColorTranslator.FromOle(16744576)
                ret.Color24 = ColorTranslator.FromOle(8388863)
                ret.Color25 = ColorTranslator.FromOle(128)
                ret.Color26 = ColorTranslator.FromOle(155)
                ret.Color27 = ColorTranslator.FromOle(32768)
                ret.Color28 = ColorTranslator.FromOle(16711680)
                ret.Color29 = ColorTranslator.FromOle(8388736)
                ret.Color30 = ColorTranslator.FromOle(33023)
                ret.Color31 = ColorTranslator.FromOle(4227072)
                ret.Color32 = ColorTranslator.FromOle(10485760)
                ret.Color33 = ColorTranslator.FromOle(16711808)
                ret.Color34 = ColorTranslator.FromOle(64)
                ret.Color35 = ColorTranslator.FromOle(16384)
                ret.Color36 = ColorTranslator.FromOle(8388608)
                ' The value 4194368 here appears again at Color46, so the series in those two
                ' slots are drawn in the same color.
                ret.Color37 = ColorTranslator.FromOle(4194368)
                ret.Color38 = ColorTranslator.FromOle(16512)
                ret.Color39 = ColorTranslator.FromOle(4210688)
                ret.Color40 = ColorTranslator.FromOle(6908265)
                ret.Color41 = ColorTranslator.FromOle(4194304)
                ret.Color42 = ColorTranslator.FromOle(8388672)
                ret.Color43 = ColorTranslator.FromOle(1)
                ' The value 4227200 here appears again at Color50, so those two series are drawn
                ' alike.
                ret.Color44 = ColorTranslator.FromOle(4227200)
                ret.Color45 = ColorTranslator.FromOle(8421440)
                ret.Color46 = ColorTranslator.FromOle(4194368)
                ret.Color47 = ColorTranslator.FromOle(32896)
                ret.Color48 = ColorTranslator.FromOle(52224)
                ret.Color49 = ColorTranslator.FromOle(12632256)
                ret.Color50 = ColorTranslator.FromOle(4227200)
            ' Uses the same background values and switch settings as the other themes; only the
            ' series slots differ.
            Case "Blue pallete"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ret.Color1 = ColorTranslator.FromOle(16744448)
                ret.Color2 = ColorTranslator.FromOle(16624384)
                ret.Color3 = ColorTranslator.FromOle(16744576)
                ret.Color4 = ColorTranslator.FromOle(10485760)
                ret.Color5 = ColorTranslator.FromOle(6553600)
                ret.Color6 = ColorTranslator.FromOle(8454016)
                ret.Color7 = ColorTranslator.FromOle(56687)
                ret.Color8 = ColorTranslator.FromOle(65280)
                ret.Color9 = ColorTranslator.FromOle(32768)
                ret.Color10 = ColorTranslator.FromOle(25088)
                ret.Color11 = ColorTranslator.FromOle(8421631)
                ret.Color12 = ColorTranslator.FromOle(255)
                ret.Color13 = ColorTranslator.FromOle(4868757)
                ret.Color14 = ColorTranslator.FromOle(145)
                ret.Color15 = ColorTranslator.FromOle(119)
                ret.Color16 = ColorTranslator.FromOle(16744703)
                ret.Color17 = ColorTranslator.FromOle(16711935)
                ret.Color18 = ColorTranslator.FromOle(8388863)
                ret.Color19 = ColorTranslator.FromOle(16711808)
                ret.Color20 = ColorTranslator.FromOle(7798929)
                ret.Color21 = ColorTranslator.FromOle(8454143)
                ret.Color22 = ColorTranslator.FromOle(65535)
                ret.Color23 = ColorTranslator.FromOle(6198015)
                ret.Color24 = ColorTranslator.FromOle(31218)
                ret.Color25 = ColorTranslator.FromOle(20123)
                ret.Color26 = ColorTranslator.FromOle(16777119)
                ret.Color27 = ColorTranslator.FromOle(16776960)
                ret.Color28 = ColorTranslator.FromOle(13986304)
                ret.Color29 = ColorTranslator.FromOle(13369344)
                ret.Color30 = ColorTranslator.FromOle(8388608)
                ret.Color31 = ColorTranslator.FromOle(12615935)
                ret.Color32 = ColorTranslator.FromOle(12877243)
                ret.Color33 = ColorTranslator.FromOle(7536870)
                ret.Color34 = ColorTranslator.FromOle(13959381)
                ret.Color35 = ColorTranslator.FromOle(9896087)
                ret.Color36 = ColorTranslator.FromOle(12632256)
                ret.Color37 = ColorTranslator.FromOle(11316396)
                ret.Color38 = ColorTranslator.FromOle(8618883)
                ret.Color39 = ColorTranslator.FromOle(6052956)
                ret.Color40 = ColorTranslator.FromOle(5853793)
                ret.Color41 = ColorTranslator.FromOle(9631230)
                ret.Color42 = ColorTranslator.FromOle(3997695)
                ret.Color43 = ColorTranslator.FromOle(522440)
                ret.Color44 = ColorTranslator.FromOle(450473)
                ret.Color45 = ColorTranslator.FromOle(47545)
                ret.Color46 = ColorTranslator.FromOle(14474426)
                ret.Color47 = ColorTranslator.FromOle(12763781)
                ret.Color48 = ColorTranslator.FromOle(8421440)
                ret.Color49 = ColorTranslator.FromOle(7637827)
                ret.Color50 = ColorTranslator.FromOle(7170102)
            ' Uses the same background values and switch settings as the other themes; only the
            ' series slots differ.
            Case "Dark ambient"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ret.Color1 = ColorTranslator.FromOle(8421631)
                ret.Color2 = ColorTranslator.FromOle(65535)
                ret.Color3 = ColorTranslator.FromOle(65280)
                ret.Color4 = ColorTranslator.FromOle(4227072)
                ret.Color5 = ColorTranslator.FromOle(8388608)
                ret.Color6 = ColorTranslator.FromOle(12632256)
                ret.Color7 = ColorTranslator.FromOle(8454143)
                ret.Color8 = ColorTranslator.FromOle(65408)
                ret.Color9 = ColorTranslator.FromOle(8421376)
                ret.Color10 = ColorTranslator.FromOle(16711680)
                ret.Color11 = ColorTranslator.FromOle(9764864)
                ret.Color12 = ColorTranslator.FromOle(6422626)
                ret.Color13 = ColorTranslator.FromOle(8454016)
                ret.Color14 = ColorTranslator.FromOle(3860480)
                ret.Color15 = ColorTranslator.FromOle(8404992)
                ret.Color16 = ColorTranslator.FromOle(10485760)
                ret.Color17 = ColorTranslator.FromOle(4194368)
                ' This slot uses the same value as BackColor and PanelColor in this theme, so a
                ' series drawn with it matches the background it sits on.
                ret.Color18 = ColorTranslator.FromOle(16777215)
                ret.Color19 = ColorTranslator.FromOle(8453888)
                ret.Color20 = ColorTranslator.FromOle(16776960)
                ret.Color21 = ColorTranslator.FromOle(16744576)
                ret.Color22 = ColorTranslator.FromOle(8388736)
                ret.Color23 = ColorTranslator.FromOle(8388672)
                ret.Color24 = ColorTranslator.FromOle(16777088)
                ret.Color25 = ColorTranslator.FromOle(12615680)
                ret.Color26 = ColorTranslator.FromOle(5505192)
                ret.Color27 = ColorTranslator.FromOle(16711808)
                ret.Color28 = ColorTranslator.FromOle(16756834)
                ret.Color29 = ColorTranslator.FromOle(12615808)
                ret.Color30 = ColorTranslator.FromOle(8388863)
                ret.Color31 = ColorTranslator.FromOle(12615935)
                ret.Color32 = ColorTranslator.FromOle(16711935)
                ret.Color33 = ColorTranslator.FromOle(16744703)
                ret.Color34 = ColorTranslator.FromOle(255)
                ret.Color35 = ColorTranslator.FromOle(4227327)
                ret.Color36 = ColorTranslator.FromOle(32768)
                ret.Color37 = ColorTranslator.FromOle(4210688)
                ret.Color38 = ColorTranslator.FromOle(8421440)
                ret.Color39 = ColorTranslator.FromOle(4210816)
                ret.Color40 = ColorTranslator.FromOle(33023)
                ret.Color41 = ColorTranslator.FromOle(16384)
                ret.Color42 = ColorTranslator.FromOle(8421504)
                ret.Color43 = ColorTranslator.FromOle(128)
                ret.Color44 = ColorTranslator.FromOle(16512)
                ret.Color45 = ColorTranslator.FromOle(4227200)
                ret.Color46 = ColorTranslator.FromOle(64)
                ret.Color47 = ColorTranslator.FromOle(32896)
                ret.Color48 = ColorTranslator.FromOle(1)
                ret.Color49 = ColorTranslator.FromOle(10066253)
                ' Color50 uses the same value as Color50 in "Blue pallete", so that slot looks the
                ' same in both themes.
                ret.Color50 = ColorTranslator.FromOle(7170102)
            ' Uses the same background values and switch settings as the other themes; only the
            ' series slots differ.
            Case "Neon lights"
                ret.Name = MyName
                ret.GradiantFirst = False
                ret.GradiantLast = False
                ret.BackColor = ColorTranslator.FromOle(16777215)
                ret.PanelColor = ColorTranslator.FromOle(16777215)
                ret.Color1 = ColorTranslator.FromOle(8454016)
                ret.Color2 = ColorTranslator.FromOle(65280)
                ret.Color3 = ColorTranslator.FromOle(65408)
                ret.Color4 = ColorTranslator.FromOle(32768)
                ret.Color5 = ColorTranslator.FromOle(4259584)
                ret.Color6 = ColorTranslator.FromOle(4227072)
                ret.Color7 = ColorTranslator.FromOle(8453888)
                ret.Color8 = ColorTranslator.FromOle(8421376)
                ret.Color9 = ColorTranslator.FromOle(8421631)
                ret.Color10 = ColorTranslator.FromOle(12615935)
                ret.Color11 = ColorTranslator.FromOle(255)
                ret.Color12 = ColorTranslator.FromOle(16711935)
                ' The value 16744703 here appears again at Color46, so those two series are drawn
                ' alike.
                ret.Color13 = ColorTranslator.FromOle(16744703)
                ret.Color14 = ColorTranslator.FromOle(8388863)
                ret.Color15 = ColorTranslator.FromOle(4227327)
                ret.Color16 = ColorTranslator.FromOle(4210816)
                ret.Color17 = ColorTranslator.FromOle(29670)
                ret.Color18 = ColorTranslator.FromOle(128)
                ret.Color19 = ColorTranslator.FromOle(8454143)
                ret.Color20 = ColorTranslator.FromOle(43690)
                ret.Color21 = ColorTranslator.FromOle(65535)
                ret.Color22 = ColorTranslator.FromOle(32896)
                ret.Color23 = ColorTranslator.FromOle(53970)
                ret.Color24 = ColorTranslator.FromOle(4227200)
                ret.Color25 = ColorTranslator.FromOle(16777088)
                ret.Color26 = ColorTranslator.FromOle(16744448)
                ret.Color27 = ColorTranslator.FromOle(16776960)
                ret.Color28 = ColorTranslator.FromOle(12615680)
                ret.Color29 = ColorTranslator.FromOle(16744576)
                ret.Color30 = ColorTranslator.FromOle(16711680)
                ret.Color31 = ColorTranslator.FromOle(16711808)
                ret.Color32 = ColorTranslator.FromOle(8404992)
                ret.Color33 = ColorTranslator.FromOle(12632256)
                ret.Color34 = ColorTranslator.FromOle(8421504)
                ret.Color35 = ColorTranslator.FromOle(11053224)
                ret.Color36 = ColorTranslator.FromOle(6710886)
                ret.Color37 = ColorTranslator.FromOle(9145227)
                ret.Color38 = ColorTranslator.FromOle(5066061)
                ret.Color39 = ColorTranslator.FromOle(43520)
                ret.Color40 = ColorTranslator.FromOle(8552960)
                ret.Color41 = ColorTranslator.FromOle(27136)
                ret.Color42 = ColorTranslator.FromOle(7302912)
                ret.Color43 = ColorTranslator.FromOle(13369548)
                ret.Color44 = ColorTranslator.FromOle(15073510)
                ret.Color45 = ColorTranslator.FromOle(10879142)
                ret.Color46 = ColorTranslator.FromOle(16744703)
                ret.Color47 = ColorTranslator.FromOle(12517567)
                ret.Color48 = ColorTranslator.FromOle(16739583)
                ret.Color49 = ColorTranslator.FromOle(8126713)
                ret.Color50 = ColorTranslator.FromOle(6160571)
        End Select
        ' Returned whether or not a case matched. A caller that needs to know if the name was
        ' recognized has to check the result itself, since no error or Nothing signals an unknown
        ' theme.
        Return ret
    End Function

#End Region


#Region "Loading"

#End Region

End Class
End Namespace
