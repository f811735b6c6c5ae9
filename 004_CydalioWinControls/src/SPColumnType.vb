' Chooses whether a column shows text, an image, or both, and in which order.
#Region " Enums "

Public Enum SPColumnType
    Text
    Image
    TextAndImage
    ImageAndText
End Enum

#End Region
