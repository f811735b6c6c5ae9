' Paints the tab strip when the tabs sit along the bottom edge, and holds the properties that
' decide which page is selected and how tabs look. DrawBottomTabPages visits each page, fills its
' TabRect and draws its edges, then passes a running x position through DrawTabPicture and
' DrawTabText so the text starts just past the image. All spacing comes from the class-level
' mvarPosition table, read through GetPositioninInt. Each setter acts only when the value really
' changes, and then calls Recalculate before Invalidate.
Imports System.ComponentModel, System.ComponentModel.Design
Imports System.Security.Permissions
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom

Partial Public Class CPTabControl 

    Inherits CPTabBase



#Region " Control Variables "

#End Region

    Protected Overridable Sub DrawBottomTabPages(ByVal e As PaintEventArgs, ByVal g As Graphics)
        Dim penBrush As Pen, rect As Rectangle
        Dim mypage As CPTabPage
        Dim xDraw As Integer
        Dim xMax As Integer
        Dim BrushNormal As SolidBrush
        Dim BrushBackArea As SolidBrush
        Dim penDark, penBackDark, penBackDarkDark, penBackLight As Pen

        ' With no collection or no pages, nothing is drawn and no pens are created.
        If mvarTabPages Is Nothing Then Exit Sub
        If mvarTabPages.Count <= 0 Then Exit Sub

        ' These pens are created once per paint, shared by every page, and released after the
        ' loop. penDark uses the control's own back color.
        penBackDark = New Pen(mvarBackDark)
        penBackDarkDark = New Pen(mvarBackDarkDark)
        penBackLight = New Pen(mvarBackLightLight)
        penDark = New Pen(Me.BackColor)

        For Each mypage In mvarTabPages
            rect = mypage.TabRect

            Dim bSelectedPage As Boolean

            bSelectedPage = mypage.Selected

            If bSelectedPage Then
                BrushNormal = New SolidBrush(BackColor)
                If Not BrushNormal Is Nothing Then
                    g.FillRectangle(BrushNormal, rect)
                    BrushNormal.Dispose()
                End If
                ' A selected tab gets a light left edge and dark bottom and right edges. The line
                ' one row above its top is drawn in the back color, so the tab merges with the
                ' page body above it.
                g.DrawLine(penBackLight, rect.Left, rect.Top - 1, rect.Left, rect.Bottom)
                g.DrawLine(penBackDarkDark, rect.Left + 1, rect.Bottom, rect.Right, rect.Bottom)
                g.DrawLine(penBackDarkDark, rect.Right, rect.Top - 1, rect.Right, rect.Bottom)
                g.DrawLine(penDark, rect.Left + 1, rect.Top - 1, rect.Right - 1, rect.Top - 1)
            Else
                BrushBackArea = New SolidBrush(mvarTabAreaColor)
                If Not BrushBackArea Is Nothing Then
                    g.FillRectangle(BrushBackArea, rect)
                    BrushBackArea.Dispose()
                End If
                ' An unselected tab gets a separator on its right edge only when mvarDrawSeperator
                ' is set. It runs from 2 pixels below the top to just above the bottom page gap.
                If mvarDrawSeperator Then
                    penBrush = New Pen(mvarTextInactiveColor)
                    g.DrawLine(penBrush, rect.Right, rect.Top + 2, rect.Right, rect.Bottom - GetPositioninInt(PositionIndex.PagesGapBottom) - 1)
                    penBrush.Dispose()
                End If
            End If

            'Draw Image and Text
            xDraw = rect.Left + GetPositioninInt(PositionIndex.BorderLeft)
            ' For example, a rect from 10 to 110 with left and right borders of 4 gives xDraw 14
            ' and xMax 106.
            xMax = rect.Right - GetPositioninInt(PositionIndex.BorderRight)
            ' xDraw is passed ByRef to DrawTabPicture, so it comes back moved past the image and
            ' its right gap. DrawTabText then starts from there.
            DrawTabPicture(rect, mypage, g, xMax, xDraw)
            DrawTabText(rect, mypage, g, xMax, xDraw)
        Next
        penBackDark.Dispose()
        penBackDarkDark.Dispose()
        penBackLight.Dispose()
        penDark.Dispose()

    End Sub

    ''' <summary>
    ''' Nothing is drawn if there is no image list or ImageIndex is negative. The image is copied
    ''' into a new Bitmap, so MakeTransparent changes only the copy and never the list's image.
    ''' </summary>
    Protected Overridable Sub DrawTabPicture(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByRef xDraw As Integer)
        Dim newImage As Bitmap
        Dim yDraw As Integer
        Dim iWidth As Integer

        If (mvarImageList Is Nothing) Then Exit Sub
        If page.ImageIndex <= -1 Then Exit Sub

        newImage = New Bitmap(mvarImageList.Images(page.ImageIndex))
        If newImage Is Nothing Then Exit Sub

        ' If even the left image gap does not fit before xMax, the method returns with xDraw
        ' unchanged. The Finally block still disposes the copy.
        Try
            newImage.MakeTransparent()

            'Dont draw image if there is no room.
            If xDraw + GetPositioninInt(PositionIndex.ImageGapLeft) > xMax Then Exit Sub

            xDraw = xDraw + GetPositioninInt(PositionIndex.ImageGapLeft)
            ' The image top adds mvarImageGapTopExtra to the fixed image top gap.
            yDraw = rectTab.Top + GetPositioninInt(PositionIndex.ImageGapTop) + mvarImageGapTopExtra

            'Do we have room to draw the image?
            If xDraw + mvarImageWidth <= xMax Then
                'draw normal tab image
                g.DrawImageUnscaledAndClipped(newImage, New Rectangle(xDraw, yDraw, mvarImageWidth, mvarImageHeight))
                'Move to where next item is to be drawn
                xDraw = xDraw + mvarImageWidth + GetPositioninInt(PositionIndex.ImageGapRight)
            Else
                'Truncate image
                iWidth = xMax - xDraw 'Calculate Width
                ' Only the leftmost iWidth columns are drawn, mapped one to one. For example,
                ' xDraw 90, xMax 100 and an image width of 16 give iWidth 10. Columns 0 to 9 are
                ' drawn and xDraw becomes 100, so DrawTabText finds no room and draws nothing.
                If iWidth > 0 Then
                    g.DrawImage(newImage, New Point() {New Point(xDraw, yDraw), New Point(xDraw + iWidth, yDraw), New Point(xDraw, yDraw + mvarImageHeight)}, New Rectangle(0, 0, iWidth, mvarImageHeight), GraphicsUnit.Pixel)
                    xDraw = xMax
                End If
            End If
        Finally
            If Not newImage Is Nothing Then newImage.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' The selected page uses mvarTextColor, plus a bold font when BoldSelected is set. Other pages
    ''' use the inactive color.
    ''' </summary>
    Protected Overridable Sub DrawTabText(ByVal MyRectTab As Rectangle, ByVal MyPage As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByVal xDraw As Integer)
        Dim yDraw As Integer
        Dim bSelPage As Boolean

        Dim bDrawSelectedFont As Boolean

        Dim bDrawText As Boolean
        Dim Font1 As Font
        Dim BrushNormal As SolidBrush
        Dim _color As Color


        bDrawText = xDraw < xMax 'Space left to draw text.
        If Not bDrawText Then Exit Sub

        Font1 = Me.Font()
        bSelPage = MyPage.Selected

        If bSelPage Then
            bDrawSelectedFont = mvarBoldSelected

            If bDrawSelectedFont Then
                ' This bold font is the only font this method creates, so the reference check at
                ' the end disposes it and never disposes the control's own Font.
                Font1 = New Font(Font1, FontStyle.Bold)
            End If

            _color = mvarTextColor
        Else
            _color = mvarTextInactiveColor
        End If

        BrushNormal = New SolidBrush(_color)

        Try
            Dim sf As New StringFormat

            ' NoWrap keeps the label on one line, EllipsisCharacter trims overflow with an
            ' ellipsis, and HotkeyPrefix.Show underlines an ampersand mnemonic.
            sf.FormatFlags = CType(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip, System.Drawing.StringFormatFlags)

            sf.Trimming = StringTrimming.EllipsisCharacter

            sf.Alignment = mvarTextAlignment

            sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

            sf.LineAlignment = StringAlignment.Center

            yDraw = MyRectTab.Top + GetPositioninInt(PositionIndex.ImageGapTop)

            ' The text box runs from yDraw down to 6 pixels above the bottom border, and
            ' LineAlignment.Center centers the label in that band.
            Dim yMax = MyRectTab.Bottom - 6 - GetPositioninInt(PositionIndex.BorderBottom)

            yDraw = yDraw + GetPositioninInt(PositionIndex.TextOffset)

            xDraw = xDraw + GetPositioninInt(PositionIndex.TextGapLeft)

            ' Adding TextGapLeft can push xDraw to xMax or past it, so room is checked again
            ' before drawing.
            bDrawText = xDraw < xMax

            If bDrawText Then
                Dim rect As New Rectangle(xDraw, yDraw, xMax - xDraw, yMax - yDraw)

                g.DrawString(MyPage.Text, Font1, BrushNormal, rect, sf)
            End If
            sf.Dispose()
        Finally
            If Not BrushNormal Is Nothing Then BrushNormal.Dispose()
            If Font1 IsNot Me.Font Then Font1.Dispose()
        End Try


    End Sub
    ''' <summary>
    ''' The table is reached through the class name, so every instance shares the same spacing.
    ''' Overriding this method lets a derived control supply its own spacing.
    ''' </summary>
    Protected Overridable Function GetPositioninInt(ByVal MyPositionIndex As PositionIndex) As Integer
        Return CPTabControl.mvarPosition(MyPositionIndex)
    End Function

    Public Overrides Property SelectedPageIndex() As Integer
        Get
            Return Me.mvarSelectedPageIndex
        End Get
        Set(ByVal Value As Integer)
            Dim b As Boolean
            Dim bValid As Boolean

            ' Any index outside 0 to Count-1, including -1, is ignored without error.
            bValid = (Value >= 0) And (Value < Me.mvarTabPages.Count)

            If Not bValid Then Exit Property

            ' Setting the current index again raises no events and causes no repaint.
            b = mvarSelectedPageIndex <> Value
            If b Then
                ' SelectionChanging fires before the old page is deselected. SelectionChanged
                ' fires only after the new index is stored and its page selected.
                OnSelectionChanging(EventArgs.Empty)

                If mvarSelectedPageIndex <> -1 Then
                    DeselectPage(CType(mvarTabPages.Item(mvarSelectedPageIndex), CPTabPage))
                End If

                mvarSelectedPageIndex = Value

                If mvarSelectedPageIndex <> -1 Then
                    SelectPage(CType(mvarTabPages.Item(mvarSelectedPageIndex), CPTabPage))

                    ' If the new page lies left of the first visible tab, the strip scrolls back
                    ' to it. For example, a start index of 3 and a selection of 1 set the start
                    ' index to 1.
                    If mvarSelectedPageIndex < mvarStartPageIndex Then
                        mvarStartPageIndex = mvarSelectedPageIndex
                    End If
                End If

                OnSelectionChanged(EventArgs.Empty)

                Recalculate()
                Invalidate()
            End If

        End Set
    End Property

    Public Overrides Property SelectedTabPage() As CPTabPage
        Get
            Dim mypage As CPTabPage
            ' An index of -1 means nothing is selected.
            If Me.mvarSelectedPageIndex = -1 Then
                mypage = Nothing
            Else
                mypage = CType(mvarTabPages.Item(mvarSelectedPageIndex), CPTabPage)
            End If

            Return mypage
        End Get
        Set(ByVal Value As CPTabPage)
            Dim Index As Integer
            Dim b As Boolean
            Dim bValid As Boolean

            bValid = Not Value Is Nothing
            If Not bValid Then Exit Property

            ' A page that is Nothing or not in the collection is ignored. A found page goes
            ' through SelectedPageIndex, so the same events and repaint apply.
            Index = Me.mvarTabPages.IndexOf(Value)

            b = Index <> -1

            If Not b Then Exit Property

            SelectedPageIndex = Index
        End Set
    End Property

    Public Property HideTabs() As Boolean
        Get
            Return Me.mvarHidetabs
        End Get
        Set(ByVal Value As Boolean)
            Dim bNew As Boolean

            ' Changing HideTabs redoes the layout before the repaint, and setting the same value
            ' does nothing.
            bNew = Me.mvarHidetabs <> Value

            If bNew Then
                Me.mvarHidetabs = Value
                Recalculate()
                Invalidate()
            Else
                Exit Property
            End If
        End Set
    End Property
    Public Property BoldSelected() As Boolean
        Get
            Return mvarBoldSelected
        End Get
        Set(ByVal Value As Boolean)
            Dim bNew As Boolean

            ' Like HideTabs, a real change runs Recalculate before Invalidate.
            bNew = mvarBoldSelected <> Value

            If bNew Then
                mvarBoldSelected = Value
                Recalculate()
                Invalidate()
            Else
                Exit Property
            End If
        End Set
    End Property

End Class
