' Part of the SmartPanelViewer partial class, a Control implementing several interfaces, that
' holds only the nested PanelDirectionEnum.
Imports System.Drawing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports Cydalio.Common

Partial Public Class SmartPanelViewer
    Inherits Control
    Implements IControlOffset, IDrawBorder, ISupportInitialize, IResizeSource, ILicense, ISuperToolTip, IColorSchema

#Region "Enumerations"

    ''' <summary>
    ''' Vertical is 0 and Horizontal is 1, so an uninitialized field of this type reads as Vertical.
    ''' </summary>
    Public Enum PanelDirectionEnum
        Vertical
        Horizontal
    End Enum

#End Region

End Class 'SmartPanelViewer
