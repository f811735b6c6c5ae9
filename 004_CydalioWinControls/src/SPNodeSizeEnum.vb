' Three node sizes, from small at 0 to large at 2.
#Region " Enums "

Public Enum SPNodeSizeEnum
    NodeSizeSmall
    NodeSizeMedium
    NodeSizeLarge
End Enum

#End Region
