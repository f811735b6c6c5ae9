''' <summary>
''' A panel that hands out its images in the three sizes.
''' </summary>
Public Interface IImageList
    ReadOnly Property ImageList16() As System.Windows.Forms.ImageList
    ReadOnly Property ImageList24() As System.Windows.Forms.ImageList
    ReadOnly Property ImageList32() As System.Windows.Forms.ImageList
End Interface
