''' <summary>
''' A document that is laid out horizontally or vertically.
''' </summary>
Public Interface IPanelDirection
    ReadOnly Property PanelDirection() As Global.Cydalio.Solutions.PanelDirection
End Interface
