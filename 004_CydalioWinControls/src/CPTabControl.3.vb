' Paints the highlighted page of the navigator strip as two nested two-band vertical gradients, an
' outer one from the Inside colors and an inner one from the Fill colors, taken from a
' CPGradientColors set built per call.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Design

Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Draw"
    ''' <summary>
    ''' The outer bands cover MyRect inset by one pixel; the inner bands cover it inset by two,
    ''' leaving a one-pixel ring of the Inside gradient.
    ''' </summary>
    Private Sub DrawNavigatorActivePage(ByVal g As Graphics, ByVal MyRect As Drawing.Rectangle)
        Using br As New CPGradientColors(Color.FromArgb(255, 255, 251), Color.FromArgb(255, 249, 227), _
                                         Color.FromArgb(255, 242, 201), Color.FromArgb(255, 248, 181), _
                                         Color.FromArgb(255, 252, 229), Color.FromArgb(255, 235, 166), _
                                         Color.FromArgb(255, 230, 164), Color.FromArgb(255, 239, 191), _
                                         Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))

            Dim upFirst As Rectangle
            Dim upSecode As Rectangle
            Dim downRect As Rectangle
            Dim downRectAdj As Rectangle
            Dim upper As Integer

            ' A zero width or height is raised to one before insetting, so the size passed to
            ' LinearGradientBrush is not zero.
            If MyRect.Width = 0 Then
                MyRect.Width += 1
            End If

            If MyRect.Height = 0 Then
                MyRect.Height += 1
            End If

            MyRect.Inflate(-1, -1)

            ' 画出背景色
            With br
                ' CInt uses banker's rounding: a height of 19 gives CInt(9.5) = 10, so the upper
                ' band is 10 pixels and the lower is 9.
                upper = CInt(MyRect.Height / 2)
                upFirst = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, upper)
                downRect = New Rectangle(MyRect.X, MyRect.Y + upper, MyRect.Width, MyRect.Height - upper)

                upSecode = upFirst
                downRectAdj = downRect
                ' Each brush spans one pixel beyond its band, so the gradient's start and end
                ' colors fall outside the painted area.
                upSecode.Inflate(1, 1)
                downRectAdj.Inflate(1, 1)

                Dim upBrush As New LinearGradientBrush(upSecode, .InsideTop1, .InsideTop2, LinearGradientMode.Vertical)
                Dim downBrush As New LinearGradientBrush(downRectAdj, .InsideBottom1, .InsideBottom2, LinearGradientMode.Vertical)
                g.FillRectangle(upBrush, upFirst)
                g.FillRectangle(downBrush, downRect)
                upBrush.Dispose()
                downBrush.Dispose()

                ' The geometry is unchanged here, so the Fill brushes span the outer rectangle's
                ' bands, not the inner ones they paint.
                upper = CInt(MyRect.Height / 2)
                upFirst = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, upper)
                downRect = New Rectangle(MyRect.X, MyRect.Y + upper, MyRect.Width, MyRect.Height - upper)

                upSecode = upFirst
                downRectAdj = downRect
                upSecode.Inflate(1, 1)
                downRectAdj.Inflate(1, 1)

                Dim innerUpBrush As New LinearGradientBrush(upSecode, .FillTop1, .FillTop2, LinearGradientMode.Vertical)
                Dim innerDownBrush As New LinearGradientBrush(downRectAdj, .FillBottom1, .FillBottom2, LinearGradientMode.Vertical)

                ' From 21 pixels high, 19 becomes 17, and CInt(8.5) = 8 splits it into 8 over 9.
                MyRect.Inflate(-1, -1)

                upper = CInt(MyRect.Height / 2)
                upFirst = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, upper)
                downRect = New Rectangle(MyRect.X, MyRect.Y + upper, MyRect.Width, MyRect.Height - upper)

                g.FillRectangle(innerUpBrush, upFirst)
                g.FillRectangle(innerDownBrush, downRect)
                innerUpBrush.Dispose()
                innerDownBrush.Dispose()
            End With
        End Using
    End Sub
#End Region
End Class
