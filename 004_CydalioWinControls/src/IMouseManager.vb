''' <summary>
''' A control that handles its mouse events itself, in its DoMouse... methods.
''' </summary>
Public Interface IMouseManager
    Sub DoMouseLeave(ByVal e As EventArgs)
End Interface
