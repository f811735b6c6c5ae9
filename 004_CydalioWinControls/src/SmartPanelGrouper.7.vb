' Defines the two-value direction enumeration nested in the SmartPanelGrouper control, which is a
' partial class.
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utils
Imports Cydalio.Common
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class SmartPanelGrouper
    Inherits Control
    Implements IControlOffset
    Implements IDrawBorder
    Implements System.ComponentModel.ISupportInitialize
    Implements IResizeSource
    Implements ILicense
    Implements ISuperToolTip
    Implements IColorSchema

    ''' <summary>
    ''' An unassigned field of this type holds 0, so it reads as Vertical.
    ''' </summary>
    Public Enum PanelDirectionEnum
        Vertical = 0
        Horizontal = 1
    End Enum

End Class
