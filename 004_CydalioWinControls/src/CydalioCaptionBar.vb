' Paints a caption bar control made of a background, an optional image and a caption string. Each
' property setter stores its value and invalidates the control, so all layout and drawing happen
' in the next paint. OnPaint hands off to CalculateHeaderBounds, which fills the background,
' computes the image and text rectangles into shared fields, then calls DrawPicture and DrawText,
' which read those fields and so must run after the layout step. Active header types get a layered
' gold gradient from DrawActiveContent, fed by the nested RibbonGradientColors holder; other types
' get a solid or two-color fill. Resizing only invalidates, so the layout is recomputed from the
' client rectangle on every paint.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Class CydalioCaptionBar

    ''' <summary>
    ''' Image rectangle set by CalculateHeaderBounds on each paint and read by DrawPicture; when
    ''' there is no image it has zero width and height.
    ''' </summary>
    Protected mvarImageBounds As Rectangle
    ''' <summary>
    ''' Text area left after the image box is removed and TextMargin applied; DrawText reads it, so
    ''' it is only current after CalculateHeaderBounds has run in the same paint.
    ''' </summary>
    Protected mvarTextBounds As Rectangle
    ''' <summary>
    ''' Client rectangle captured at the start of each layout; DrawText also uses its top edge to
    ''' place the caption vertically in the side-by-side layouts.
    ''' </summary>
    Protected mvarDrawBounds As Rectangle
    ''' <summary>
    ''' Padding around the image; its Horizontal and Vertical totals are added to the image size to
    ''' form the box that the layout carves off the client area.
    ''' </summary>
    Protected mvarImageMargin As Padding
    Protected mvarTextMargin As Padding
    Private mvarImage As Image
    Private mvarImageAlign As ContentAlignment
    Private mvarTextAlign As ContentAlignment
    Private mvarTextImageRelation As TextImageRelation
    Private mvarCaption As String
    Private mvarSuperHeaderType As SuperHeaderTypeEnum
    ''' <summary>
    ''' A value of None selects a solid BackColor1 fill; any other value is cast to the Drawing2D
    ''' gradient mode for the background brush.
    ''' </summary>
    Protected mvarGradientMode As LinearGradientMode
    Protected mvarBackColour1 As Color
    Protected mvarBackColour2 As Color



    ''' <summary>
    ''' Only requests a repaint, because layout is not cached against size but recomputed from
    ''' ClientRectangle inside the next paint.
    ''' </summary>
    Protected Overloads Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub


    ''' <summary>
    ''' Base painting runs first, then CalculateHeaderBounds lays out and draws the whole client
    ''' area; the clip rectangle does not limit the work.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Dim disp As Rectangle = pevent.ClipRectangle
        CalculateHeaderBounds(pevent)
    End Sub


''' <summary>
''' Start color of the background gradient, or the only color when GradientMode is None; the active
''' header types paint their own gold look and ignore it. Setting an equal color skips the repaint.
''' </summary>
Public Property BackColor1() As Color
    Get
        Return mvarBackColour1
    End Get
    Set(ByVal Value As Color)
        Dim bModified As Boolean = True
        If mvarBackColour1.Equals(Value) Then
            bModified = False
        End If

        If bModified Then
            mvarBackColour1 = Value
            Invalidate()
        End If
    End Set
End Property

''' <summary>
''' End color of the background gradient; not used by the solid fill or by the active header types.
''' </summary>
Public Property BackColor2() As Color
    Get
        Return mvarBackColour2
    End Get
    Set(ByVal Value As Color)
        Dim bModified As Boolean = True
        If mvarBackColour2.Equals(Value) Then
            bModified = False
        End If

        If bModified Then
            mvarBackColour2 = Value
            Invalidate()
        End If
    End Set
End Property
    ''' <summary>
    ''' Text drawn by DrawText. VB's = treats Nothing and an empty string as equal, so switching
    ''' between them counts as no change and neither stores the new value nor repaints.
    ''' </summary>
    Public Property Caption() As String
        Get
            Return mvarCaption
        End Get
        Set(ByVal Value As String)
            Dim bModified As Boolean = True
            If mvarCaption = Value Then
                bModified = False
            End If

            If bModified Then
                mvarCaption = Value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Chooses how CalculateHeaderBounds splits the area between image and text and how DrawText
    ''' aligns the caption; any value other than ImageAboveText, TextAboveImage and TextBeforeImage,
    ''' including the default Overlay, gets the image-before-text layout.
    ''' </summary>
    Public Property TextImageRelation() As System.Windows.Forms.TextImageRelation
        Get
            Return mvarTextImageRelation
        End Get
        Set(ByVal Value As System.Windows.Forms.TextImageRelation)
            Dim bModified As Boolean = True
            If mvarTextImageRelation = Value Then
                bModified = False
            End If

            If bModified Then
                mvarTextImageRelation = Value
                Invalidate()
            End If
        End Set
    End Property

    Public Property TextAlign() As ContentAlignment
        Get
            Return mvarTextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim bModified As Boolean = True
            If mvarTextAlign = Value Then
                bModified = False
            End If

            If bModified Then
                mvarTextAlign = Value
                Invalidate()
            End If
        End Set
    End Property

    Public Property ImageAlign() As ContentAlignment
        Get
            Return mvarImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim bModified As Boolean = True
            If mvarImageAlign = Value Then
                bModified = False
            End If

            If bModified Then
                mvarImageAlign = Value
                Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Image placed by the layout; Nothing makes HasImage false, which collapses the image box so
    ''' the text gets the whole area. Unlike the other setters, this one repaints even when the same
    ''' image is set again.
    ''' </summary>
    Public Property img() As Image
        Get
            Return mvarImage
        End Get
        Set(ByVal Value As Image)
            ' The image is stored as given and the control repaints, so a new image shows at once.
            mvarImage = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Left and Top of the margin position the image inside its box, while the totals size the box.
    ''' </summary>
    Public Property ImageMargin() As Padding
        Get
            Return mvarImageMargin
        End Get
        Set(ByVal Value As Padding)
            Dim bModified As Boolean = True
            If mvarImageMargin.Equals(Value) Then
                bModified = False
            End If

            If bModified Then
                mvarImageMargin = Value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Inset taken from the area left beside the image; if its totals exceed that area, the text
    ''' bounds are clamped to zero width or height rather than going negative.
    ''' </summary>
    Public Property TextMargin() As Padding
        Get
            Return mvarTextMargin
        End Get
        Set(ByVal Value As Padding)
            Dim bModified As Boolean = True
            If mvarTextMargin.Equals(Value) Then
                bModified = False
            End If

            If bModified Then
                mvarTextMargin = Value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The eight _Active values listed in CalculateHeaderBounds make it paint the gold layered look
    ''' from DrawActiveContent; every other value uses the BackColor1/BackColor2 fill.
    ''' </summary>
    Public Property SuperHeaderType() As SuperHeaderTypeEnum
        Get
            Return mvarSuperHeaderType
        End Get
        Set(ByVal Value As SuperHeaderTypeEnum)
            Dim bModified As Boolean = True
            If mvarSuperHeaderType = Value Then
                bModified = False
            End If

            If bModified Then
                mvarSuperHeaderType = Value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by CalculateHeaderBounds only for header types that are not active.
    ''' </summary>
    Public Property GradientMode() As LinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            Dim bModified As Boolean = True
            If mvarGradientMode = Value Then
                bModified = False
            End If

            If bModified Then
                mvarGradientMode = Value
                Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Draws Caption into mvarTextBounds with the control's Font and ForeColor, so it depends on
    ''' CalculateHeaderBounds having set the text rectangle for this paint.
    ''' </summary>
    Protected Sub DrawText(ByVal g As Graphics)
        Dim _Font As Font
        Dim _brush As System.Drawing.SolidBrush
        Dim _foreColour As Color
        Dim _Format As StringFormat
        Dim _drawRect As RectangleF
        Dim _textY As Integer
        Dim _haveImage As Boolean

        _Font = CType(Me.Font, Font)
        _foreColour = Me.ForeColor
        _brush = New System.Drawing.SolidBrush(_foreColour)

        ' Start creating the text and set up the drawing rectangle and style.
        _Format = New StringFormat
        ' Side-by-side layouts keep the caption on one line and cut it with an ellipsis when it is
        ' wider than the text area.
        _Format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        _Format.Trimming = StringTrimming.EllipsisCharacter
        _Format.Alignment = StringAlignment.Near

        Select Case Me.TextImageRelation
            Case TextImageRelation.ImageAboveText
                ' Assigning the flags outright drops NoWrap, so with the image above, a long
                ' caption can wrap onto more lines instead of being cut; TextAboveImage keeps
                ' NoWrap.
                _Format.FormatFlags = StringFormatFlags.NoClip
                _Format.Alignment = StringAlignment.Center
                _Format.Trimming = StringTrimming.None
                _Format.LineAlignment = StringAlignment.Center
            Case TextImageRelation.TextAboveImage
                _Format.Alignment = StringAlignment.Center
                _Format.Trimming = StringTrimming.None
                _Format.LineAlignment = StringAlignment.Center
        End Select

        ' The ampersand is handled as a special prefix key.
        _Format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

        ' Offset from the draw bounds top, not the text bounds top: with DrawBounds.Y 0, a text
        ' height of 32 and a font height of 13, CInt(16) - CInt(6.5) gives 16 - 6 = 10, since CInt
        ' rounds halves to even. The rectangle keeps the full text height and Near line alignment,
        ' so the caption's top sits at that Y.
        _textY = mvarDrawBounds.Y + CInt(mvarTextBounds.Height / 2) - CInt(Me.Font.Height / 2)
        _haveImage = Not (Me.img Is Nothing)
        ' With an image stacked above or below, the caption starts at the text area's top and
        ' LineAlignment centers it there; without an image the computed offset is kept for every
        ' relation.
        If _haveImage Then
            Select Case Me.TextImageRelation
                Case TextImageRelation.ImageAboveText
                    _textY = mvarTextBounds.Y
                Case TextImageRelation.TextAboveImage
                    _textY = mvarTextBounds.Y
            End Select
        End If

        ' Turn the drawing area into a rectangle
        _drawRect = New RectangleF(CType(mvarTextBounds.X, Single), CType(_textY, Single), CType(mvarTextBounds.Width, Single), CType(mvarTextBounds.Height, Single))

        ' Draw the text.
        g.DrawString(Me.Caption, _Font, _brush, _drawRect, _Format)
        ' The brush and format made here are disposed; the font is the control's own and stays in use.
        _brush.Dispose()
        _Format.Dispose()
    End Sub
    ''' <summary>
    ''' Draws img at its own size from the top-left corner of mvarImageBounds when the control is
    ''' enabled, or a faded gray version through DrawImageDisabled when disabled; with no image it
    ''' draws nothing.
    ''' </summary>
    Protected Sub DrawPicture(ByVal g As Graphics)
        Dim _drawBmp As System.Drawing.Bitmap
        Dim _haveImageAttributes As Boolean
        Dim _imageFading As Boolean
        If Not (Me.img Is Nothing) Then
            ' Create a deep copy of the bitmap so we don't change the
            ' original bitmap data before sending it to DrawImage.
            _drawBmp = New System.Drawing.Bitmap(CType(Me.img, Image))
            ' Check to see if we want to draw a disabled image.
            _haveImageAttributes = Not (Me.Enabled)

            ' Both flags mirror Not Enabled; the copy made above is drawn only in the enabled
            ' branch, while the disabled branch passes img itself.
            _imageFading = _haveImageAttributes
            Try
                If _imageFading Then
                    Me.DrawImageDisabled(g, Me.img, mvarImageBounds, Me.BackColor)
                Else
                    g.DrawImage(_drawBmp, mvarImageBounds.X, mvarImageBounds.Y)
                End If
            Finally
                ' The Finally releases the copied bitmap whether or not the drawing call throws.
                If Not (_drawBmp Is Nothing) Then _drawBmp.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Lays the bar out and paints it: the background (the active look for the active header
    ''' types, else BackColor1 shading into BackColor2 by GradientMode, plain BackColor1 for None),
    ''' then the image placed by TextImageRelation inside ImageMargin, and the caption in the space
    ''' left, inside TextMargin.
    ''' </summary>
    Protected Overridable Sub CalculateHeaderBounds(ByVal e As PaintEventArgs)
        ' With no image both sizes are empty, so every layout below gives the text the full area
        ' and the image a zero-size rectangle.
        Dim MyImageSize As Size = If(Me.HasImage(), Me.img.Size, Size.Empty)
        ' The image box is the image plus the margin totals: a 16x16 image with a 2-pixel margin
        ' on every side gives a 20x20 box.
        Dim MyImageBox As Size = If(Me.HasImage(), MyImageSize + mvarImageMargin.Size, Size.Empty)
        Dim MyRest As Rectangle

        mvarDrawBounds = Me.ClientRectangle
        ' A zero-size control paints nothing; the image and text bounds then keep their values
        ' from the last paint that got this far.
        If mvarDrawBounds.Width <= 0 OrElse mvarDrawBounds.Height <= 0 Then Exit Sub

        ' The background comes first so the image and text drawn afterwards sit on top of it.
        Select Case mvarSuperHeaderType
            Case SuperHeaderTypeEnum.SHT_Dynamicdocument_Active, SuperHeaderTypeEnum.SHT_Designer_Active, SuperHeaderTypeEnum.SHT_Dashboard_Active, _
                 SuperHeaderTypeEnum.SHT_StaticReport_Active, SuperHeaderTypeEnum.SHT_Layout_Active, SuperHeaderTypeEnum.SHT_Blue_Active, _
                 SuperHeaderTypeEnum.SHT_Silver_Active, SuperHeaderTypeEnum.SHT_Black_Active
                DrawActiveContent(e.Graphics, mvarDrawBounds)
            Case Else
                If mvarGradientMode = LinearGradientMode.None Then
                    Using MyBrush As New SolidBrush(mvarBackColour1)
                        e.Graphics.FillRectangle(MyBrush, mvarDrawBounds)
                    End Using
                Else
                    ' The brush spans the whole client rectangle, so the blend runs from edge to
                    ' edge in the chosen direction.
                    Using MyBrush As New System.Drawing.Drawing2D.LinearGradientBrush(mvarDrawBounds, mvarBackColour1, mvarBackColour2, CType(mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
                        e.Graphics.FillRectangle(MyBrush, mvarDrawBounds)
                    End Using
                End If
        End Select

        ' Worked example used below: a 200x40 client at (0,0), a 16x16 image and a 2-pixel
        ' ImageMargin on every side, so the image box is 20x20. Integer division with \ drops any
        ' odd half pixel when centering.
        Select Case mvarTextImageRelation
            Case TextImageRelation.ImageAboveText
                ' Image centered across at X = (200-16)\2 = 92 and placed ImageMargin.Top below
                ' the top at Y 2; the text gets the 20 rows below the box.
                mvarImageBounds = New Rectangle(mvarDrawBounds.X + (mvarDrawBounds.Width - MyImageSize.Width) \ 2, mvarDrawBounds.Y + mvarImageMargin.Top, MyImageSize.Width, MyImageSize.Height)
                MyRest = New Rectangle(mvarDrawBounds.X, mvarDrawBounds.Y + MyImageBox.Height, mvarDrawBounds.Width, mvarDrawBounds.Height - MyImageBox.Height)
            Case TextImageRelation.TextAboveImage
                ' Image in a bottom box: Y = 40 - 20 + 2 = 22, X 92 as above, and the text keeps
                ' the top 20 rows.
                mvarImageBounds = New Rectangle(mvarDrawBounds.X + (mvarDrawBounds.Width - MyImageSize.Width) \ 2, mvarDrawBounds.Bottom - MyImageBox.Height + mvarImageMargin.Top, MyImageSize.Width, MyImageSize.Height)
                MyRest = New Rectangle(mvarDrawBounds.X, mvarDrawBounds.Y, mvarDrawBounds.Width, mvarDrawBounds.Height - MyImageBox.Height)
            Case TextImageRelation.TextBeforeImage
                ' Image box taken from the right edge: X = 200 - 20 + 2 = 182, centered down at
                ' (40-16)\2 = 12, leaving the left 180 pixels for the text.
                mvarImageBounds = New Rectangle(mvarDrawBounds.Right - MyImageBox.Width + mvarImageMargin.Left, mvarDrawBounds.Y + (mvarDrawBounds.Height - MyImageSize.Height) \ 2, MyImageSize.Width, MyImageSize.Height)
                MyRest = New Rectangle(mvarDrawBounds.X, mvarDrawBounds.Y, mvarDrawBounds.Width - MyImageBox.Width, mvarDrawBounds.Height)
            ' Image before text, and every other relation: image at (2,12) in the example, text
            ' area starting at X 20 with width 180 and the full height of 40.
            Case Else
                mvarImageBounds = New Rectangle(mvarDrawBounds.X + mvarImageMargin.Left, mvarDrawBounds.Y + (mvarDrawBounds.Height - MyImageSize.Height) \ 2, MyImageSize.Width, MyImageSize.Height)
                MyRest = New Rectangle(mvarDrawBounds.X + MyImageBox.Width, mvarDrawBounds.Y, mvarDrawBounds.Width - MyImageBox.Width, mvarDrawBounds.Height)
        End Select

        ' TextMargin is applied inside the remaining area: with 4 pixels on every side of the
        ' 180x40 area at X 20, the text bounds become (24, 4, 172, 32), and Math.Max stops width
        ' or height going below zero.
        mvarTextBounds = New Rectangle(MyRest.X + mvarTextMargin.Left, MyRest.Y + mvarTextMargin.Top, _
            System.Math.Max(0, MyRest.Width - mvarTextMargin.Horizontal), System.Math.Max(0, MyRest.Height - mvarTextMargin.Vertical))

        ' Picture before text, so the caption is drawn last and lies over anything beneath it.
        DrawPicture(e.Graphics)
        DrawText(e.Graphics)
    End Sub

    ''' <summary>
    ''' Overridable so a derived class can decide differently whether an image takes part in the
    ''' layout; the base version only checks img for Nothing.
    ''' </summary>
    Friend Overridable Function HasImage() As Boolean
        Return If(Me.img Is Nothing, False, True)
    End Function

    ''' <summary>
    ''' Paints three nested layers: a Gold-to-Goldenrod gradient over the whole rectangle, an inside
    ''' pair of gradients one pixel in from each edge, and a fill pair two pixels in, each pair
    ''' split into top and bottom halves with its own colors from rgc. The outer two layers end up
    ''' visible only as one-pixel rings around the next layer in.
    ''' </summary>
    Private Sub DrawActiveContent(ByVal g As Graphics, ByVal MyRect As System.Drawing.Rectangle)
        Dim rgc As New RibbonGradientColors(Color.FromArgb(&HFF, &HE8, &HA6), Color.FromArgb(&HFF, &HD5, &H65), Color.FromArgb(&HFF, &HE8, &H62), Color.FromArgb(&HEC, &HCC, &HF1), Color.FromArgb(&HFF, &HF2, &HAA), Color.FromArgb(&HFF, &HD5, &H65), Color.FromArgb(&HDA, &HA5, &H20), Color.FromArgb(&HFF, &HD7, 0), Color.FromArgb(&HA0, &HBC, &HE4), Color.FromArgb(&H79, &H99, &HC2))
        Try
            ' Prevent zero size Rectangle
            If MyRect.Width = 0 Then MyRect.Width += 1
            If MyRect.Height = 0 Then MyRect.Height += 1

            ' Fill background gradient
            Using back As New System.Drawing.Drawing2D.LinearGradientBrush(MyRect, Color.Gold, Color.Goldenrod, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(back, MyRect)
            End Using

            ' Inflate by 1 to be over draws left/right/bottom leaving just top edge
            MyRect.Inflate(-1, -1)
            ' After the one-pixel shrink per side, a 200x40 client becomes 198x38 at (1,1) and
            ' CInt(38/2) gives a 19-row top half; CInt rounds halves to even, so a height of 37
            ' gives 18 and the bottom half takes the extra row.
            Dim topSize As Integer = CInt(MyRect.Height / 2)
            Dim rectTop As New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            Dim rectBottom As New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)
            Dim rectTop1 As Rectangle = rectTop
            Dim rectBottom1 As Rectangle = rectBottom
            ' Each brush rectangle is one pixel larger on every side than the half it fills, so
            ' the gradient's end colors fall just outside the painted area and only the colors
            ' between them show.
            rectTop1.Inflate(1, 1)
            rectBottom1.Inflate(1, 1)
            Dim insideTop As New System.Drawing.Drawing2D.LinearGradientBrush(rectTop1, rgc.InsideTop1, rgc.InsideTop2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Dim insideBottom As New System.Drawing.Drawing2D.LinearGradientBrush(rectBottom1, rgc.InsideBottom1, rgc.InsideBottom2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(insideTop, rectTop)
            g.FillRectangle(insideBottom, rectBottom)
            insideTop.Dispose()
            insideBottom.Dispose()

            ' Get the sizes for two halves so that we match what
            ' GDI+ is doing when drawing a gradient
            topSize = CInt(MyRect.Height / 2)
            ' MyRect has not changed since the first split, so these halves equal the previous
            ' ones; the fill brushes are sized from them before the rectangle shrinks again.
            rectTop = New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            rectBottom = New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)

            rectTop1 = rectTop
            rectBottom1 = rectBottom
            rectTop1.Inflate(1, 1)
            rectBottom1.Inflate(1, 1)
            Dim fillTop As New System.Drawing.Drawing2D.LinearGradientBrush(rectTop1, rgc.FillTop1, rgc.FillTop2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Dim fillBottom As New System.Drawing.Drawing2D.LinearGradientBrush(rectBottom1, rgc.FillBottom1, rgc.FillBottom2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            ' Inflate by 1 to be over drawn left/right/bottom leaving just top edge
            MyRect.Inflate(-1, -1)
            ' Second shrink: 198x38 at (1,1) becomes 196x36 at (2,2) with halves of 18 rows;
            ' filling these smaller halves with brushes built for the larger ones leaves the
            ' inside layer showing as a one-pixel ring.
            topSize = CInt(MyRect.Height / 2)
            rectTop = New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            rectBottom = New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)

            ' Draw gradients to inset by one pixel for all edges
            g.FillRectangle(fillTop, rectTop)
            g.FillRectangle(fillBottom, rectBottom)
            fillTop.Dispose()
            fillBottom.Dispose()
        Finally
            ' rgc is disposed even when a drawing call throws; its Dispose only resets the stored
            ' colors to Color.Empty.
            If Not (rgc Is Nothing) Then
                rgc.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same Gold background, inside ring and inset fill layering as DrawActiveContent, step for
    ''' step; only the colors passed to RibbonGradientColors differ.
    ''' </summary>
    Private Sub DrawCheckedContent(ByVal g As Graphics, ByVal MyRect As System.Drawing.Rectangle)
        Dim rgc As New RibbonGradientColors(Color.FromArgb(&HFF, &HFF, &HFB), Color.FromArgb(&HFF, &HF9, &HE3), Color.FromArgb(&HFF, &HF2, &HC9), Color.FromArgb(&HFF, &HF8, &HB5), Color.FromArgb(&HFF, &HFC, &HE5), Color.FromArgb(&HFF, &HEB, &HA6), Color.FromArgb(&HFF, &HE6, &HA4), Color.FromArgb(&HFF, &HEF, &HBF), Color.FromArgb(&HA0, &HBC, &HE4), Color.FromArgb(&H79, &H99, &HC2))
        Try
            ' Prevent zero size Rectangle
            If MyRect.Width = 0 Then MyRect.Width += 1
            If MyRect.Height = 0 Then MyRect.Height += 1

            ' Fill background gradient
            Using back As New System.Drawing.Drawing2D.LinearGradientBrush(MyRect, Color.Gold, Color.Goldenrod, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(back, MyRect)
            End Using

            ' Inflate by 1 to be over drawn left/right/bottom leaving just top edge
            MyRect.Inflate(-1, -1)
            Dim topSize As Integer = CInt(MyRect.Height / 2)
            Dim rectTop As New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            Dim rectBottom As New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)
            Dim rectTop1 As Rectangle = rectTop
            Dim rectBottom1 As Rectangle = rectBottom
            rectTop1.Inflate(1, 1)
            rectBottom1.Inflate(1, 1)
            Dim insideTop As New System.Drawing.Drawing2D.LinearGradientBrush(rectTop1, rgc.InsideTop1, rgc.InsideTop2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Dim insideBottom As New System.Drawing.Drawing2D.LinearGradientBrush(rectBottom1, rgc.InsideBottom1, rgc.InsideBottom2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(insideTop, rectTop)
            g.FillRectangle(insideBottom, rectBottom)
            insideTop.Dispose()
            insideBottom.Dispose()

            ' Get the sizes for two halves so that we match what
            ' GDI+ is doing when drawing a gradient
            topSize = CInt(MyRect.Height / 2)
            rectTop = New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            rectBottom = New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)

            ' Draw gradients inset by one pixel for all edges
            rectTop1 = rectTop
            rectBottom1 = rectBottom
            rectTop1.Inflate(1, 1)
            rectBottom1.Inflate(1, 1)
            Dim fillTop As New System.Drawing.Drawing2D.LinearGradientBrush(rectTop1, rgc.FillTop1, rgc.FillTop2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Dim fillBottom As New System.Drawing.Drawing2D.LinearGradientBrush(rectBottom1, rgc.FillBottom1, rgc.FillBottom2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            ' Inflate by 1 to be over drawn left/right/bottom leaving just top edge
            MyRect.Inflate(-1, -1)
            ' For a 40-pixel-high client the fill halves here are 18 rows each, starting at Y 2
            ' and Y 20.
            topSize = CInt(MyRect.Height / 2)
            rectTop = New Rectangle(MyRect.Left, MyRect.Top, MyRect.Width, topSize)
            rectBottom = New Rectangle(MyRect.Left, MyRect.Top + topSize, MyRect.Width, MyRect.Height - topSize)

            g.FillRectangle(fillTop, rectTop)
            g.FillRectangle(fillBottom, rectBottom)
            fillTop.Dispose()
            fillBottom.Dispose()
        Finally
            If Not (rgc Is Nothing) Then
                rgc.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Renders the image grayed by ControlPaint.DrawImageDisabled onto a scratch bitmap the size of
    ''' bounds, then draws that bitmap into bounds through a ColorMatrix whose Matrix33 of 0.7
    ''' scales alpha, so the disabled image shows at 70 percent opacity over what is already
    ''' painted.
    ''' </summary>
    Private Sub DrawImageDisabled(ByVal g As Graphics, ByVal image As System.Drawing.Image, ByVal bounds As Rectangle, ByVal backColor As Color)
        Dim cm As ColorMatrix
        Dim ia As ImageAttributes
        ' The scratch bitmap matches bounds, which CalculateHeaderBounds sets to the image's own
        ' size, so the whole grayed image fits when drawn at 0,0.
        Dim bitmap As Bitmap = New Bitmap(bounds.Width, bounds.Height)
        Dim g2 As Graphics = Graphics.FromImage(bitmap)
        cm = New ColorMatrix()
        cm.Matrix33 = 0.7F
        ia = New ImageAttributes()
        ia.SetColorMatrix(cm)
        ControlPaint.DrawImageDisabled(g2, image, 0, 0, backColor)
        ' The scratch Graphics is released before the bitmap is drawn, so all grayed drawing is
        ' finished by then.
        g2.Dispose()
        ' The source rectangle is the whole scratch bitmap in pixels, copied one to one into
        ' bounds with the alpha-scaling attributes.
        g.DrawImage(bitmap, bounds, 0, 0, bounds.Width, bounds.Height, GraphicsUnit.Pixel, ia)
        bitmap.Dispose()
        ia.Dispose()
    End Sub
    ''' <summary>
    ''' Holds the colors for one layered look: inside top and bottom gradient pairs, fill top and
    ''' bottom pairs and a border pair, in that order in the full constructor.
    ''' </summary>
    Private Class RibbonGradientColors
        Implements IDisposable


#Region " IDisposable Support "
        ''' <summary>
        ''' Set by the first Dispose call so a repeated call does no further work.
        ''' </summary>
        Private disposedValue As Boolean = False ' To detect redundant calls

        ' IDisposable
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Try
                        mvarInsideTop1 = Color.Empty
                        mvarInsideTop2 = Color.Empty
                        mvarInsideBottom1 = Color.Empty
                        mvarInsideBottom2 = Color.Empty
                        mvarFillTop1 = Color.Empty
                        mvarFillTop2 = Color.Empty
                        mvarFillBottom1 = Color.Empty
                        mvarFillBottom2 = Color.Empty
                        mvarBorder1 = Color.Empty
                        mvarBorder2 = Color.Empty
                    Catch exc As Exception
                    End Try
                End If
            End If
            Me.disposedValue = True
        End Sub


        ''' <summary>
        ''' Public entry point: runs the reset with disposing True and tells the garbage collector
        ''' not to finalize this object.
        ''' </summary>
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        Private mvarInsideTop1 As Color
        Private mvarInsideTop2 As Color
        Private mvarInsideBottom1 As Color
        Private mvarInsideBottom2 As Color
        Private mvarFillTop1 As Color
        Private mvarFillTop2 As Color
        Private mvarFillBottom1 As Color
        Private mvarFillBottom2 As Color
        Private mvarBorder1 As Color
        Private mvarBorder2 As Color

        ''' <summary>
        ''' Every color starts as Color.Empty; both drawing routines in the control build this class
        ''' with the ten-argument constructor instead.
        ''' </summary>
        Public Sub New()
            mvarInsideTop1 = Color.Empty
            mvarInsideTop2 = Color.Empty
            mvarInsideBottom1 = Color.Empty
            mvarInsideBottom2 = Color.Empty
            mvarFillTop1 = Color.Empty
            mvarFillTop2 = Color.Empty
            mvarFillBottom1 = Color.Empty
            mvarFillBottom2 = Color.Empty
            mvarBorder1 = Color.Empty
            mvarBorder2 = Color.Empty
        End Sub

        ''' <summary>
        ''' Arguments are stored in order: inside top pair, inside bottom pair, fill top pair, fill
        ''' bottom pair, then the border pair.
        ''' </summary>
        Public Sub New(ByVal MyInsideTop1 As Color, ByVal MyInsideTop2 As Color, ByVal MyInsideBottom1 As Color, ByVal MyInsideBottom2 As Color, ByVal MyFillTop1 As Color, ByVal MyFillTop2 As Color, ByVal MyFillBottom1 As Color, ByVal MyFillBottom2 As Color, ByVal MyBorder1 As Color, ByVal MyBorder2 As Color)
            mvarInsideTop1 = MyInsideTop1
            mvarInsideTop2 = MyInsideTop2
            mvarInsideBottom1 = MyInsideBottom1
            mvarInsideBottom2 = MyInsideBottom2
            mvarFillTop1 = MyFillTop1
            mvarFillTop2 = MyFillTop2
            mvarFillBottom1 = MyFillBottom1
            mvarFillBottom2 = MyFillBottom2
            mvarBorder1 = MyBorder1
            mvarBorder2 = MyBorder2
        End Sub

        ''' <summary>
        ''' Plain read-write accessors with no checks; DrawActiveContent and DrawCheckedContent read
        ''' the eight inside and fill colors through them.
        ''' </summary>
        Public Property InsideTop1() As Color
            Get
                Return mvarInsideTop1
            End Get
            Set(ByVal value As Color)
                mvarInsideTop1 = value
            End Set
        End Property

        Public Property InsideTop2() As Color
            Get
                Return mvarInsideTop2
            End Get
            Set(ByVal value As Color)
                mvarInsideTop2 = value
            End Set
        End Property

        Public Property InsideBottom1() As Color
            Get
                Return mvarInsideBottom1
            End Get
            Set(ByVal value As Color)
                mvarInsideBottom1 = value
            End Set
        End Property

        Public Property InsideBottom2() As Color
            Get
                Return mvarInsideBottom2
            End Get
            Set(ByVal value As Color)
                mvarInsideBottom2 = value
            End Set
        End Property

        Public Property FillTop1() As Color
            Get
                Return mvarFillTop1
            End Get
            Set(ByVal value As Color)
                mvarFillTop1 = value
            End Set
        End Property

        Public Property FillTop2() As Color
            Get
                Return mvarFillTop2
            End Get
            Set(ByVal value As Color)
                mvarFillTop2 = value
            End Set
        End Property

        Public Property FillBottom1() As Color
            Get
                Return mvarFillBottom1
            End Get
            Set(ByVal value As Color)
                mvarFillBottom1 = value
            End Set
        End Property

        Public Property FillBottom2() As Color
            Get
                Return mvarFillBottom2
            End Get
            Set(ByVal value As Color)
                mvarFillBottom2 = value
            End Set
        End Property

        Public Property Border1() As Color
            Get
                Return mvarBorder1
            End Get
            Set(ByVal value As Color)
                mvarBorder1 = value
            End Set
        End Property

        Public Property Border2() As Color
            Get
                Return mvarBorder2
            End Get
            Set(ByVal value As Color)
                mvarBorder2 = value
            End Set
        End Property

    End Class


End Class
