Imports Cydalio.Common.Constants

''' <summary>
''' Appearance settings that the dialogs' designers set on the tab control (006's
''' DialogPivotCalculatedMember). The control keeps them as stored values; its painting uses its
''' own colours and look (TabLook, SuperHeaderType, CPColorSchema).
''' </summary>
Partial Public Class CPTabControl

    Public Property DragFromControl As Boolean
    Public Property FlatBorderColor As Color
    Public Property FlatTabs As Boolean
    Public Property HeaderBackColor As Color
    Public Property HotTextColor As Color
    Public Property HoverSelect As Boolean
    Public Property MenuColorSchema As ColorSchemaEnum
    Public Property RoundedTabs As Boolean
    Public Property TabBackColor As Color
    Public Property TabBorderColor As Color

End Class
