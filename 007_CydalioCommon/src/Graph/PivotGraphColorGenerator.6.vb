' Flattens a palette's name and colours into one text line made of "Key:Value;" entries. The order
' is fixed: Name, then BackgroundColor, then PlotAreaColor, then DataPoint1Color through
' DataPoint50Color. Each colour is written as its packed ARGB integer in decimal. Anything that
' reads this text back relies on these exact key spellings and the ";" terminators.
Namespace Graph
    Partial Public Class PivotGraphColorGenerator
        ''' <summary>
        ''' Builds the result by appending one entry per property in a fixed sequence, 53 entries in
        ''' all. Each entry has the form "Key:Value;", so the string always ends with ";" and never
        ''' has a leading separator.
        ''' </summary>
        Public Function BuildString() As String
            ' Starting from an empty string means the first entry carries no leading ";".
            Dim ret As String = ""

            ' The name is inserted exactly as stored, with no quoting or escaping. A Name of
            ' Nothing concatenates as an empty string, which gives "Name:;".
            ret &= "Name:" & Name & ";"
            ' ToArgb packs alpha, red, green and blue into a single signed Integer. An opaque
            ' colour has alpha 255, so its value is negative: opaque black becomes -16777216 and
            ' opaque white becomes -1. A reader must parse these values as signed numbers.
            ret &= "BackgroundColor:" & BackgroundColor.ToArgb.ToString & ";"
            ret &= "PlotAreaColor:" & PlotAreaColor.ToArgb.ToString & ";"
            ' The data point colours follow in ascending numeric order, 1 through 50. Their keys
            ' differ only in the number, so "DataPoint1Color" and "DataPoint10Color" are separate
            ' entries.
            ret &= "DataPoint1Color:" & DataPoint1Color.ToArgb.ToString & ";"
            ret &= "DataPoint2Color:" & DataPoint2Color.ToArgb.ToString & ";"
            ret &= "DataPoint3Color:" & DataPoint3Color.ToArgb.ToString & ";"
            ret &= "DataPoint4Color:" & DataPoint4Color.ToArgb.ToString & ";"
            ret &= "DataPoint5Color:" & DataPoint5Color.ToArgb.ToString & ";"
            ret &= "DataPoint6Color:" & DataPoint6Color.ToArgb.ToString & ";"
            ret &= "DataPoint7Color:" & DataPoint7Color.ToArgb.ToString & ";"
            ret &= "DataPoint8Color:" & DataPoint8Color.ToArgb.ToString & ";"
            ret &= "DataPoint9Color:" & DataPoint9Color.ToArgb.ToString & ";"
            ret &= "DataPoint10Color:" & DataPoint10Color.ToArgb.ToString & ";"
            ret &= "DataPoint11Color:" & DataPoint11Color.ToArgb.ToString & ";"
            ret &= "DataPoint12Color:" & DataPoint12Color.ToArgb.ToString & ";"
            ret &= "DataPoint13Color:" & DataPoint13Color.ToArgb.ToString & ";"
            ret &= "DataPoint14Color:" & DataPoint14Color.ToArgb.ToString & ";"
            ret &= "DataPoint15Color:" & DataPoint15Color.ToArgb.ToString & ";"
            ret &= "DataPoint16Color:" & DataPoint16Color.ToArgb.ToString & ";"
            ret &= "DataPoint17Color:" & DataPoint17Color.ToArgb.ToString & ";"
            ret &= "DataPoint18Color:" & DataPoint18Color.ToArgb.ToString & ";"
            ret &= "DataPoint19Color:" & DataPoint19Color.ToArgb.ToString & ";"
            ret &= "DataPoint20Color:" & DataPoint20Color.ToArgb.ToString & ";"
            ret &= "DataPoint21Color:" & DataPoint21Color.ToArgb.ToString & ";"
            ret &= "DataPoint22Color:" & DataPoint22Color.ToArgb.ToString & ";"
            ret &= "DataPoint23Color:" & DataPoint23Color.ToArgb.ToString & ";"
            ret &= "DataPoint24Color:" & DataPoint24Color.ToArgb.ToString & ";"
            ret &= "DataPoint25Color:" & DataPoint25Color.ToArgb.ToString & ";"
            ret &= "DataPoint26Color:" & DataPoint26Color.ToArgb.ToString & ";"
            ret &= "DataPoint27Color:" & DataPoint27Color.ToArgb.ToString & ";"
            ret &= "DataPoint28Color:" & DataPoint28Color.ToArgb.ToString & ";"
            ret &= "DataPoint29Color:" & DataPoint29Color.ToArgb.ToString & ";"
            ret &= "DataPoint30Color:" & DataPoint30Color.ToArgb.ToString & ";"
            ret &= "DataPoint31Color:" & DataPoint31Color.ToArgb.ToString & ";"
            ret &= "DataPoint32Color:" & DataPoint32Color.ToArgb.ToString & ";"
            ret &= "DataPoint33Color:" & DataPoint33Color.ToArgb.ToString & ";"
            ret &= "DataPoint34Color:" & DataPoint34Color.ToArgb.ToString & ";"
            ret &= "DataPoint35Color:" & DataPoint35Color.ToArgb.ToString & ";"
            ret &= "DataPoint36Color:" & DataPoint36Color.ToArgb.ToString & ";"
            ret &= "DataPoint37Color:" & DataPoint37Color.ToArgb.ToString & ";"
            ret &= "DataPoint38Color:" & DataPoint38Color.ToArgb.ToString & ";"
            ret &= "DataPoint39Color:" & DataPoint39Color.ToArgb.ToString & ";"
            ret &= "DataPoint40Color:" & DataPoint40Color.ToArgb.ToString & ";"
            ret &= "DataPoint41Color:" & DataPoint41Color.ToArgb.ToString & ";"
            ret &= "DataPoint42Color:" & DataPoint42Color.ToArgb.ToString & ";"
            ret &= "DataPoint43Color:" & DataPoint43Color.ToArgb.ToString & ";"
            ret &= "DataPoint44Color:" & DataPoint44Color.ToArgb.ToString & ";"
            ret &= "DataPoint45Color:" & DataPoint45Color.ToArgb.ToString & ";"
            ret &= "DataPoint46Color:" & DataPoint46Color.ToArgb.ToString & ";"
            ret &= "DataPoint47Color:" & DataPoint47Color.ToArgb.ToString & ";"
            ret &= "DataPoint48Color:" & DataPoint48Color.ToArgb.ToString & ";"
            ret &= "DataPoint49Color:" & DataPoint49Color.ToArgb.ToString & ";"
            ' The last entry is also terminated by ";", like every other entry.
            ret &= "DataPoint50Color:" & DataPoint50Color.ToArgb.ToString & ";"
            Return ret
        End Function

    End Class
End Namespace
