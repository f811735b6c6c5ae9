#Region " Enums "
''' <summary>
''' tbaStandard is 0 and the default. Values follow declaration order.
''' </summary>
Public Enum TabLookEnum
    tbaStandard
    tbaDocument
    tbaBox
    tbaOutlookBar
    tbaToolbar
    tbaNavigator
    ' The looks 011's designers name; the control draws the ones with no case of their own as its standard look.
    Rectangle
    Office2007
    Dotnet2
    Panel
    VisualStudio
    Gradient
    Plain
    Office2010
    Office
    [Default] = tbaStandard
    OutlookStyle = tbaOutlookBar
End Enum

#End Region
