' Paints the Outlook-style look of the tab control. PaintForOutlook fills the panel and optional
' border in the palette of the current color schema, then stops when there are no pages. Otherwise
' it stores the shared text colors and draws each tab's frame. For each tab it derives a left and
' right limit and hands them first to DrawOutlookTabPicture, which moves the left position past
' the image, then to DrawOutlookTabText, which draws the caption in the space left. Schemas 0 to 5
' map in pairs onto blue, olive and silver palettes; other values use the control's BackColor for
' fills.
Imports System.Drawing.Drawing2D

Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Constants


Partial Public Class CPTabControl
    Inherits CPTabBase


#Region "Methods - Paint"
    ''' <summary>
    ''' Draws the panel, border and every tab, relying on each page's TabRect having been computed
    ''' before painting.
    ''' </summary>
    Protected Overridable Sub PaintForOutlook(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim MyRectTab As Rectangle
        Dim MyImageLeft As Integer
        Dim MyTextRight As Integer

        ' Set the panel color for the current color schema
        Select Case CInt(Me.ColorSchema)
            Case 0, 3
                DefineBackColor(BluePanelColor())
            Case 1, 4
                DefineBackColor(OlivePanelColor())
            Case 2, 5
                DefineBackColor(SilverPanelColor())
            Case Else
                Using br As New SolidBrush(Me.BackColor)
                    e.Graphics.FillRectangle(br, mvarPanelAreaRect)
                End Using
        End Select

        ' Fill the panel area
        Select Case CInt(Me.ColorSchema)
            Case 0, 3
                Using br As New SolidBrush(BluePanelColor())
                    e.Graphics.FillRectangle(br, mvarPanelAreaRect)
                End Using
            Case 1, 4
                Using br As New SolidBrush(OlivePanelColor())
                    e.Graphics.FillRectangle(br, mvarPanelAreaRect)
                End Using
            Case 2, 5
                Using br As New SolidBrush(SilverPanelColor())
                    e.Graphics.FillRectangle(br, mvarPanelAreaRect)
                End Using
            Case Else
                Using br As New SolidBrush(Me.BackColor)
                    e.Graphics.FillRectangle(br, mvarPanelAreaRect)
                End Using
        End Select

        ' Draw the control border
        If mvarDrawBorder Then
            ' Width - 1 and Height - 1 keep the right and bottom edges inside the control, because
            ' a one-pixel pen outlines a rectangle one pixel wider and taller than the size given.
            Select Case CInt(Me.ColorSchema)
                Case 0, 3
                    Using penLight As New Pen(BlueBorderColor())
                        e.Graphics.DrawRectangle(penLight, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case 1, 4
                    Using penShadow As New Pen(OliveBorderColor())
                        e.Graphics.DrawRectangle(penShadow, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case 2, 5
                    Using penBorder As New Pen(SilverBorderColor())
                        e.Graphics.DrawRectangle(penBorder, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case Else
                    Using penBorderHot As New Pen(mvarDrawBorderColor)
                        e.Graphics.DrawRectangle(penBorderHot, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
            End Select
        End If

        ' With no pages the panel and border are still painted, but the text color fields keep
        ' their previous values.
        If mvarTabPages Is Nothing Then
            Return
        End If

        If mvarTabPages.Count <= 0 Then
            Return
        End If

        ' Text colors for the current color schema
        Select Case CInt(Me.ColorSchema)
            Case 0, 3
                mvarTextColor = BlueTextColor()
                mvarTextInactiveColor = BlueTextColor()
            Case 1, 4
                mvarTextColor = OliveTextColor()
                mvarTextInactiveColor = OliveTextColor()
            Case 2, 5
                mvarTextColor = SilverTextColor()
                mvarTextInactiveColor = SilverTextColor()
            Case Else
                mvarTextColor = BlueTextColor()
                mvarTextInactiveColor = BlueTextColor()
        End Select

        For Each MyPage As CPTabPage In mvarTabPages

            MyRectTab = MyPage.TabRect

            ' Draw the backcolor and the frame of the tab
            Select Case CInt(Me.ColorSchema)

                Case 0, 3
                    ' The page's BackColor is set to the panel color so the page body matches the
                    ' panel fill.
                    MyPage.BackColor = BluePanelColor()
                    Using brTab As New SolidBrush(BlueTabColor())
                        e.Graphics.FillRectangle(brTab, MyRectTab)
                    End Using
                    Using penLight As New Pen(BlueBorderColor())
                        e.Graphics.DrawRectangle(penLight, MyRectTab)
                    End Using

                Case 1, 4
                    MyPage.BackColor = OlivePanelColor()
                    Using brTab As New SolidBrush(OliveTabColor())
                        e.Graphics.FillRectangle(brTab, MyRectTab)
                    End Using
                    Using penBorder As New Pen(OliveBorderColor())
                        e.Graphics.DrawRectangle(penBorder, MyRectTab)
                    End Using

                Case 2, 5
                    MyPage.BackColor = SilverPanelColor()
                    Using brTab As New SolidBrush(SilverTabColor())
                        e.Graphics.FillRectangle(brTab, MyRectTab)
                    End Using
                    Using penBorderHot As New Pen(SilverBorderColor())
                        e.Graphics.DrawRectangle(penBorderHot, MyRectTab)
                    End Using

                Case Else
                    MyPage.BackColor = BluePanelColor()
                    Using brTab As New SolidBrush(Me.BackColor)
                        e.Graphics.FillRectangle(brTab, MyRectTab)
                    End Using
                    ' In the fallback case the frame is a raised 3D border rather than a pen
                    ' outline.
                    ControlPaint.DrawBorder3D(e.Graphics, MyRectTab, Border3DStyle.RaisedInner)

            End Select

            ' Find the left and right positions inside the tab
            MyImageLeft = MyRectTab.Left + GetPositioninInt(CPTabControl.PositionIndex.BorderLeft)
            ' MyImageLeft is passed ByRef to the picture method and comes back advanced past the
            ' image. The text method then starts from there, and both share MyTextRight as the
            ' right limit.
            MyTextRight = MyRectTab.Right - GetPositioninInt(CPTabControl.PositionIndex.BorderRight)

            ' Draw the image or icon
            DrawOutlookTabPicture(MyRectTab, MyPage, e.Graphics, MyTextRight, MyImageLeft)

            ' Draw the text
            DrawOutlookTabText(MyRectTab, MyPage, e.Graphics, MyTextRight, MyImageLeft)
        Next

    End Sub

    ''' <summary>
    ''' Draws the page's image from mvarImageList at xDraw, never past xMax, and advances xDraw by
    ''' what it used so the caption follows the image.
    ''' </summary>
    Protected Overridable Sub DrawOutlookTabPicture(ByVal rectTab As Rectangle, _
                                                    ByVal page As CPTabPage, _
                                                    ByVal g As Graphics, _
                                                    ByVal xMax As Integer, _
                                                    ByRef xDraw As Integer)

        Dim bm As Bitmap
        Dim yTop As Integer
        Dim yDraw As Integer
        Dim widthLeft As Integer

        ' A negative index means no image: xDraw is left unchanged, so the text starts at the left
        ' border.
        If page.ImageIndex <= -1 Then
            Exit Sub
        End If

        ' Works on a copy so MakeTransparent does not alter the image list's own image; the copy
        ' is disposed in Finally.
        bm = New Bitmap(mvarImageList.Images(page.ImageIndex))

        Try
            If bm IsNot Nothing Then

                ' Need to check the transparency of the top left hand pixel
                bm.MakeTransparent()

                ' If even the left gap would pass xMax, nothing is drawn and xDraw stays where it
                ' was.
                If xDraw + GetPositioninInt(CPTabControl.PositionIndex.ImageGapLeft) <= xMax Then

                    xDraw += GetPositioninInt(CPTabControl.PositionIndex.ImageGapLeft)

                    ' yTop is used only by the clipped drawing below; the full image is centered
                    ' instead.
                    yTop = rectTab.Top + GetPositioninInt(CPTabControl.PositionIndex.ImageGapTop) + mvarImageGapTopExtra

                    ' Do we have enough space to draw the whole image
                    If xDraw + mvarImageWidth <= xMax Then

                        ' The image is centered on the bitmap's own height. For example, rectTab.Y
                        ' 10, Height 24 and bm.Height 16 give 10 + 12 - 8 = 14. CInt rounds halves
                        ' to even, so a height of 25 also gives 12.
                        If bm IsNot Nothing Then
                            ' Find out the y position at which to put the image
                            yDraw = rectTab.Y + CInt(rectTab.Height / 2) - CInt(bm.Height / 2)

                            ' Draw the actual image
                            g.DrawImage(bm, New Rectangle(xDraw, yDraw, mvarImageWidth, mvarImageHeight))
                        End If

                        ' Moves xDraw past the image and its right gap to where the text may
                        ' begin.
                        xDraw += mvarImageWidth + GetPositioninInt(CPTabControl.PositionIndex.ImageGapRight)

                    Else
                        ' Find out maximum space for drawing
                        widthLeft = xMax - xDraw

                        ' Only the left part that fits is drawn. With xDraw 40, xMax 50 and a
                        ' 16-pixel image, widthLeft is 10, so the leftmost 10 columns appear.
                        If widthLeft > 0 Then

                            If bm IsNot Nothing Then
                                ' Draw only the part of the image that fits
                                Dim destPoints() As Point = {New Point(xDraw, yTop), _
                                                             New Point(xDraw + widthLeft, yTop), _
                                                             New Point(xDraw, yTop + mvarImageHeight)}
                                ' The three points are the upper-left, upper-right and lower-left
                                ' corners of the target. The source width equals widthLeft, so the
                                ' visible part is not squeezed.
                                g.DrawImage(bm, destPoints, New Rectangle(0, 0, widthLeft, mvarImageHeight), GraphicsUnit.Pixel)
                            End If

                            ' Setting xDraw to xMax makes DrawOutlookTabText return without
                            ' drawing text.
                            xDraw = xMax
                        End If
                    End If
                End If
            End If

        Finally
            If bm IsNot Nothing Then bm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Draws the page caption between xDraw and xMax. xDraw is ByVal, so the gap added here does
    ''' not reach the caller.
    ''' </summary>
    Protected Overridable Sub DrawOutlookTabText(ByVal MyRectTab As Rectangle, _
                                                 ByVal MyPage As CPTabPage, _
                                                 ByVal g As Graphics, _
                                                 ByVal xMax As Integer, _
                                                 ByVal xDraw As Integer)

        Dim MyBrush As SolidBrush
        Dim MyTextColor As Color
        Dim MyFont As Font
        Dim MyStringFormat As StringFormat
        Dim MyBottom As Integer
        Dim MyTop As Integer
        Dim MyTextRect As Rectangle
        Dim y As Integer

        ' No room remains after the image, so the caption is skipped.
        If xDraw >= xMax Then
            Return
        End If

        MyFont = MyBase.Font

        ' Find the colour we are drawing in
        If MyPage.Selected Then
            If mvarBoldSelected Then
                ' A new bold font is created only for the selected tab; the Finally block disposes
                ' it because it is not the base font.
                MyFont = New Font(MyFont, FontStyle.Bold)
            End If
            MyTextColor = mvarTextColor
        Else
            MyTextColor = mvarTextInactiveColor
        End If

        MyBrush = New SolidBrush(MyTextColor)

        MyStringFormat = New StringFormat
        Try
        ' Single-line text that is not clipped to the rectangle; an ellipsis replaces characters
        ' that do not fit the width.
        MyStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        MyStringFormat.Trimming = StringTrimming.EllipsisCharacter
        ' Need to check the text alignment
        MyStringFormat.Alignment = mvarTextAlignment
        ' An ampersand in the text is not drawn and underlines the next character.
        MyStringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

        MyTop = MyRectTab.Top + GetPositioninInt(CPTabControl.PositionIndex.ImageGapTop)
        ' MyTop and MyBottom only set the rectangle's height, MyBottom - MyTop. The vertical
        ' position comes from centering below.
        MyBottom = MyRectTab.Bottom - 6 - GetPositioninInt(CPTabControl.PositionIndex.BorderBottom)

        MyTop += GetPositioninInt(CPTabControl.PositionIndex.TextOffset)

        xDraw += GetPositioninInt(CPTabControl.PositionIndex.TextGapLeft)

        If xDraw < xMax Then

            ' Centers the text on the font height. For example, Y 0, Height 24 and font height 13
            ' give 12 - CInt(6.5) = 12 - 6 = 6, since CInt rounds halves to even.
            y = MyRectTab.Y + CInt(MyRectTab.Height / 2) - CInt(MyFont.Height / 2)

            MyTextRect = New Rectangle(xDraw, y, xMax - xDraw, MyBottom - MyTop)

            ' Draw the text
            g.DrawString(MyPage.Text, MyFont, MyBrush, MyTextRect, MyStringFormat)
        End If

        Finally
            MyBrush.Dispose()
            MyStringFormat.Dispose()
            ' Only a font created here is disposed; the control's own font stays in use.
            If MyFont IsNot MyBase.Font Then MyFont.Dispose()
        End Try

    End Sub

#End Region

#Region "Properties"

#End Region

#Region "Declares and defaults"

#End Region

End Class
