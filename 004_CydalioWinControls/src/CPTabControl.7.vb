' Paints the tab control for the standard look and the toolbar look, and derives the shaded
' colours both use. OnPaint calls the base paint, hands looks 2 to 5 to their own painters, and
' otherwise fills the panel and tab strip, draws the border and the strip's edge line, then draws
' the tab headers. Drawing reads rectangles kept in fields (mvarPanelAreaRect, mvarPanelTabsRect
' and each page's TabRect). DefineBackColor must run on a colour change so the light and dark
' shade fields match BackColor before the next paint.
Imports System.ComponentModel

Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Variables"

    ' Dependency from backcolor

#End Region

#Region "Paint"
    ''' <summary>
    ''' Paints the toolbar look in three passes: the tab strip, then the panel area with a schema
    ''' colour, then the border, and finally a box and centred image for each tab. The panel fill
    ''' after the Try block is drawn over the BackColor fill made inside it.
    ''' </summary>
    Protected Overridable Sub PaintForToolbar(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As New SolidBrush(BackColor)
        Try
            e.Graphics.FillRectangle(b, mvarPanelAreaRect)

            ' Toolbar
            If mvarPanelTabsRect.Width <> 0 AndAlso mvarPanelTabsRect.Height <> 0 Then
                ' Schemas pair up by shade: 0 and 3 use the dark shade, 1 and 4 the inactive text
                ' colour, 2 and 5 the darkest shade, and 7 the tab area colour.
                Select Case CInt(ColorSchema)
                    Case 0, 3
                        Using b1 As New SolidBrush(mvarBackDark)
                            e.Graphics.FillRectangle(b1, mvarPanelTabsRect)
                        End Using
                    Case 1, 4
                        Using b2 As New SolidBrush(mvarTextInactiveColor)
                            e.Graphics.FillRectangle(b2, mvarPanelTabsRect)
                        End Using
                    Case 2, 5
                        Using b3 As New SolidBrush(mvarBackDarkDark)
                            e.Graphics.FillRectangle(b3, mvarPanelTabsRect)
                        End Using
                    Case 7
                        Using b4 As New SolidBrush(mvarTabAreaColor)
                            e.Graphics.FillRectangle(b4, mvarPanelTabsRect)
                        End Using
                End Select
            End If
        Finally
            b?.Dispose()
        End Try

        ' Any schema outside the three pairs falls back to BackColor for the panel area.
        Select Case CInt(ColorSchema)
            Case 0, 3
                Using b5 As New SolidBrush(mvarBackDark)
                    e.Graphics.FillRectangle(b5, mvarPanelAreaRect)
                End Using
            Case 1, 4
                Using b6 As New SolidBrush(mvarTextInactiveColor)
                    e.Graphics.FillRectangle(b6, mvarPanelAreaRect)
                End Using
            Case 2, 5
                Using b7 As New SolidBrush(mvarBackDarkDark)
                    e.Graphics.FillRectangle(b7, mvarPanelAreaRect)
                End Using
            Case Else
                Using b14 As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(b14, mvarPanelAreaRect)
                End Using
        End Select

        If mvarDrawBorder Then
            ' Only the schemas outside the three pairs use the configured border colour. The pairs
            ' draw with shades derived from BackColor.
            Select Case CInt(ColorSchema)
                Case 0, 3
                    Using b8 As New Pen(mvarBackLightLight)
                        e.Graphics.DrawRectangle(b8, 0, 0, Width - 1, Height - 1)
                    End Using
                Case 1, 4
                    Using b9 As New Pen(mvarBackDark)
                        e.Graphics.DrawRectangle(b9, 0, 0, Width - 1, Height - 1)
                    End Using
                Case 2, 5
                    Using b10 As New Pen(mvarBackDarkDark)
                        e.Graphics.DrawRectangle(b10, 0, 0, Width - 1, Height - 1)
                    End Using
                Case Else
                    Using b15 As New Pen(mvarDrawBorderColor)
                        e.Graphics.DrawRectangle(b15, 0, 0, Width - 1, Height - 1)
                    End Using
            End Select
        End If

        If mvarTabPages Is Nothing Then
            Exit Sub
        End If

        If mvarTabPages.Count > 0 Then
            For Each tabPage As CPTabPage In mvarTabPages
                Dim rectTab As Rectangle = tabPage.TabRect
                ' The tool box is 2 pixels shorter at the top and at the bottom. For example, a
                ' tab at Y=0 with height 24 gives a box at Y=2 with height 20.
                Dim rectTabTool As New Rectangle(rectTab.X, rectTab.Y + 2, rectTab.Width, rectTab.Height - 4)
                Dim xDraw As Integer = rectTab.Left + GetPositioninInt(PositionIndex.BorderLeft)
                Dim xMax As Integer = rectTab.Right - GetPositioninInt(PositionIndex.BorderRight)

                ' Only the selected tab is filled with TabAreaColor and outlined with a solid
                ' border. Other tabs get a border style of None, which draws no outline.
                If tabPage.Selected Then
                    Using b16 As New SolidBrush(TabAreaColor)
                        e.Graphics.FillRectangle(b16, rectTabTool)
                    End Using
                    ControlPaint.DrawBorder(e.Graphics, rectTabTool, mvarDrawBorderColor, ButtonBorderStyle.Solid)
                Else
                    ControlPaint.DrawBorder(e.Graphics, rectTabTool, mvarDrawBorderColor, ButtonBorderStyle.None)
                End If

                DrawToolBarTabPicture(rectTabTool, tabPage, e.Graphics, xMax, xDraw)
            Next
        End If
    End Sub

    Protected Overridable Sub DrawToolBarTabPicture(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByRef xDraw As Integer)
        Dim x As Integer
        Dim y As Integer
        If page.ImageIndex > -1 Then
            ' New Bitmap(image) makes a copy, so MakeTransparent changes the copy and not the
            ' image kept in the image list.
            Using bmp As Bitmap = New Bitmap(mvarImageList.Images(page.ImageIndex))
                If bmp IsNot Nothing Then
                    bmp.MakeTransparent()
                    ' The image is drawn 6 pixels smaller and 3 pixels further in, which keeps it
                    ' centred. For example, with a tab at X=10 that is 60 wide and a 32-wide
                    ' bitmap, x = 10+30-16+3 = 27. The image is drawn 26 wide, from 27 to 53,
                    ' around the tab centre at 40. CInt rounds halves to even, so 12.5 becomes 12.
                    x = rectTab.X + CInt(rectTab.Width / 2) - CInt(bmp.Width / 2) + 3
                    y = rectTab.Y + CInt(rectTab.Height / 2) - CInt(bmp.Height / 2) + 3
                    g.DrawImage(bmp, New Rectangle(x, y, bmp.Width - 6, bmp.Height - 6))
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The base class handles the colour first. Then four shades are derived from it, and the
    ''' toolbar schemas and the selected top tab's right edge read them.
    ''' </summary>
    Protected Overrides Sub DefineBackColor(ByVal MyNewColor As System.Drawing.Color)
        MyBase.DefineBackColor(MyNewColor)
        mvarBackLight = ControlPaint.Light(MyNewColor)
        mvarBackLightLight = ControlPaint.LightLight(MyNewColor)
        mvarBackDark = ControlPaint.Dark(MyNewColor)
        mvarBackDarkDark = ControlPaint.DarkDark(MyNewColor)
    End Sub

#End Region

    ''' <summary>
    ''' Hidden from the designer's property grid. It exposes the panel rectangle that the painters
    ''' fill.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PanelAreaRect() As Rectangle
        Get
            Return mvarPanelAreaRect
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim p As Pen
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
        Dim sb As SolidBrush
        Dim sbTabs As SolidBrush

        MyBase.OnPaint(e)

        ' Look values 2 to 5 go to their own painters. The standard painting below runs for
        ' tbaStandard and for the looks after tbaNavigator, which have no painter of their own.
        Select Case CInt(mvarTabLook)
            Case 2
                PaintForBox(e)
            Case 3
                PaintForOutlook(e)
            Case 4
                PaintForToolbar(e)
            Case 5
                PaintForNavigator(e)
        End Select

        ' Returning here keeps the standard fill from painting over what a look-specific painter
        ' just drew.
        If mvarTabLook <> TabLookEnum.tbaStandard AndAlso mvarTabLook <= TabLookEnum.tbaNavigator Then
            Exit Sub
        End If

        sb = New SolidBrush(BackColor)
        If sb IsNot Nothing Then
            e.Graphics.FillRectangle(sb, mvarPanelAreaRect)

            ' "Hide Tabs" property
            If Not mvarHidetabs Then
                sbTabs = New SolidBrush(mvarTabAreaColor)
                If sbTabs IsNot Nothing Then
                    e.Graphics.FillRectangle(sbTabs, mvarPanelTabsRect)
                    sbTabs.Dispose()
                End If
            End If
            sb.Dispose()
        End If

        ' Borde del Control
        If mvarDrawBorder Then
            p = New Pen(mvarDrawBorderColor)
            If p IsNot Nothing Then
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
                p.Dispose()
            End If
        End If

        ' When tabs are hidden, the tab strip fill, the edge line and all tab headers are skipped.
        If Not mvarHidetabs Then
            If mvarPositionTop Then
                x = mvarPanelTabsRect.Left
                ' The edge line runs BorderTop pixels above the strip bottom. For example, with
                ' the strip at Left 0, Width 300 and Bottom 26, and BorderTop 2, the line goes
                ' from (0,24) to (300,24). The second point's x is the strip width and not its
                ' right edge.
                y = mvarPanelTabsRect.Bottom - GetPositioninInt(PositionIndex.BorderTop)
                w = mvarPanelTabsRect.Width
                h = mvarPanelTabsRect.Bottom - GetPositioninInt(PositionIndex.BorderTop)
                Using pLine As New Pen(mvarDrawBorderColor)
                    e.Graphics.DrawLine(pLine, x, y, w, h)
                End Using
                DrawTopTabPages(e, e.Graphics)
            Else
                x = mvarPanelTabsRect.Left
                ' For bottom tabs the line sits BorderBottom pixels above the strip top, on the
                ' side that faces the panel.
                y = mvarPanelTabsRect.Top - GetPositioninInt(PositionIndex.BorderBottom)
                w = mvarPanelTabsRect.Width
                h = mvarPanelTabsRect.Top - GetPositioninInt(PositionIndex.BorderBottom)
                Using pLine As New Pen(mvarDrawBorderColor)
                    e.Graphics.DrawLine(pLine, x, y, w, h)
                End Using
                DrawBottomTabPages(e, e.Graphics)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws each top tab in list order. The selected tab is filled with BackColor so it merges
    ''' with the panel. Unselected tabs get the tab area colour, a bottom border and an optional
    ''' right separator. The picture is drawn, then the text, both limited to xDraw and xMax inside
    ''' the tab's side borders.
    ''' </summary>
    Protected Overridable Sub DrawTopTabPages(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal g As Graphics)
        If mvarTabPages Is Nothing Then
            Exit Sub
        End If

        If mvarTabPages.Count <= 0 Then
            Exit Sub
        End If

        ' These two pens are created once, used for every selected tab, and disposed after the
        ' loop.
        Dim pBack As New Pen(MyBase.BackColor)
        Dim pDarkDark As New Pen(mvarBackDarkDark)
        Dim xDraw As Integer
        Dim xMax As Integer

        For Each page As CPTabPage In mvarTabPages
            Dim rectTab As Rectangle = page.TabRect
            If page.Selected Then
                Using sb As New SolidBrush(BackColor)
                    g.FillRectangle(sb, rectTab)
                End Using
                ' This back-colour line covers the strip edge line under the selected tab and runs
                ' one pixel past its right edge, so the tab reads as open into the panel.
                g.DrawLine(pBack, rectTab.Left, rectTab.Bottom, rectTab.Right + 1, rectTab.Bottom)
                g.DrawLine(pDarkDark, rectTab.Right, rectTab.Top, rectTab.Right, rectTab.Bottom - 1)
            Else
                Using sb As New SolidBrush(mvarTabAreaColor)
                    g.FillRectangle(sb, rectTab)
                End Using
                Using pBorder As New Pen(mvarDrawBorderColor)
                    g.DrawLine(pBorder, rectTab.Left, rectTab.Bottom - 1, rectTab.Right, rectTab.Bottom - 1)
                End Using
                If mvarDrawSeperator Then
                    Using pSeperator As New Pen(mvarTextInactiveColor)
                        ' The separator starts 2 pixels below the tab top and stops PagesGapBottom
                        ' plus 1 pixel above the bottom, so it clears the bottom border line.
                        g.DrawLine(pSeperator, rectTab.Right, rectTab.Top + 2, rectTab.Right, rectTab.Bottom - GetPositioninInt(PositionIndex.PagesGapBottom) - 1)
                    End Using
                End If
            End If
            ' xDraw and xMax are recomputed for each tab from its own rectangle, so a value
            ' changed while drawing one tab does not carry over to the next.
            xDraw = rectTab.Left + GetPositioninInt(PositionIndex.BorderLeft)
            xMax = rectTab.Right - GetPositioninInt(PositionIndex.BorderRight)
            DrawTabPicture(rectTab, page, g, xMax, xDraw)
            DrawTabText(rectTab, page, g, xMax, xDraw)
        Next
        pBack.Dispose()
        pDarkDark.Dispose()
    End Sub
End Class
