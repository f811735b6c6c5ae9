' Left out of the build: StartPage's drag-drop and node drawing written for another node model; nothing calls or attaches them; see README.
#Region "Imports"

Imports C1.Win.C1SuperTooltip
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Cydalio.Common

#End Region

Partial Public Class StartPage
    Inherits ScrollableControl
#Region "StartPage"
    Implements IColorSchema

#Region "Private Variables"

#End Region

#Region "GDI"

    ''' <summary>
    ''' Paints one node: background (with an offset two-layer shadow when mvarIncludeShadow is set),
    ''' then border, image and text. Text is skipped when GetNodeDisplayBound returns a zero-width
    ''' rectangle. All three brushes are created up front and disposed at the end.
    ''' </summary>
    Protected Overridable Sub DrawSuperNode2(ByVal MySuperNode As StartPageNode, ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim myFillBrush As Brush
        Dim myShadowBrush As SolidBrush
        Dim myOuterShadowBrush As SolidBrush
        Dim myNodeFillRectangle As Rectangle
        Dim myNodeShadowRectangle As Rectangle
        Dim myOuterShadowRectangle As Rectangle
        Dim myDisplayBound As Rectangle

        myFillBrush = New SolidBrush(GetDefaultNodeBackColor())
        myShadowBrush = New SolidBrush(GetShadowColor())
        myOuterShadowBrush = New SolidBrush(GetOuterShadowColor())

        If mvarIncludeShadow Then
            ' The shadow layers are the same size as the fill but shifted by 1 and 2 pixels. For a
            ' bound of (10,20,100,40), the fill is (10,20,98,38), the inner shadow (11,21,98,38)
            ' and the outer shadow (12,22,98,38), so a shadow strip shows along the right and
            ' bottom edges.
            myNodeFillRectangle = New Rectangle(MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
            myNodeShadowRectangle = New Rectangle(MyNodeBound.X + 1, MyNodeBound.Y + 1, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
            myOuterShadowRectangle = New Rectangle(MyNodeBound.X + 2, MyNodeBound.Y + 2, MyNodeBound.Width - 2, MyNodeBound.Height - 2)

            ' The default-colour brush is replaced here, so only the no-shadow branch paints with
            ' GetDefaultNodeBackColor; the shadow branch uses the node's own back colour or
            ' gradient.
            myFillBrush.Dispose()
            'get the fill brush
            If GetSuperLinearGradient(MySuperNode) <> SuperLinearGradientMode.None Then
                ' The gradient is sized to the fill rectangle, not the full bound, so it spans
                ' exactly the visible face. The SuperLinearGradientMode value is cast directly to
                ' LinearGradientMode.
                myFillBrush = New LinearGradientBrush(myNodeFillRectangle, GetSuperNodeBackColor(MySuperNode),
                                                      GetSuperLinearGradientColor(MySuperNode),
                                                      CType(GetSuperLinearGradient(MySuperNode), LinearGradientMode))
            Else
                myFillBrush = New SolidBrush(GetSuperNodeBackColor(MySuperNode))
            End If

            'draw the shadow, then the node
            e.Graphics.FillRectangle(myOuterShadowBrush, myOuterShadowRectangle)
            ' Order matters: the outer shadow goes down first and each later layer paints over it,
            ' leaving only the offset edges of the shadows visible.
            e.Graphics.FillRectangle(myShadowBrush, myNodeShadowRectangle)
            e.Graphics.FillRectangle(myFillBrush, myNodeFillRectangle)

            ' Border, image and text all receive the reduced fill rectangle, so they sit on the
            ' face and not on the shadow.
            DrawSuperNodeBorder2(MySuperNode, myNodeFillRectangle, e)
            DrawSuperNodeImage(MySuperNode, myNodeFillRectangle, e)
            myDisplayBound = GetNodeDisplayBound(MySuperNode)
            If myDisplayBound.Width > 0 Then
                DrawSuperNodeText2(MySuperNode, myNodeFillRectangle, e)
            End If
        Else
            ' Without a shadow the whole bound is filled with the default node back colour, and
            ' the node's gradient or back colour is not used.
            e.Graphics.FillRectangle(myFillBrush, MyNodeBound)

            DrawSuperNodeBorder2(MySuperNode, MyNodeBound, e)
            DrawSuperNodeImage(MySuperNode, MyNodeBound, e)
            myDisplayBound = GetNodeDisplayBound(MySuperNode)
            If myDisplayBound.Width > 0 Then
                DrawSuperNodeText2(MySuperNode, MyNodeBound, e)
            End If
        End If

        If myFillBrush IsNot Nothing Then myFillBrush.Dispose()
        If myShadowBrush IsNot Nothing Then myShadowBrush.Dispose()
        If myOuterShadowBrush IsNot Nothing Then myOuterShadowBrush.Dispose()

    End Sub
    ''' <summary>
    ''' Outlines the node with its border colour, or with the ActiveCaption system colour when the
    ''' node's border colour is Color.Empty.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodeBorder2(ByVal MySuperNode As StartPageNode, ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim myGreyPen As Pen
        Dim myColorPen As Pen
        Dim myBorderColor As Color
        Dim myNeedDispose As Boolean

        myBorderColor = GetSuperNodeBorderColor(MySuperNode)

        If myBorderColor.Equals(Color.Empty) Then
            myGreyPen = New Pen(Color.FromKnownColor(KnownColor.ActiveCaption))
            Try
                ' Width and height are reduced by one because DrawRectangle's right and bottom
                ' lines land at X+Width and Y+Height. A 98-wide bound therefore gets its right
                ' edge at X+97, still inside the area.
                e.Graphics.DrawRectangle(myGreyPen,
                          MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 1, MyNodeBound.Height - 1)
            Finally
                myNeedDispose = (myGreyPen Is Nothing) = False
                If myNeedDispose Then myGreyPen.Dispose()
            End Try
        Else
            myColorPen = New Pen(GetSuperNodeBorderColor(MySuperNode))
            Try
                e.Graphics.DrawRectangle(myColorPen,
                          MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 1, MyNodeBound.Height - 1)
            Finally
                myNeedDispose = (myColorPen Is Nothing) = False
                If myNeedDispose Then myColorPen.Dispose()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Draws the node caption. The font and colour start from the control-wide values and are
    ''' overridden by the node's own font or non-empty fore colour. SetSuperNodeTextRectangle must
    ''' run before the text rectangle is read back.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodeText2(ByVal MySuperNode As StartPageNode, ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim myTextBrush As SolidBrush
        Dim myFinalForeColor As Color
        Dim myFont As Font
        Dim myStringFormat As StringFormat
        Dim myStringSize As SizeF
        Dim myStringRectangle As RectangleF
        Dim myTextTop As Integer
        Dim myNodeForeColor As Color
        Dim myTextBound As Rectangle

        ' An empty or missing caption draws nothing; Len returns 0 for Nothing as well.
        If Len(MySuperNode.Text) = 0 Then Exit Sub

        myFinalForeColor = GetStringColor2()
        myFont = GetStringFont()
        If GetSuperNodeFont(MySuperNode) IsNot Nothing Then
            myFont = GetSuperNodeFont(MySuperNode)
        End If

        myNodeForeColor = GetSuperNodeForeColor(MySuperNode)
        If myNodeForeColor.Equals(Color.Empty) = False Then
            myFinalForeColor = GetSuperNodeForeColor(MySuperNode)
        End If
        myTextBrush = New SolidBrush(myFinalForeColor)

        myStringFormat = New StringFormat
        SetSuperNodeTextRectangle(MySuperNode, MyNodeBound)
        myTextBound = GetSuperNodeTextRectangle(MySuperNode)

        ' With no usable text rectangle, the caption is drawn on one line, vertically centred in
        ' the whole node bound, and trimmed with an ellipsis.
        If myTextBound.Width = 0 Or GetSuperNodeTextRectangle(MySuperNode).Height = 0 Then
            myStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            myStringFormat.Trimming = StringTrimming.EllipsisCharacter
            ' Report-group nodes are left-aligned; every other node type is centred. The same rule
            ' is repeated in each branch below.
            If GetSuperNodeType(MySuperNode) = SPNodeTypeEnum.ReportGroup Then
                myStringFormat.Alignment = StringAlignment.Near
            Else
                myStringFormat.Alignment = StringAlignment.Center
            End If
            myStringFormat.HotkeyPrefix = HotkeyPrefix.None
            myStringFormat.LineAlignment = StringAlignment.Center

            e.Graphics.DrawString(MySuperNode.Text, myFont, myTextBrush, MyNodeBound, myStringFormat)
            myTextBrush.Dispose()
        Else
            'calculate the string's position
            myStringSize = e.Graphics.MeasureString(MySuperNode.Text, myFont)
            ' Text wider than the text rectangle is allowed to wrap, because NoWrap is left out.
            ' It is drawn in a rectangle moved down 5 pixels and shrunk by 2 in width and 7 in
            ' height.
            If CInt(myStringSize.Width) > GetSuperNodeTextRectangle(MySuperNode).Width Then
                myStringFormat.FormatFlags = StringFormatFlags.NoClip
                If GetSuperNodeType(MySuperNode) = SPNodeTypeEnum.ReportGroup Then
                    myStringFormat.Alignment = StringAlignment.Near
                Else
                    myStringFormat.Alignment = StringAlignment.Center
                End If
                myStringFormat.Trimming = StringTrimming.EllipsisCharacter
                myStringFormat.LineAlignment = StringAlignment.Center
                myStringRectangle = New RectangleF(GetSuperNodeTextRectangle(MySuperNode).X, GetSuperNodeTextRectangle(MySuperNode).Y + 5, GetSuperNodeTextRectangle(MySuperNode).Width - 2, GetSuperNodeTextRectangle(MySuperNode).Height - 7)
            Else
                myStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                myStringFormat.Trimming = StringTrimming.EllipsisCharacter
                If GetSuperNodeType(MySuperNode) = SPNodeTypeEnum.ReportGroup Then
                    myStringFormat.Alignment = StringAlignment.Near
                Else
                    myStringFormat.Alignment = StringAlignment.Center
                End If
                myStringFormat.HotkeyPrefix = HotkeyPrefix.None
                ' Single-line text is vertically centred using mvarTextHeight. For node Y=20,
                ' text-rectangle height 38 and mvarTextHeight 14, the top is 20+19-7=32. CInt
                ' rounds halves to even, so odd heights can shift the result by a pixel.
                myTextTop = MyNodeBound.Y + CInt(GetSuperNodeTextRectangle(MySuperNode).Height / 2) - CInt(mvarTextHeight / 2)
                myStringRectangle = New RectangleF(GetSuperNodeTextRectangle(MySuperNode).X, myTextTop, GetSuperNodeTextRectangle(MySuperNode).Width, GetSuperNodeTextRectangle(MySuperNode).Height)
            End If

            e.Graphics.DrawString(MySuperNode.Text, myFont, myTextBrush, myStringRectangle, myStringFormat)
            myTextBrush.Dispose()
        End If
        myStringFormat.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the node's picture, taken from its own image if set, otherwise from its image list at
    ''' the stored index. The source is copied into a new Bitmap, which is disposed after drawing.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodeImage(ByVal MySuperNode As StartPageNode, ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim myImageY As Integer
        Dim myXPImage As Bitmap
        Dim myListImage As Bitmap
        Dim myNeedToDispose As Boolean

        If GetSuperNodeImage(MySuperNode) IsNot Nothing Then
            myXPImage = New Bitmap(CType(GetSuperNodeImage(MySuperNode), Bitmap))
            Try
                ' Only ImageTop and ImageBottom are placed, and both in the same way. Any other
                ' position draws nothing, though the copy is still disposed.
                Select Case GetImagePosition(MySuperNode)
                    Case ImagePosition.ImageTop, ImagePosition.ImageBottom
                        ' The image is vertically centred on the display bound's height, measured
                        ' from the node bound's top. For Y=20, display height 38 and a 16-pixel
                        ' image, it is drawn at Y=20+19-8=31, with X taken from the display bound.
                        myImageY = MyNodeBound.Y + CInt(GetNodeDisplayBound(MySuperNode).Height / 2) - CInt(myXPImage.Height / 2)
                        e.Graphics.DrawImage(myXPImage, GetNodeDisplayBound(MySuperNode).X, myImageY)
                End Select
            Finally
                myNeedToDispose = myXPImage Is Nothing = False
                If myNeedToDispose = True Then myXPImage.Dispose()
            End Try
        Else
            ' An index of -1 means no list image, so nothing is drawn.
            If GetSuperNodeImageIndex(MySuperNode) = -1 Then
                Exit Sub
            End If

            myListImage = New Bitmap(GetSuperNodeImageList(MySuperNode).Images(GetSuperNodeImageIndex(MySuperNode)))
            Try
                Select Case GetImagePosition(MySuperNode)
                    Case ImagePosition.ImageTop, ImagePosition.ImageBottom
                        myImageY = MyNodeBound.Y + CInt(GetNodeDisplayBound(MySuperNode).Height / 2) - CInt(myListImage.Height / 2)
                        e.Graphics.DrawImage(myListImage, GetNodeDisplayBound(MySuperNode).X, myImageY)
                End Select
            Finally
                myNeedToDispose = myListImage Is Nothing = False
                If myNeedToDispose = True Then myListImage.Dispose()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Converts a rectangle's vertical extent into the first and last level it covers. Both outputs
    ''' are -1 when there are no levels.
    ''' </summary>
    Private Sub GetLevelRangeFromAbsoluteRectangle(ByVal MyAbsoluteRectangle As Rectangle, ByRef MyStartLevel As Integer, ByRef MyEndLevel As Integer)

        If mvarSuperLevels Is Nothing OrElse mvarSuperLevels.Count <= 0 Then
            MyStartLevel = -1
            MyEndLevel = -1
            Exit Sub
        End If
        'get start level
        MyStartLevel = GetLevelFromDisplayY(MyAbsoluteRectangle.Y)
        ' Rectangle.Bottom is Y+Height, one pixel past the last row, so the end level is looked up
        ' at that coordinate.
        MyEndLevel = GetLevelFromDisplayY(MyAbsoluteRectangle.Bottom)

    End Sub

#End Region

#End Region

End Class
