Namespace Constants
    ''' <summary>
    ''' Font sizes offered in the size lists; a name without "FontSize_" is the size in points.
    ''' </summary>
    Public Enum FontSizeEnum
        FontSize_8 = 8
        FontSize_9 = 9
        FontSize_10 = 10
        FontSize_11 = 11
        FontSize_12 = 12
        FontSize_14 = 14
        FontSize_16 = 16
        FontSize_18 = 18
        FontSize_20 = 20
        FontSize_22 = 22
        FontSize_24 = 24
        FontSize_26 = 26
        FontSize_28 = 28
        FontSize_36 = 36
        FontSize_48 = 48
        FontSize_72 = 72
    End Enum
End Namespace
