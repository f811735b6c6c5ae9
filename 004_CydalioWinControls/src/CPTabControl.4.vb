' Paints the background of a navigator area as two gradient layers, one over the other, each split
' into a top half and a bottom half. The control's ColorSchema picks one of three colour sets,
' given to a disposable CPGradientColors; the geometry is the same for every set. The outer layer
' fills the rectangle shrunk by one pixel. The inner layer fills one more pixel in from that, so a
' one-pixel ring of the outer gradient stays visible around the inner fill. Only the Graphics
' passed in is drawn on, and the caller's rectangle is never changed.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class CPTabControl
    Inherits CPTabBase

    ''' <summary>
    ''' MyRect is a Structure passed ByVal, so the Width, Height and Inflate changes below act on a
    ''' local copy only.
    ''' </summary>
    Private Sub DrawNavigatorInActivePage(ByVal g As Graphics, ByVal MyRect As Rectangle)

        ' Blue, Silver and Black each build their own colour set and then run the same geometry;
        ' any other schema value draws nothing.
        Select Case Me.ColorSchema
            Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                Dim TopRect, TopBrushRect, BottomRect, BottomBrushRect As Rectangle
                Dim InnerTopBrush, InnerBottomBrush, OuterTopBrush, OuterBottomBrush As LinearGradientBrush
                Dim HalfRect As Integer ' toiminta muuttujat

                ' The Using block disposes the colour set once all four brushes that read from it
                ' have been created and disposed.
                Using GradientColors As New CPGradientColors(Color.FromArgb(255, 255, 251), Color.FromArgb(196, 235, 255), _
                                                             Color.FromArgb(173, 219, 255), Color.FromArgb(193, 229, 255), _
                                                             Color.FromArgb(227, 239, 255), Color.FromArgb(196, 221, 255), _
                                                             Color.FromArgb(173, 209, 255), Color.FromArgb(193, 219, 255), _
                                                             Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                    ' These guards turn a zero width or height into 1 before the rectangle is
                    ' shrunk, so that the Inflate(1, 1) on each brush rectangle gives
                    ' LinearGradientBrush a size that is not zero. For example, a 0 by 0 rectangle
                    ' becomes 1 by 1, then -1 by -1 after shrinking, and its brush rectangles come
                    ' out 1 pixel wide.
                    If MyRect.Width = 0 Then
                        MyRect.Width = MyRect.Width + 1
                    End If
                    If MyRect.Height = 0 Then
                        MyRect.Height = MyRect.Height + 1
                    End If
                    ' The first inset is applied here. For example, (0,0,100,20) becomes
                    ' (1,1,98,18).
                    MyRect.Inflate(-1, -1)

                    ' outer layer
                    HalfRect = CInt(MyRect.Height / 2)
                    ' CInt rounds halves to even, so an 18-pixel height splits 9 and 9, 19 gives
                    ' 10 and 9, and 17 gives 8 and 9. The bottom half takes Height - HalfRect, so
                    ' the two halves always add up to the full height.
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    ' Each gradient rectangle is one pixel larger on every side than the area it
                    ' fills. With the 98 by 18 example, the fill is (1,1,98,9), but the top
                    ' gradient runs over (0,0,100,11).
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    OuterTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.InsideTop1, GradientColors.InsideTop2, LinearGradientMode.Vertical)
                    OuterBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.InsideBottom1, GradientColors.InsideBottom2, LinearGradientMode.Vertical)
                    ' Both halves are filled edge to edge, with no gap and no overlap, at
                    ' HalfRect.
                    g.FillRectangle(OuterTopBrush, TopRect)
                    g.FillRectangle(OuterBottomBrush, BottomRect)
                    ' The brushes are disposed by hand as soon as they have been used, because
                    ' they are not in a Using block.
                    OuterTopBrush.Dispose()
                    OuterBottomBrush.Dispose()

                    ' inner layer
                    HalfRect = CInt(MyRect.Height / 2)
                    ' MyRect has not changed since the outer layer, so these rectangles are the
                    ' same as the outer ones. The inner brushes therefore get the same gradient
                    ' span as the outer brushes.
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    ' The inner brushes take their extents from the outer-layer rectangles, which
                    ' were set just above. Their gradients are then applied to the smaller area
                    ' that is computed next.
                    InnerTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.FillTop1, GradientColors.FillTop2, LinearGradientMode.Vertical)
                    InnerBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.FillBottom1, GradientColors.FillBottom2, LinearGradientMode.Vertical)
                    ' The second inset is applied here. With the example, (1,1,98,18) becomes
                    ' (2,2,96,16), which splits 8 and 8 into (2,2,96,8) and (2,10,96,8), leaving a
                    ' one-pixel outer ring on each side.
                    MyRect.Inflate(-1, -1)
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    ' The inner fill is drawn after the outer fill, so it covers everything except
                    ' the ring.
                    g.FillRectangle(InnerTopBrush, TopRect)
                    g.FillRectangle(InnerBottomBrush, BottomRect)
                    InnerTopBrush.Dispose()
                    InnerBottomBrush.Dispose()
                End Using

            ' This is the same two-layer geometry as the Blue branch; only the colours given to
            ' CPGradientColors differ.
            Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                Dim TopRect, TopBrushRect, BottomRect, BottomBrushRect As Rectangle
                Dim InnerTopBrush, InnerBottomBrush, OuterTopBrush, OuterBottomBrush As LinearGradientBrush
                Dim HalfRect As Integer ' toiminta muuttujat

                ' The ten colours are read back through the InsideTop, InsideBottom, FillTop and
                ' FillBottom pairs in the same way as in the Blue branch.
                Using GradientColors As New CPGradientColors(Color.FromArgb(228, 228, 228), Color.FromArgb(196, 196, 196), _
                                                             Color.FromArgb(216, 216, 216), Color.FromArgb(221, 221, 221), _
                                                             Color.FromArgb(244, 244, 244), Color.FromArgb(205, 205, 205), _
                                                             Color.FromArgb(192, 192, 192), Color.FromArgb(197, 197, 197), _
                                                             Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                    ' This is the same zero-size guard as in Blue; it must stay before the Inflate
                    ' calls.
                    If MyRect.Width = 0 Then
                        MyRect.Width = MyRect.Width + 1
                    End If
                    If MyRect.Height = 0 Then
                        MyRect.Height = MyRect.Height + 1
                    End If
                    MyRect.Inflate(-1, -1)

                    ' outer layer
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    ' The outer brushes for this schema read the InsideTop and InsideBottom pairs.
                    OuterTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.InsideTop1, GradientColors.InsideTop2, LinearGradientMode.Vertical)
                    OuterBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.InsideBottom1, GradientColors.InsideBottom2, LinearGradientMode.Vertical)
                    g.FillRectangle(OuterTopBrush, TopRect)
                    g.FillRectangle(OuterBottomBrush, BottomRect)
                    OuterTopBrush.Dispose()
                    OuterBottomBrush.Dispose()

                    ' inner layer
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    InnerTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.FillTop1, GradientColors.FillTop2, LinearGradientMode.Vertical)
                    InnerBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.FillBottom1, GradientColors.FillBottom2, LinearGradientMode.Vertical)
                    ' As in Blue, the inner area shrinks only after the inner brushes have been
                    ' created from the outer rectangles.
                    MyRect.Inflate(-1, -1)
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    g.FillRectangle(InnerTopBrush, TopRect)
                    g.FillRectangle(InnerBottomBrush, BottomRect)
                    InnerTopBrush.Dispose()
                    InnerBottomBrush.Dispose()
                End Using

            ' This is the same geometry again, with this schema's colour set.
            Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                Dim TopRect, TopBrushRect, BottomRect, BottomBrushRect As Rectangle
                Dim InnerTopBrush, InnerBottomBrush, OuterTopBrush, OuterBottomBrush As LinearGradientBrush
                Dim HalfRect As Integer ' toiminta muuttujat

                ' The colours here are written as hexadecimal literals. Color.FromArgb with three
                ' arguments makes each colour fully opaque.
                Using GradientColors As New CPGradientColors(Color.FromArgb(&HE0, &HE0, &HE0), Color.FromArgb(&H99, &H99, &H99), _
                                                             Color.FromArgb(&HB2, &HB2, &HB2), Color.FromArgb(&HBB, &HBB, &HBB), _
                                                             Color.FromArgb(&HEF, &HEF, &HEF), Color.FromArgb(&H62, &H62, &H62), _
                                                             Color.FromArgb(&H59, &H59, &H59), Color.FromArgb(&H6A, &H6A, &H6A), _
                                                             Color.FromArgb(&HA0, &HBC, &HE4), Color.FromArgb(&H79, &H99, &HC2))
                    ' This zero-size guard also protects the brush constructors below.
                    If MyRect.Width = 0 Then
                        MyRect.Width = MyRect.Width + 1
                    End If
                    If MyRect.Height = 0 Then
                        MyRect.Height = MyRect.Height + 1
                    End If
                    MyRect.Inflate(-1, -1)

                    ' outer layer
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    OuterTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.InsideTop1, GradientColors.InsideTop2, LinearGradientMode.Vertical)
                    OuterBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.InsideBottom1, GradientColors.InsideBottom2, LinearGradientMode.Vertical)
                    g.FillRectangle(OuterTopBrush, TopRect)
                    g.FillRectangle(OuterBottomBrush, BottomRect)
                    OuterTopBrush.Dispose()
                    OuterBottomBrush.Dispose()

                    ' inner layer
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    TopBrushRect = TopRect
                    BottomBrushRect = BottomRect
                    TopBrushRect.Inflate(1, 1)
                    BottomBrushRect.Inflate(1, 1)
                    InnerTopBrush = New LinearGradientBrush(TopBrushRect, GradientColors.FillTop1, GradientColors.FillTop2, LinearGradientMode.Vertical)
                    InnerBottomBrush = New LinearGradientBrush(BottomBrushRect, GradientColors.FillBottom1, GradientColors.FillBottom2, LinearGradientMode.Vertical)
                    ' The inner area inset here matches the Blue and Silver branches, so all three
                    ' schemas draw the same one-pixel ring.
                    MyRect.Inflate(-1, -1)
                    HalfRect = CInt(MyRect.Height / 2)
                    TopRect = New Rectangle(MyRect.X, MyRect.Y, MyRect.Width, HalfRect)
                    BottomRect = New Rectangle(MyRect.X, MyRect.Y + HalfRect, MyRect.Width, MyRect.Height - HalfRect)
                    g.FillRectangle(InnerTopBrush, TopRect)
                    g.FillRectangle(InnerBottomBrush, BottomRect)
                    InnerTopBrush.Dispose()
                    InnerBottomBrush.Dispose()
                End Using

            ' Any other ColorSchema value returns without painting, which leaves whatever was
            ' already drawn in MyRect unchanged.
            Case Else
                Exit Sub
        End Select
    End Sub

End Class
