' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions.SolutionsBase
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors

Namespace BIAnalysis.RankStability
    Partial Public Class RankQuadrantGraph

' Moved out of RankQuadrantGraph.4.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Private Sub OnMePaint2(ByVal MySender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

            ' All four quadrant rectangles are reset to empty on every paint. An empty rectangle
            ' contains no circle, so only a rectangle given a size before the placement loop can
            ' claim a point.
            mvarTopLeftRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarTopRightRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarBottomLeftRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarBottomRightRect = New Drawing.Rectangle(0, 0, 0, 0)

            ' Anti-aliasing and high-quality compositing and interpolation smooth the circle edges
            ' and the gradients.
            e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality
            e.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

            Dim myBrush, MyBrush2 As Drawing.Brush
            ' When ColorMode is not None, the client area gets a gradient from BackColor to
            ' ColorTo in that direction. Otherwise it gets a solid BackColor fill. Either brush is
            ' disposed in Finally, even if the fill throws.
            If Me.ColorMode <> LinearGradientMode.None Then

                myBrush = New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Me.BackColor, Me.ColorTo, CType(Me.ColorMode, Drawing.Drawing2D.LinearGradientMode))

                Try
                    e.Graphics.FillRectangle(myBrush, New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height))
                Finally
                    If Not myBrush Is Nothing Then
                        myBrush.Dispose()
                    End If
                End Try

            Else

                MyBrush2 = New Drawing.SolidBrush(BackColor)

                Try
                    e.Graphics.FillRectangle(MyBrush2, New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height))
                Finally
                    If Not MyBrush2 Is Nothing Then
                        MyBrush2.Dispose()
                    End If
                End Try

            End If
            ' Seed receives the same PaintEventArgs after the background is filled, so anything it
            ' draws lies over the background and under the circles.
            Me.Seed(e)

            Try

                ' With no points the method ends here, after the background and Seed.
                If Me.PointList.Count = 0 Then
                    Exit Sub
                End If

                Dim nMinY As Double = Double.MaxValue
                Dim nMaxY As Double = Double.MinValue
                Dim ndSize As Integer = Me.PointList.Count
                Dim x, y As Integer

                Dim nPos, nHalfHgt, nHeight As Double
                Dim lblYPos, lblXPos As Double
                Dim legPosX, legPosY As Double
                Dim nHlfLft As Double

                Dim nRgtPos As Double
                Dim nRgtWd As Double

                'Adjust the x-y axis so it is center.  (Add space to side to adjust)

                nPos = 1
                ' nHeight is the point count and nHalfHgt is (count - 1) / 2. The X offset is
                ' count - X - nHalfHgt, so a larger X moves a point left. With 5 points, X = 1
                ' gives +2, X = 3 gives 0 and X = 5 gives -2.
                nHeight = ndSize

                nHalfHgt = (nHeight - nPos) / 2

                Dim ndXDis(ndSize - 1) As Double

                For x = 0 To ndSize - 1
                    ndXDis(x) = nHeight - PointList(x).X - nHalfHgt
                Next

                For x = 0 To ndSize - 1
                    nMinY = System.Math.Min(nMinY, PointList(x).Y)
                    nMaxY = System.Math.Max(nMaxY, PointList(x).Y)
                Next

                ' The Y offset subtracts half the Y range. With Y from 0 to 10 the half is 5, so Y
                ' = 0 gives -5 and Y = 10 gives +5.
                nHlfLft = (nMaxY - nMinY) / 2

                Dim ndYDis(ndSize - 1) As Double

                For x = 0 To ndSize - 1
                    ndYDis(x) = PointList(x).Y - nHlfLft
                Next

                ' The plot area has 21-pixel margins at the left and top. Its right edge is 2
                ' pixels in and its bottom 44 pixels up. lblXPos and lblYPos are its middle: for a
                ' 400 by 300 client they are 209.5 and 138.5.
                legPosX = 21
                legPosY = 21

                nRgtPos = Me.ClientSize.Width - 2
                nRgtWd = Me.ClientSize.Height - 44

                lblXPos = (legPosX + nRgtPos) / 2
                lblYPos = (legPosY + nRgtWd) / 2

                For y = 0 To ndSize - 1

                    Dim nXPos, nYPos, nDeltaX, nDeltaY As Double
                    Dim nStle, nFill As Drawing.Color
                    Dim CircleRect, myCircleRect As Drawing.Rectangle

                    nDeltaX = ndXDis(y)
                    nDeltaY = ndYDis(y)
                    ' The X offset is divided by the point count and scaled by half the plot
                    ' width. With 5 points, offset +2 and a 400 by 300 client this gives 209.5 +
                    ' 0.4 * 188.5 = 284.9. The count cannot be zero here, because an empty list
                    ' exits above.
                    If nHeight <> 0 Then
                        nXPos = lblXPos + (nDeltaX / nHeight) * (lblXPos - legPosX)
                    Else
                        nXPos = lblXPos
                    End If

                    ' Y is scaled by the largest Y rather than by the range. An offset of +5 with
                    ' a maximum of 10 gives 138.5 + 0.5 * 117.5 = 197.25, and a larger Y moves
                    ' down the screen. A maximum Y of zero puts every point on the middle line
                    ' instead of dividing by zero.
                    If nMaxY <> 0 Then
                        nYPos = lblYPos + (nDeltaY / nMaxY) * (lblYPos - legPosY)
                    Else
                        nYPos = lblYPos
                    End If

                    nStle = Drawing.Color.Empty
                    nFill = Drawing.Color.Empty

                    ' The computed position is the circle's top-left corner, not its centre.
                    ' Time-display points get a 20-pixel outline and a 19-pixel fill, and the
                    ' others 15 and 14. CType to Integer rounds halves to even. The cast to
                    ' RSWithTime throws for any other item type, and the outer Catch then ends
                    ' drawing for that point and all later ones.
                    If CType(PointList(y), RSWithTime).IncludeTimeDisplay Then
                        CircleRect = New Drawing.Rectangle(CType(nXPos, Integer), CType(nYPos, Integer), CType(20 * 1.0# / 1, Integer), CType(20 * 1.0# / 1, Integer))
                        myCircleRect = New Drawing.Rectangle(CType(nXPos, Integer), CType(nYPos, Integer), CType(19 * 1.0# / 1, Integer), CType(19 * 1.0# / 1, Integer))
                    Else

                        CircleRect = New Drawing.Rectangle(CType(nXPos, Integer), CType(nYPos, Integer), CType(15 * 1.0# / 1, Integer), CType(15 * 1.0# / 1, Integer))
                        myCircleRect = New Drawing.Rectangle(CType(nXPos, Integer), CType(nYPos, Integer), CType(14 * 1.0# / 1, Integer), CType(14 * 1.0# / 1, Integer))
                    End If

                    ' The first quadrant whose rectangle wholly contains the circle wins, tested
                    ' in the order top-left, top-right, bottom-left, bottom-right. A circle that
                    ' overlaps a boundary matches none, so it keeps Color.Empty and its previous
                    ' Quadrant.
                    If mvarTopLeftRect.Contains(CircleRect) = True Then
                        nFill = Me.TopLeftColor
                        nStle = Me.TopLeftColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.LowRankHighStability
                    ElseIf mvarTopRightRect.Contains(CircleRect) = True Then
                        nFill = Me.TopRightColor
                        nStle = Me.TopRightColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.HighRankHighStability
                    ElseIf mvarBottomLeftRect.Contains(CircleRect) = True Then
                        nFill = Me.BottomLeftColor
                        nStle = Me.BottomLeftColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.LowRankLowStability
                    ElseIf mvarBottomRightRect.Contains(CircleRect) = True Then
                        nFill = Me.BottomRightColor
                        nStle = Me.BottomRightColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.HighRankLowtability
                    End If

                    ' Time-display points take the time background colours in place of the
                    ' quadrant colours, but keep the Quadrant set above.
                    If CType(PointList(y), RSWithTime).IncludeTimeDisplay Then
                        nFill = Me.BackgroundColorWithTime
                        nStle = Me.BackgroundColorWithTimeTo
                    End If
                    ' PlotRect stores the outer rectangle, the same one the outline is drawn in.
                    PointList(y).PlotRect = CircleRect
                    ' A 2-pixel outline is drawn in the fill colour, and the pen is disposed even
                    ' if drawing throws.
                    Dim myFillStyle As New Drawing.Pen(nFill, 2)
                    Try
                        e.Graphics.DrawEllipse(myFillStyle, CircleRect)
                    Finally
                        If Not myFillStyle Is Nothing Then
                            myFillStyle.Dispose()
                        End If
                    End Try

                    Dim myFillStyle2 As Drawing.Drawing2D.LinearGradientBrush
                    ' The inner circle is filled with a gradient from nFill to nStle at 1 degree,
                    ' running almost left to right.
                    myFillStyle2 = New Drawing.Drawing2D.LinearGradientBrush(myCircleRect, nFill, nStle, 1.0F)

                    Try
                        e.Graphics.FillEllipse(myFillStyle2, myCircleRect)
                    Finally
                        If Not myFillStyle2 Is Nothing Then
                            myFillStyle2.Dispose()
                        End If
                    End Try
                Next

            Catch ex As System.Exception
            End Try

        End Sub

' Moved out of RankQuadrantGraph.4.vb: OnMePaint (private; nothing calls or wires it) paints a PointList of RSWithTime points in
' quadrant colours (TopLeftColor..., ColorMode, Seed) that exist nowhere in this program.
        ''' <summary>
        ''' Paints the background, then places one circle per PointList item at floating-point
        ''' positions. Each circle is coloured by the quadrant that contains it, and the drawn
        ''' rectangle is stored in PlotRect.
        ''' </summary>
        Private Sub OnMePaint(ByVal MySender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

            ' The quadrant rectangles get the same empty reset as in OnMePaint2, so any rectangle
            ' that stays empty claims no point.
            mvarTopLeftRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarTopRightRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarBottomLeftRect = New Drawing.Rectangle(0, 0, 0, 0)
            mvarBottomRightRect = New Drawing.Rectangle(0, 0, 0, 0)

            e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality
            e.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

            Dim myBrush, myBrush2 As Drawing.Brush
            ' The background fill matches OnMePaint2: a gradient when ColorMode is set, a solid
            ' BackColor otherwise, and the brush is disposed in Finally.
            If Me.ColorMode <> LinearGradientMode.None Then

                myBrush = New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Me.BackColor, Me.ColorTo, CType(Me.ColorMode, Drawing.Drawing2D.LinearGradientMode))

                Try

                    e.Graphics.FillRectangle(myBrush, New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height))

                Finally

                    If Not myBrush Is Nothing Then
                        myBrush.Dispose()
                    End If

                End Try

            Else

                myBrush2 = New Drawing.SolidBrush(BackColor)

                Try
                    e.Graphics.FillRectangle(myBrush2, New Drawing.Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height))
                Finally
                    If Not myBrush2 Is Nothing Then
                        myBrush2.Dispose()
                    End If
                End Try

            End If
            ' Seed draws over the background before any circle is placed.
            Me.Seed(e)

            Try

                ' An empty PointList stops here, leaving only the background and whatever Seed
                ' drew.
                If Me.PointList.Count = 0 Then
                    Exit Sub
                End If

                Dim nMinY As Double = Double.MaxValue
                Dim nMaxY As Double = Double.MinValue
                Dim ndSize As Integer = Me.PointList.Count
                Dim x, y As Integer

                Dim nPos, nHalfHgt, nHeight As Double
                Dim lblYPos, lblXPos As Double
                Dim legPosX, legPosY As Double
                Dim nHlfLft As Double

                Dim nRgtPos As Double
                Dim nRgtWd As Double

                'Adjust the x-y axis so it is center.  (Add space to side to adjust)

                nPos = 1
                ' The X offsets follow the OnMePaint2 arithmetic: with 5 points, X = 1, 3 and 5
                ' give +2, 0 and -2.
                nHeight = ndSize

                nHalfHgt = (nHeight - nPos) / 2

                Dim ndXDis(ndSize - 1) As Double

                For x = 0 To ndSize - 1
                    ndXDis(x) = nHeight - PointList(x).X - nHalfHgt
                Next

                For x = 0 To ndSize - 1
                    nMinY = System.Math.Min(nMinY, PointList(x).Y)
                    nMaxY = System.Math.Max(nMaxY, PointList(x).Y)
                Next

                ' Half the Y range is subtracted from each Y, so Y values from 0 to 10 become
                ' offsets from -5 to +5.
                nHlfLft = (nMaxY - nMinY) / 2

                Dim ndYDis(ndSize - 1) As Double

                For x = 0 To ndSize - 1
                    ndYDis(x) = PointList(x).Y - nHlfLft
                Next

                ' The margins and plot-area middle are computed as in OnMePaint2; a 400 by 300
                ' client gives a middle of 209.5, 138.5.
                legPosX = 21
                legPosY = 21

                nRgtPos = Me.ClientSize.Width - 2
                nRgtWd = Me.ClientSize.Height - 44

                lblXPos = (legPosX + nRgtPos) / 2
                lblYPos = (legPosY + nRgtWd) / 2

                For y = 0 To ndSize - 1

                    Dim nXPos, nYPos, nDeltaX, nDeltaY As Double
                    Dim nStle, nFill As Drawing.Color
                    ' RectangleF keeps fractional positions such as 284.9 instead of rounding to
                    ' whole pixels. The quadrant test, PlotRect and the drawing all use the
                    ' unrounded values.
                    Dim CircleRect, myCircleRect As Drawing.RectangleF

                    nDeltaX = ndXDis(y)
                    nDeltaY = ndYDis(y)
                    If nHeight <> 0 Then
                        nXPos = lblXPos + (nDeltaX / nHeight) * (lblXPos - legPosX)
                    Else
                        nXPos = lblXPos
                    End If

                    ' A maximum Y of zero places each point on the middle line, avoiding a
                    ' division by zero.
                    If nMaxY <> 0 Then
                        nYPos = lblYPos + (nDeltaY / nMaxY) * (lblYPos - legPosY)
                    Else
                        nYPos = lblYPos
                    End If

                    nStle = Drawing.Color.Empty
                    nFill = Drawing.Color.Empty

                    If CType(PointList(y), RSWithTime).IncludeTimeDisplay Then
                        ' A time-display point gets a 20-unit outline and a 19-unit fill (20 - 1).
                        ' Other points get 15 and 14. The RSWithTime cast throws for any other
                        ' item, which ends the loop through the outer Catch.
                        CircleRect = New Drawing.RectangleF(CType(nXPos, Single), CType(nYPos, Single), 20 * 1.0# / 1, 20 * 1.0# / 1)
                        myCircleRect = New Drawing.RectangleF(CType(nXPos, Single), CType(nYPos, Single), (20 * 1.0# / 1) - 1.0# / 1, (20 * 1.0# / 1) - 1.0# / 1)
                    Else

                        CircleRect = New Drawing.RectangleF(CType(nXPos, Single), CType(nYPos, Single), (15 * 1.0# / 1), (15 * 1.0# / 1))
                        myCircleRect = New Drawing.RectangleF(CType(nXPos, Single), CType(nYPos, Single), (14 * 1.0# / 1), (14 * 1.0# / 1))
                    End If

                    ' Points are tested in the same quadrant order as OnMePaint2. A circle that
                    ' straddles two rectangles, or lies in an empty one, keeps its old Quadrant
                    ' and a Color.Empty fill.
                    If mvarTopLeftRect.Contains(CircleRect) = True Then
                        nFill = Me.TopLeftColor
                        nStle = Me.TopLeftColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.LowRankHighStability
                    ElseIf mvarTopRightRect.Contains(CircleRect) = True Then
                        nFill = Me.TopRightColor
                        nStle = Me.TopRightColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.HighRankHighStability
                    ElseIf mvarBottomLeftRect.Contains(CircleRect) = True Then
                        nFill = Me.BottomLeftColor
                        nStle = Me.BottomLeftColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.LowRankLowStability
                    ElseIf mvarBottomRightRect.Contains(CircleRect) = True Then
                        nFill = Me.BottomRightColor
                        nStle = Me.BottomRightColorTo
                        PointList(y).Quadrant = RSQuadrantEnum.HighRankLowtability
                    End If

                    ' Time-display colours replace the quadrant colours, while the Quadrant value
                    ' is left as set above.
                    If CType(PointList(y), RSWithTime).IncludeTimeDisplay Then
                        nFill = Me.BackgroundColorWithTime
                        nStle = Me.BackgroundColorWithTimeTo
                    End If
                    ' PlotRect receives the fractional outer rectangle that the outline is drawn
                    ' in.
                    PointList(y).PlotRect = CircleRect
                    Dim myFillStyle As New Drawing.Pen(nFill, 2)

                    Try
                        e.Graphics.DrawEllipse(myFillStyle, CircleRect)
                    Finally
                        If Not myFillStyle Is Nothing Then
                            myFillStyle.Dispose()
                        End If
                    End Try

                    Dim myFillStyle2 As Drawing.Drawing2D.LinearGradientBrush
                    ' The gradient runs from nFill to nStle at 1 degree across the inner
                    ' rectangle, and the brush is disposed after filling.
                    myFillStyle2 = New Drawing.Drawing2D.LinearGradientBrush(myCircleRect, nFill, nStle, 1.0F)
                    Try
                        e.Graphics.FillEllipse(myFillStyle2, myCircleRect)
                    Finally
                        If Not myFillStyle2 Is Nothing Then
                            myFillStyle2.Dispose()
                        End If
                    End Try
                Next

            Catch ex As System.Exception
            End Try

        End Sub

End Class
End Namespace
