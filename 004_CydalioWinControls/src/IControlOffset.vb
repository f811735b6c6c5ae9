''' <summary>
''' A container that keeps its hosted controls the given number of pixels inside each edge.
''' </summary>
Public Interface IControlOffset
    Property ControlBottomOffset() As Integer
    Property ControlLeftOffset() As Integer
    Property ControlRightOffset() As Integer
    Property ControlTopOffset() As Integer
End Interface
