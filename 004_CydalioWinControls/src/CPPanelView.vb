' Paints a panel-style control and saves or restores its look as text. DoPaint fills the drawing
' bounds with a solid or gradient background, unless a corner curve mode is set, in which case the
' base class paints. DrawPanelImage and DrawPanelText centre an image and a caption, and
' DrawPanelHeader paints a two-tone header from a CPGradientColors set. DefinePanelFont must run
' whenever the font changes, because it caches the text height and the image padding that depend
' on it. BuildString writes the font, colours and gradient mode as "Key:value;" pairs, and
' ParseString reads that format back.
Option Explicit On
Option Strict On
Imports System.Math
Imports System.ComponentModel
Imports System.Xml
Public Class CPPanelView

    ''' <summary>
    ''' Any change reported through this integer-keyed overload triggers a repaint; the property id
    ''' and old value are not examined.
    ''' </summary>
    Protected Overloads Overrides Sub OnPropertyChanged(ByVal MyProperty As Integer, ByVal MyOldValue As Object)
        Invalidate()
    End Sub
    ''' <summary>
    ''' The base handler runs first so the new size is in place before the repaint is queued.
    ''' </summary>
    Protected Overloads Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        Invalidate()
    End Sub
    ''' <summary>
    ''' With a curve mode set, the base class paints everything and none of the flat fill below
    ''' runs.
    ''' </summary>
    Public Overloads Overrides Sub DoPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Me.CurveMode <> CornerCurveMode.None Then
            MyBase.DoPaint(e)
            Return
        End If

        Dim myDrawRectangle As System.Drawing.Rectangle = mvarDrawBounds
        Dim myGradientBrush As Drawing2D.LinearGradientBrush
        Dim buse As Boolean
        ' LinearGradientBrush throws on a rectangle with zero width or height, so a collapsed side
        ' is widened to 1 pixel before any brush is built.
        If (myDrawRectangle.Width = 0) Then
            myDrawRectangle.Width += 1
        End If
        If (myDrawRectangle.Height = 0) Then
            myDrawRectangle.Height += 1
        End If
        ' The clip stays on this Graphics, so any drawing later in the same paint pass is confined
        ' to the panel rectangle.
        e.Graphics.SetClip(myDrawRectangle)
        ' A LinearGradientBrush whose two colours are both BackColour1 paints a solid fill, so
        ' this branch needs no separate solid brush.
        If mvarGradientMode = LinearGradientMode.None Then
            myGradientBrush = New Drawing2D.LinearGradientBrush(myDrawRectangle, Me.mvarBackColour1, Me.mvarBackColour1, Drawing2D.LinearGradientMode.Vertical)
            Try
                e.Graphics.FillRectangle(myGradientBrush, myDrawRectangle)
            Finally
                buse = Not (myGradientBrush Is Nothing)
                If buse Then
                    myGradientBrush.Dispose()
                End If
            End Try
        Else
            ' The control's own gradient mode value is cast to the System.Drawing enum, so its
            ' values must line up with that enum's members.
            myGradientBrush = New Drawing2D.LinearGradientBrush(myDrawRectangle, Me.mvarBackColour1, Me.mvarBackColour2, CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            Try
                e.Graphics.FillRectangle(myGradientBrush, myDrawRectangle)
            Finally
                buse = Not (myGradientBrush Is Nothing)
                If buse Then
                    myGradientBrush.Dispose()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Caches the font's line height and splits any extra height between the top and bottom of the
    ''' image. Example: text height 13 and image height 8 give a gap of 5; Math.Round rounds 2.5 to
    ''' even, which is 2, so the top gets 2 and the bottom 3. A gap of 7 gives 4 on top and 3 below.
    ''' When the image is at least as tall as the text, both extras are reset to 0.
    ''' </summary>
    Protected Overloads Overridable Sub DefinePanelFont(ByVal MyPanelFont As System.Drawing.Font)
        Me.mvarPanelFont = MyPanelFont
        Me.mvarTextHeight = MyPanelFont.Height
        If (Me.mvarImageHeight < Me.mvarTextHeight) Then
            Dim MyGap As Integer = Me.mvarTextHeight - Me.mvarImageHeight
            Me.mvarImageGapTopExtra = CType(CInt(Round(MyGap / 2)), Integer)
            ' The bottom takes the remainder rather than a second rounded half, so top plus bottom
            ' always equals the gap exactly.
            Me.mvarImageGapBottomExtra = MyGap - Me.mvarImageGapTopExtra
        Else
            Me.mvarImageGapTopExtra = 0
            Me.mvarImageGapBottomExtra = 0
        End If

    End Sub
    ''' <summary>
    ''' A directly assigned Image takes priority over the image list. An ImageIndex of -1 means
    ''' there is nothing to draw. Each branch draws a new Bitmap built from the source and disposes
    ''' only that copy, so the caller's image stays usable.
    ''' </summary>
    Protected Overloads Overridable Sub DrawPanelImage(ByVal g As Graphics)
        If Not (mvarImage Is Nothing) Then
            Dim myimage As New Bitmap(mvarImage)
            Try
                ' Only X comes from the image bounds, while the vertical origin is the draw
                ' bounds' Y. Example: draw Y 0, image-bounds height 24, bitmap height 16 gives 0 +
                ' 12 − 8 = 4.
                Dim myY As Integer = mvarDrawBounds.Y + CInt(CInt(Round(mvarImageBounds.Height / 2))) - CInt(CInt(Round(myimage.Height() / 2)))
                g.DrawImage(myimage, mvarImageBounds.X, myY)
            Finally
                Dim buse As Boolean = (Not (myimage Is Nothing))
                If buse Then
                    myimage.Dispose()
                End If
            End Try
        ElseIf Me.ImageIndex = -1 Then
            Return
        Else
            ' The image list entry is used without a check on ImageList itself, so an index other
            ' than -1 relies on a list having been set.
            Dim myimage As New Bitmap(CType(Me.mvarImageList.Images(Me.ImageIndex), Image))
            Try
                Dim myY As Integer = mvarDrawBounds.Y + CInt(CInt(Round(mvarImageBounds.Height / 2))) - CInt(CInt(Round(myimage.Height() / 2)))
                g.DrawImage(myimage, mvarImageBounds.X, myY)
            Finally
                Dim buse As Boolean = (Not (myimage Is Nothing))
                If buse Then
                    myimage.Dispose()
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Measures the caption with the panel font. Text that fits is top-left aligned at a computed
    ''' vertical centre; wider text is centred in both directions inside the text bounds.
    ''' </summary>
    Protected Overloads Overridable Sub DrawPanelText(ByVal g As Graphics)
        Dim myFont As System.Drawing.Font = mvarPanelFont
        Dim myColor As System.Drawing.Color = mvarPanelForeColor
        Dim myBrush As New SolidBrush(myColor)

        Dim myTextFormat As New System.Drawing.StringFormat
        Try
        ' NoClip lets glyphs spill past the layout rectangle instead of being cut at its edge.
        myTextFormat.FormatFlags = StringFormatFlags.NoClip
        myTextFormat.Trimming = StringTrimming.None
        myTextFormat.Alignment = StringAlignment.Near
        myTextFormat.LineAlignment = StringAlignment.Near
        ' With Show, an ampersand in the text is hidden and the following character is underlined
        ' as a mnemonic.
        myTextFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        Dim mySize As System.Drawing.SizeF = g.MeasureString(Me.mvarPanelText, myFont)
        Dim myY As Integer
        ' CInt rounds the measured float width, so text that overflows by under half a pixel still
        ' counts as fitting.
        If (CInt(mySize.Width) > mvarTextBounds.Width) Then
            myY = mvarTextBounds.Y
            myTextFormat.Alignment = StringAlignment.Center
            myTextFormat.LineAlignment = StringAlignment.Center
        Else
            ' Centres using the cached font height rather than the measured height. Example: draw
            ' Y 2, text-bounds height 20, text height 13 gives 2 + 10 − Round(6.5); banker's
            ' rounding makes that 6, so Y is 6.
            myY = mvarDrawBounds.Y + CInt(CInt(Round(mvarTextBounds.Height / 2))) - CInt(CInt(Round(mvarTextHeight / 2)))
        End If
        ' The rectangle keeps the full text-bounds height even after Y is shifted down, so with
        ' NoClip it may extend below the text bounds.
        Dim DrawRectangle As New System.Drawing.RectangleF(mvarTextBounds.X, myY, mvarTextBounds.Width, mvarTextBounds.Height)

        g.DrawString(Me.mvarPanelText, myFont, myBrush, DrawRectangle, myTextFormat)
        Finally
            myBrush.Dispose()
            myTextFormat.Dispose()
        End Try
    End Sub

#Region " Declarations "
    Protected mvarPanelFont As System.Drawing.Font
    Protected mvarPanelForeColor As System.Drawing.Color
    Protected mvarPanelText As String
    Protected mvarPanelBackgroundImage As System.Drawing.Image
    Protected mvarImagePositionLeft As Boolean
    Protected mvarTextHeight As Integer
    Protected mvarImageHeight As Integer
    Protected mvarImageWidth As Integer
    ''' <summary>
    ''' The top and bottom image extras are written by DefinePanelFont whenever the font changes.
    ''' </summary>
    Protected mvarImageGapTopExtra As Integer
    Protected mvarImageGapBottomExtra As Integer
    Protected mvarImageGapLeftExtra As Integer
    Protected mvarImageGapRightExtra As Integer
    Protected mvarImageAlign As System.Drawing.ContentAlignment
    Protected mvarTextAlign As System.Drawing.ContentAlignment
    ''' <summary>
    ''' Colour set held for callers; DrawPanelHeader takes its colours as a parameter instead of
    ''' reading this field.
    ''' </summary>
    Protected mvarSuperGradientColors As CPGradientColors
#End Region
    <Description("The text color used to paint the control."), _
         CategoryAttribute("CPPanelView")> _
    Public Property PanelFont() As System.Drawing.Font

        Get
            Return Me.mvarPanelFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' Equals is called on the current font, so this setter expects a font to already be
            ' assigned. When the value differs, DefinePanelFont also refreshes the cached text
            ' height and image gaps before the repaint.
            Dim myChanged As Boolean = (Not Me.mvarPanelFont.Equals(Value))
            If (myChanged) Then
                Me.mvarPanelFont = Value
                DefinePanelFont(Value)
                Invalidate()
            End If
        End Set
    End Property

    <Description("The text color used to paint the control."), _
    CategoryAttribute("CPPanelView"), _
    DefaultValue(GetType(Color), "ControlText")> _
     Public Property PanelForeColor() As System.Drawing.Color

        Get
            Return Me.mvarPanelForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim myChanged As Boolean = (Not Me.mvarPanelForeColor.Equals(Value))
            If (myChanged) Then
                Me.mvarPanelForeColor = Value
                Invalidate()
            End If
        End Set
    End Property
    Public Property PanelBackgroundImage() As System.Drawing.Image
        Get
            Return Me.mvarPanelBackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' Nothing is ignored, so an assigned background image cannot be cleared through this
            ' setter, and setting one does not trigger a repaint.
            Dim myChanged As Boolean = (Not (Value Is Nothing))

            If Not myChanged Then Return
            Me.mvarPanelBackgroundImage = Value
        End Set
    End Property

    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.mvarImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Dim myChanged As Boolean = (mvarImageAlign <> Value)

            If Not myChanged Then Return
            Me.mvarImageAlign = Value
            Invalidate()
        End Set
    End Property
    Public Overridable Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.mvarTextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Dim myChanged As Boolean = (Me.mvarTextAlign <> Value)

            If Not myChanged Then Return
            Me.mvarTextAlign = Value
            Invalidate()

        End Set
    End Property

    <Category("CPPanelView"), _
    Description("Position of the image ,either left or right")> _
    Public Property ImagePositionLeft() As Boolean
        Get
            Return Me.mvarImagePositionLeft
        End Get
        Set(ByVal Value As Boolean)

            ' Setting the same value returns early, so no repaint is queued.
            If (mvarImagePositionLeft = Value) Then Return
            Me.mvarImagePositionLeft = Value
            Invalidate()

        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, this one has no equality check and always queues a repaint.
    ''' </summary>
    Public Property PanelText() As String
        Get
            Return Me.mvarPanelText
        End Get
        Set(ByVal Value As String)
            Me.mvarPanelText = Value
            Invalidate()

        End Set
    End Property

    ''' <summary>
    ''' Storing a new colour set does not invalidate the control.
    ''' </summary>
    Public Property SuperGradientColors() As CPGradientColors
        Get
            Return Me.mvarSuperGradientColors
        End Get
        Set(ByVal Value As CPGradientColors)

            Me.mvarSuperGradientColors = Value

        End Set
    End Property
    ''' <summary>
    ''' Reports an image when one is assigned directly, or when an image list is set and ImageIndex
    ''' is 0 or more.
    ''' </summary>
    Friend Function HasImage() As Boolean
        Dim buse As Boolean

        buse = Not (Image Is Nothing)

        If buse Then
            Return True
        End If
        buse = Not (ImageList Is Nothing)

        If buse Then
            If Me.ImageIndex > -1 Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills the draw bounds with the background, then paints two nested pairs of top and bottom
    ''' halves: an Inside pair 1 pixel in from the edge, and a Fill pair 2 pixels in. The result is
    ''' a 1-pixel Inside ring framing the Fill colours. In mode None each half still gets a vertical
    ''' two-colour gradient from MySGC, not a solid colour.
    ''' </summary>
    Friend Sub DrawPanelHeader(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef MySGC As CPGradientColors)
        Dim HalfRect As Rectangle
        Dim HalfRect2 As Rectangle
        Dim mvarHeader As Rectangle = mvarDrawBounds
        Dim mvarHeaderHeight As Integer
        Dim mvarHeader1 As Rectangle
        Dim mvarHeader2 As Rectangle
        Dim myTopBrush As Drawing2D.LinearGradientBrush
        Dim myBottomBrush As Drawing2D.LinearGradientBrush
        Dim myGradientBrush As Drawing2D.LinearGradientBrush
        Dim myBottomGradientBrush As Drawing2D.LinearGradientBrush
        ' Zero sides become 1 pixel for the same reason as in DoPaint: a gradient brush cannot be
        ' built on an empty rectangle.
        If mvarHeader.Width = 0 Then
            mvarHeader.Width += 1
        End If
        If mvarHeader.Height = 0 Then
            mvarHeader.Height += 1
        End If

        ' Draw the Header
        If Me.mvarGradientMode = LinearGradientMode.None Then
            Using myBackBrush As New Drawing2D.LinearGradientBrush(mvarHeader, _
                    Me.mvarBackColour1, Me.mvarBackColour1, _
                    Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(myBackBrush, mvarHeader)
            End Using
        Else
            Using myBackBrush As New Drawing2D.LinearGradientBrush(mvarHeader, _
                    Me.mvarBackColour1, Me.mvarBackColour2, _
                    CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
                e.Graphics.FillRectangle(myBackBrush, mvarHeader)
            End Using
        End If
        ' Inflate with −1 removes a pixel from every side, so height drops by 2. Example: 30
        ' becomes 28, split as 14 over 14 by the next lines.
        mvarHeader.Inflate(-1, -1)

        mvarHeaderHeight = CInt(Round(mvarHeader.Height / 2))
        mvarHeader1 = New Rectangle(mvarHeader.X, mvarHeader.Y, mvarHeader.Width, mvarHeaderHeight)
        mvarHeader2 = New Rectangle(mvarHeader.X, mvarHeader.Y + mvarHeaderHeight, mvarHeader.Width, mvarHeader.Height - mvarHeaderHeight)
        HalfRect = mvarHeader1
        HalfRect2 = mvarHeader2
        ' Brushes are sized 1 pixel larger on every side than the area they fill, so the
        ' gradient's end colours fall just outside the painted half.
        HalfRect.Inflate(1, 1)
        HalfRect2.Inflate(1, 1)
        If Me.mvarGradientMode = LinearGradientMode.None Then
            myTopBrush = New Drawing2D.LinearGradientBrush(HalfRect, _
                MySGC.InsideTop1, MySGC.InsideTop2, _
                Drawing2D.LinearGradientMode.Vertical)
            myBottomBrush = New Drawing2D.LinearGradientBrush(HalfRect2, _
                MySGC.InsideBottom1, MySGC.InsideBottom2, _
                Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(myTopBrush, mvarHeader1)
            e.Graphics.FillRectangle(myBottomBrush, mvarHeader2)
            myTopBrush.Dispose()
            myBottomBrush.Dispose()
        Else
            myTopBrush = New Drawing2D.LinearGradientBrush(HalfRect, _
                MySGC.InsideTop1, MySGC.InsideTop2, _
                CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            myBottomBrush = New Drawing2D.LinearGradientBrush(HalfRect2, _
                MySGC.InsideBottom1, MySGC.InsideBottom2, _
                CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            e.Graphics.FillRectangle(myTopBrush, mvarHeader1)
            e.Graphics.FillRectangle(myBottomBrush, mvarHeader2)
            myTopBrush.Dispose()
            myBottomBrush.Dispose()
        End If

        ' This repeats the earlier split with the same header rectangle, so the Fill brushes span
        ' the same inflated halves as the Inside brushes.
        mvarHeaderHeight = CInt(Round(mvarHeader.Height / 2))
        mvarHeader1 = New Rectangle(mvarHeader.X, mvarHeader.Y, mvarHeader.Width, mvarHeaderHeight)
        mvarHeader2 = New Rectangle(mvarHeader.X, mvarHeader.Y + mvarHeaderHeight, mvarHeader.Width, mvarHeader.Height - mvarHeaderHeight)
        HalfRect = mvarHeader1
        HalfRect2 = mvarHeader2
        HalfRect.Inflate(1, 1)
        HalfRect2.Inflate(1, 1)
        If Me.mvarGradientMode = LinearGradientMode.None Then
            myGradientBrush = New Drawing2D.LinearGradientBrush(HalfRect, _
                MySGC.FillTop1, MySGC.FillTop2, _
                Drawing2D.LinearGradientMode.Vertical)
            myBottomGradientBrush = New Drawing2D.LinearGradientBrush(HalfRect2, _
                MySGC.FillBottom1, MySGC.FillBottom2, _
                Drawing2D.LinearGradientMode.Vertical)
            ' The second shrink runs after the brushes are built, so the Fill colours paint an
            ' area 2 pixels smaller in height while keeping the larger gradient span. Example: 28
            ' becomes 26, split as 13 over 13.
            mvarHeader.Inflate(-1, -1)
            mvarHeaderHeight = CInt(Round(mvarHeader.Height / 2))
            mvarHeader1 = New Rectangle(mvarHeader.X, mvarHeader.Y, mvarHeader.Width, mvarHeaderHeight)
            mvarHeader2 = New Rectangle(mvarHeader.X, mvarHeader.Y + mvarHeaderHeight, mvarHeader.Width, mvarHeader.Height - mvarHeaderHeight)
            e.Graphics.FillRectangle(myGradientBrush, mvarHeader1)
            e.Graphics.FillRectangle(myBottomGradientBrush, mvarHeader2)
            myGradientBrush.Dispose()
            myBottomGradientBrush.Dispose()
        Else
            myGradientBrush = New Drawing2D.LinearGradientBrush(HalfRect, _
                MySGC.FillTop1, MySGC.FillTop2, _
                CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            myBottomGradientBrush = New Drawing2D.LinearGradientBrush(HalfRect2, _
                MySGC.FillBottom1, MySGC.FillBottom2, _
                CType(Me.mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            mvarHeader.Inflate(-1, -1)
            mvarHeaderHeight = CInt(Round(mvarHeader.Height / 2))
            mvarHeader1 = New Rectangle(mvarHeader.X, mvarHeader.Y, mvarHeader.Width, mvarHeaderHeight)
            mvarHeader2 = New Rectangle(mvarHeader.X, mvarHeader.Y + mvarHeaderHeight, mvarHeader.Width, mvarHeader.Height - mvarHeaderHeight)
            e.Graphics.FillRectangle(myGradientBrush, mvarHeader1)
            e.Graphics.FillRectangle(myBottomGradientBrush, mvarHeader2)
            myGradientBrush.Dispose()
            myBottomGradientBrush.Dispose()
        End If

    End Sub

#Region " Start of Member Save/Load Functions "

    ''' <summary>
    ''' Writes each value as "Key:value;". Colours go through ColorTranslator.ToOle as integers so
    ''' ParseString can read them back with XmlConvert.ToInt32. Font size uses the current culture's
    ''' number format.
    ''' </summary>
    Public Function BuildString() As String


        Dim MyString As String = ""
        MyString = MyString & "FontFamily:" & Me.PanelFont.FontFamily.Name & ";"
        MyString = MyString & "FontSize:" & Me.PanelFont.Size.ToString & ";"
        ' Combined styles are written as a comma-separated list.
        MyString = MyString & "FontStyle:" & Me.PanelFont.Style.ToString & ";"
        MyString = MyString & "GraphicsUnit:" & Me.PanelFont.Unit.ToString & ";"
        MyString = MyString & "BackColor1:" & ColorTranslator.ToOle(Me.BackColor1).ToString & ";"
        MyString = MyString & "BackColor2:" & ColorTranslator.ToOle(Me.BackColor2).ToString & ";"
        MyString = MyString & "ForeColor:" & ColorTranslator.ToOle(Me.PanelForeColor).ToString & ";"
        MyString = MyString & "GradientMode:" & Me.GradientMode.ToString & ";"
        Return MyString
    End Function
    ''' <summary>
    ''' Applies a string in the BuildString format and returns the input unchanged. Keys may appear
    ''' in any order. A missing font family or size resets to Tahoma or 8, while a missing style,
    ''' unit, colour or gradient mode keeps the control's current value. Example:
    ''' "FontSize:10;GradientMode:Horizontal;" yields Tahoma 10 with a horizontal gradient.
    ''' </summary>
    Public Function ParseString(ByVal MyString As String) As String
        Dim MyGradientMode As LinearGradientMode
        Dim MyGraphicsUnit As System.Drawing.GraphicsUnit
        Dim MyFontFamily As String
        Dim MyFontSize As Single
        Dim MyFontStyle As FontStyle
        Dim MyForeColor As System.Drawing.Color
        Dim MyBackColor1 As System.Drawing.Color
        Dim MyBackColor2 As System.Drawing.Color
        Dim MyFont As Font
        Dim lcount As Integer

        MyFontFamily = "Tahoma"
        MyFontSize = 8
        ' Style and unit defaults come from the control's Font, not PanelFont, and the fore colour
        ' default below comes from ForeColor.
        MyFontStyle = Me.Font.Style
        MyGraphicsUnit = Me.Font.Unit
        MyBackColor1 = Me.BackColor1
        MyBackColor2 = Me.BackColor2
        MyForeColor = Me.ForeColor
        MyGradientMode = Me.GradientMode

        ' extract each sub string delimited by ";" character and load array
        Dim strElements() As String = MyString.Split(";"c)
        If strElements Is Nothing Then
            Return MyString
        End If
        If strElements.Length <= 0 Then
            ' There is no string received
            Return MyString
        End If

        Try
            ' now extract each substring from array and assign to property
            ' this method allows you to change property sequence
            ' and only set those properties you need to specify
            For lcount = strElements.GetLowerBound(0) To strElements.GetUpperBound(0)
                ' The empty element left after a trailing ";" is skipped here.
                If strElements(lcount) <> "" Then
                    ' Each element goes to the first case whose key text it contains anywhere, not
                    ' only at its start, so the order of these cases decides ties.
                    Select Case True
                        Case strElements(lcount).Contains("FontFamily:")
                            strElements(lcount) = strElements(lcount).Replace("FontFamily:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                MyFontFamily = strElements(lcount)
                            End If

                        Case strElements(lcount).Contains("FontSize:")
                            strElements(lcount) = strElements(lcount).Replace("FontSize:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                ' CSng throws on non-numeric text, and the Catch below then
                                ' discards the whole string.
                                MyFontSize = CSng(strElements(lcount))
                            End If

                        Case strElements(lcount).Contains("FontStyle:")
                            strElements(lcount) = strElements(lcount).Replace("FontStyle:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                ' A combined style written as "Bold, Italic" is parsed as a
                                ' list. Unrecognised text keeps the default style.
                                Select Case strElements(lcount).ToUpper
                                    Case FontStyle.Bold.ToString.ToUpper
                                        MyFontStyle = FontStyle.Bold
                                    Case FontStyle.Italic.ToString.ToUpper
                                        MyFontStyle = FontStyle.Italic
                                    Case FontStyle.Regular.ToString.ToUpper
                                        MyFontStyle = FontStyle.Regular
                                    Case FontStyle.Strikeout.ToString.ToUpper
                                        MyFontStyle = FontStyle.Strikeout
                                    Case FontStyle.Underline.ToString.ToUpper
                                        MyFontStyle = FontStyle.Underline
                                    Case Else
                                        Try
                                            ' Parsing ignores case, and an ArgumentException is
                                            ' swallowed here so that a bad style alone does not
                                            ' abort the rest of the string.
                                            MyFontStyle = CType([Enum].Parse(GetType(FontStyle), strElements(lcount), True), FontStyle)
                                        Catch MyStyleException As ArgumentException
                                        End Try
                                End Select
                            End If

                        ' Unit names are compared in upper case, and a name matching none of the
                        ' cases keeps the default unit.
                        Case strElements(lcount).Contains("GraphicsUnit:")
                            strElements(lcount) = strElements(lcount).Replace("GraphicsUnit:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                Select Case strElements(lcount).ToUpper
                                    Case System.Drawing.GraphicsUnit.Display.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Display
                                    Case System.Drawing.GraphicsUnit.Document.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Document
                                    Case System.Drawing.GraphicsUnit.Inch.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Inch
                                    Case System.Drawing.GraphicsUnit.Millimeter.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Millimeter
                                    Case System.Drawing.GraphicsUnit.Pixel.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Pixel
                                    Case System.Drawing.GraphicsUnit.Point.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.Point
                                    Case System.Drawing.GraphicsUnit.World.ToString.ToUpper
                                        MyGraphicsUnit = System.Drawing.GraphicsUnit.World
                                End Select
                            End If

                        Case strElements(lcount).Contains("BackColor1:")
                            strElements(lcount) = strElements(lcount).Replace("BackColor1:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                ' XmlConvert.ToInt32 reads culture-invariant integer text and
                                ' throws FormatException otherwise. The outer Catch then drops
                                ' every value, including ones parsed earlier.
                                MyBackColor1 = ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(strElements(lcount)))
                            End If

                        Case strElements(lcount).Contains("BackColor2:")
                            strElements(lcount) = strElements(lcount).Replace("BackColor2:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                MyBackColor2 = ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(strElements(lcount)))
                            End If

                        Case strElements(lcount).Contains("ForeColor:")
                            strElements(lcount) = strElements(lcount).Replace("ForeColor:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                MyForeColor = ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(strElements(lcount)))
                            End If

                        ' An unrecognised mode name leaves the default gradient mode in place.
                        Case strElements(lcount).Contains("GradientMode:")
                            strElements(lcount) = strElements(lcount).Replace("GradientMode:", "")
                            strElements(lcount) = strElements(lcount).Replace(";", "")
                            If strElements(lcount) <> "" Then
                                Select Case strElements(lcount).ToUpper
                                    Case LinearGradientMode.BackwardDiagonal.ToString.ToUpper
                                        MyGradientMode = LinearGradientMode.BackwardDiagonal
                                    Case LinearGradientMode.ForwardDiagonal.ToString.ToUpper
                                        MyGradientMode = LinearGradientMode.ForwardDiagonal
                                    Case LinearGradientMode.Horizontal.ToString.ToUpper
                                        MyGradientMode = LinearGradientMode.Horizontal
                                    Case LinearGradientMode.None.ToString.ToUpper
                                        MyGradientMode = LinearGradientMode.None
                                    Case LinearGradientMode.Vertical.ToString.ToUpper
                                        MyGradientMode = LinearGradientMode.Vertical
                                End Select
                            End If
                    End Select
                End If
            Next

            ' Nothing is applied to the control until the whole string has parsed, so a failure in
            ' the loop or in the Font constructor leaves every property as it was.
            MyFont = New Font(MyFontFamily, MyFontSize, MyFontStyle, MyGraphicsUnit)
            ' DefinePanelFont also recomputes mvarTextHeight and the image gap values.
            DefinePanelFont(MyFont)
            ' Colours and gradient mode are written to the fields directly, so the property
            ' setters' change checks are bypassed, and the single Invalidate below covers all of
            ' them.
            Me.mvarBackColour1 = MyBackColor1
            Me.mvarBackColour2 = MyBackColor2
            Me.mvarPanelForeColor = MyForeColor
            Me.mvarGradientMode = MyGradientMode
            Invalidate()
        Catch MyException As Exception
            ' Error found so discard string
        End Try
        ' The same string comes back whether parsing succeeded or failed, so callers cannot tell
        ' the two apart from the return value.
        Return MyString
    End Function

#End Region

End Class
