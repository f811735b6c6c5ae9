''' <summary>
''' The owner of a ResizeBar: it says whether and how far the bar may move, and resizes the panes
''' on both sides of it once the bar is dropped.
''' </summary>
Public Interface IResizeSource
    Inherits Cydalio.Common.Classes.IStyleSource

    ReadOnly Property BackgroundColor() As Color
    ReadOnly Property ResizeBarColor() As Color
    ReadOnly Property ResizeBarVector() As Integer
    Function CanResize(ByVal bar As ResizeBar) As Boolean
    ''' <summary>
    ''' Returns False when the bar may not move; otherwise narrows screenBoundary to the screen
    ''' area the bar may be dragged in.
    ''' </summary>
    Function StartResizeOperation(ByVal bar As ResizeBar, ByRef screenBoundary As Rectangle) As Boolean
    ''' <summary>
    ''' delta is the distance the bar was dragged, down or to the right when positive.
    ''' </summary>
    Sub EndResizeOperation(ByVal bar As ResizeBar, ByVal delta As Integer)
End Interface
