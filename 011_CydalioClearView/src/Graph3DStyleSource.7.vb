' Left out (README): the border width handler of another style design (GetInputGroup, GetFrameStyle, SetFrameStyleWidth, which no file holds); nothing wires it.
Option Strict Off
Option Explicit On

Imports System.Drawing
Partial Public Class Graph3DStyleSource
	Inherits System.Windows.Forms.UserControl
#Region "INPUTCONTROLS"
#End Region

#Region "COMBO EVENTS AND FUNCTIONS"









#End Region 'COMBO EVENTS

#Region "TEXT CHANGED EVENTS"

#End Region

#Region "TEXT ENTER EVENTS"

#End Region

#Region "INPUT NUMERIC EVENTS"
        ''' <summary>
        ''' Uses the same guards as the combo handlers, then passes the new width to
        ''' SetFrameStyleWidth for the selected area's frame style.
        ''' </summary>
        Private Sub NUDBorderWidth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mvarFirstPass Then Exit Sub

            If GetInputGroup(Me) Is Nothing Then Exit Sub

            ' The numeric value is converted to Single, so fractional widths are kept rather than
            ' rounded. For example, 1.5 becomes 1.5F.
            SetFrameStyleWidth(GetFrameStyle(GetInputGroup(Me)), System.Convert.ToSingle(Me.NUDBorderWidth.Value))

        End Sub

#End Region
    End Class
