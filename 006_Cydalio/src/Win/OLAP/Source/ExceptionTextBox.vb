' Exposes the control held by an input panel host as a TextBox, so callers can reach its text
' members directly.
#Region "Exception textbox"
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Custom textbox control for exceptions
    ''' </summary>
    Public Class ExceptionTextBox
        Inherits InputControlHost
        Public ReadOnly Property TextBox() As TextBox
            Get
                ' The hosted control must be a TextBox; any other control type fails this
                ' conversion at runtime.
                Return Me.Control
            End Get
        End Property
    End Class
End Namespace
#End Region
