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
End Enum

#End Region
