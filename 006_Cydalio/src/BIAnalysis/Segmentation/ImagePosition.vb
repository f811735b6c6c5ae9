Namespace BIAnalysis.Segmentation
''' <summary>
'''   Specifies the position of an image
''' </summary>
Public Enum ImagePosition
    ''' <summary>
    ''' Left is 0, so an unset ImagePosition field means Left.
    ''' </summary>
    Left
    Top
    Right
    Bottom
End Enum


End Namespace
