' Declares two enumerations nested in the tab control, one naming event kinds and one naming
' position measures, each numbered consecutively from zero.
Option Strict Off

Partial Public Class CPTabControl
    Inherits CPTabBase

#Region " Enums "

    ''' <summary>
    ''' Only this class and its derived classes can use this enum. None = 0 is the value an unset
    ''' variable of this type holds.
    ''' </summary>
    Protected Enum ControlEvents
        None = 0
        OnClick = 1
        OnKeyDown = 2
        OnKeyPress = 3
        OnKeyUp = 4
        OnMouseDown = 5
        OnMouseEnter = 6
        OnMouseHover = 7
        OnMouseLeave = 8
        OnMouseMove = 9
        OnMouseUp = 10
        Selected = 11
        Resize = 12
        Paint = 13
        Layout = 14
        LoadSetting = 15
        SaveSetting = 16
        Unsated = 17
        ModifyTabPos = 18
    End Enum

    ''' <summary>
    ''' Values run from 0 to 17 without gaps. Borders and each gap kind come in fours ordered top,
    ''' left, bottom, right, with two single offsets between and after them.
    ''' </summary>
    Public Enum PositionIndex
        BorderTop = 0
        BorderLeft = 1
        BorderBottom = 2
        BorderRight = 3
        ImageGapTop = 4
        ImageGapLeft = 5
        ImageGapBottom = 6
        ImageGapRight = 7
        TextGapTop = 8
        TextGapLeft = 9
        TextGapBottom = 10
        TextGapRight = 11
        TextOffset = 12
        PagesGapTop = 13
        PagesGapLeft = 14
        PagesGapBottom = 15
        PagesGapRight = 16
        ButtonOffset = 17
    End Enum

#End Region

End Class
