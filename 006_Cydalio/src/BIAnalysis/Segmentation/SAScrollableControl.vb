Namespace BIAnalysis.Segmentation
''' <summary>
''' Scrollable surface that the segmentation views draw on; scrolling comes from AutoScroll.
''' </summary>
Public Class SAScrollableControl
    Inherits UserControl

End Class
End Namespace
