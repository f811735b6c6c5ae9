' Orientation of a panel layout: horizontal or vertical.
Namespace Global.Cydalio.Solutions
Public Enum PanelDirection
    Horizontal
    Vertical
End Enum
End Namespace
