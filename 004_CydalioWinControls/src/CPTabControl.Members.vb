' Declares the navigator colour schemas and the tab control's layout, page registration, navigator
' mouse handling, navigator drawing helpers and fixed colours. Every layout pass runs OnLayout and
' then Recalculate, which builds the tab strip, header, thumb and page-area rectangles from
' ClientRectangle, the tab height and the page count. Recalculate then places the host panel on
' the page area and sizes each page, or the control it wraps, to it. The navigator mouse handlers
' share MouseDownNow, ThumbMoving and CurrentMouseMove: a press sets them from CursorPOS, a move
' repaints only when the hovered part changes, and a release clears them.
Imports System.Drawing.Drawing2D

''' <summary>
''' The Office 2007 looks the navigator tabs paint in (CPTabControl.CPColorSchema).
''' </summary>
Public Enum CPColorSchemaEnum
    Office2007Default
    Office2007Classic
    Office2007DefaultWithSuperTooltip
End Enum

Partial Public Class CPTabControl
    Inherits CPTabBase

    ''' <summary>
    ''' Nothing shown here reads or writes this flag.
    ''' </summary>
    Protected hScrollFlag As Boolean

    ''' <summary>
    ''' Raised only through OnNavBoxFloatingHeaderClosed, so derived controls can override that
    ''' method to act before or instead of the handlers.
    ''' </summary>
    Public Event NavBoxFloatingHeaderClosed As EventHandler

    ' The tab geometry, in PositionIndex order: borders, image gaps, text gaps, text offset, page
    ' gaps and button offset.
    Shared Sub New()
        ' Set in the shared constructor, so it runs once before the type is first used and every
        ' tab control shares these 18 values; changing one changes the geometry of all of them.
        mvarPosition = New Integer() {2, 2, 2, 2, 3, 3, 3, 3, 3, 3, 3, 3, 0, 4, 4, 4, 4, 0}
    End Sub

    ''' <summary>
    ''' Recalculate chooses the layout from mvarTabLook, not from this value.
    ''' </summary>
    Public Property CPColorSchema() As CPColorSchemaEnum

    Protected Overridable Sub OnNavBoxFloatingHeaderClosed(ByVal e As EventArgs)
        RaiseEvent NavBoxFloatingHeaderClosed(Me, e)
    End Sub

    ' Lays out the tab strip, the tabs and the page area for the look and the tab position, and
    ' sizes the host panel and the pages to the page area. The navigator stacks its tabs at the
    ' bottom under the thumb, with the header on top.
    ' The look, position and page setters and the page collection call PerformLayout; the layout
    ' is laid out again here.
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        ' The base layout runs first; Recalculate then rebuilds every rectangle from the current
        ' ClientRectangle.
        MyBase.OnLayout(e)
        Recalculate()
    End Sub

    ' The designers add their pages to Controls; a page added there becomes one of the control's
    ' pages, which hosts it on the page area.
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' TryCast gives Nothing for any control that is not a page, so other controls pass through
        ' untouched.
        Dim MyPage As CPTabPage = TryCast(e.Control, CPTabPage)
        ' The Contains check keeps a page from being listed twice when it is already in the page
        ' collection before it reaches Controls.
        If MyPage IsNot Nothing AndAlso Not mvarTabPages.Contains(MyPage) Then mvarTabPages.Add(MyPage)
    End Sub

    Protected Overrides Sub Recalculate()
        ' Layout can run while the control is still being built, before the page list or host
        ' panel exists; leaving here avoids a null reference.
        If mvarTabPages Is Nothing OrElse mvarHostPanel Is Nothing Then Exit Sub
        Dim r As Rectangle = ClientRectangle
        Dim h As Integer = GetTabHeight()
        Dim n As Integer = mvarTabPages.Count
        ' The narrowest tab is only its left and right borders wide and one tab high.
        Dim MinTab As New Rectangle(0, 0, GetPositioninInt(PositionIndex.BorderLeft) + GetPositioninInt(PositionIndex.BorderRight), h)

        mvarPanelRect = r
        ' With tabs hidden the whole client area becomes the page area; mvarPanelHeadRect and
        ' mvarPanelThumbRect keep their last values.
        If mvarHidetabs Then
            mvarPanelTabsRect = Rectangle.Empty
            mvarPanelAreaRect = r
        ElseIf mvarTabLook = TabLookEnum.tbaNavigator Then
            mvarPanelHeadRect = New Rectangle(r.X, r.Y, r.Width, h)
            ' Example: client 200 x 300 at 0,0, h = 24, three pages: head 0–24, tabs start at
            ' Max(24, 300 − 72) = 228. With too many pages the Max pins the tabs under the header
            ' and they run past the bottom.
            mvarPanelTabsRect = New Rectangle(r.X, Math.Max(mvarPanelHeadRect.Bottom, r.Bottom - n * h), r.Width, n * h)
            ' The 6-pixel thumb sits just above the tabs: at 222 in the example.
            mvarPanelThumbRect = New Rectangle(r.X, mvarPanelTabsRect.Y - 6, r.Width, 6)
            ' Example: page area 24–222. When the tabs are pinned under the header the thumb lies
            ' above it, and the Max gives a zero-height area rather than a negative one.
            mvarPanelAreaRect = Rectangle.FromLTRB(r.X, mvarPanelHeadRect.Bottom, r.Right, Math.Max(mvarPanelHeadRect.Bottom, mvarPanelThumbRect.Y))
            For i As Integer = 0 To n - 1
                ' One full-width row per page, stacked downwards in page order.
                mvarTabPages.Item(i).TabRect = New Rectangle(r.X, mvarPanelTabsRect.Y + i * h, r.Width, h)
            Next
        ElseIf mvarPositionTop Then
            mvarPanelTabsRect = New Rectangle(r.X, r.Y, r.Width, h)
            ' Math.Max keeps the height at zero or more when the control is shorter than one tab.
            mvarPanelAreaRect = New Rectangle(r.X, r.Y + h, r.Width, Math.Max(0, r.Height - h))
            MinTab.Y = mvarPanelTabsRect.Y
            ' MinTab is moved onto the strip's row before it is handed on with the usable span
            ' between the two offsets.
            CalculateTopTabRect(START_OFFSET, r.Right - END_OFFSET, r.Width - START_OFFSET - END_OFFSET, MinTab)
        Else
            ' The strip sits on the bottom edge; the Max keeps it from moving above the top when
            ' the control is shorter than a tab.
            mvarPanelTabsRect = New Rectangle(r.X, Math.Max(r.Y, r.Bottom - h), r.Width, h)
            mvarPanelAreaRect = New Rectangle(r.X, r.Y, r.Width, Math.Max(0, r.Height - h))
            MinTab.Y = mvarPanelTabsRect.Y
            CalculateBottomTabRect(START_OFFSET, r.Right - END_OFFSET, r.Width - START_OFFSET - END_OFFSET, MinTab)
        End If

        ' Only bounds are set here; each page is sized to the host panel but its location is left
        ' as it is.
        mvarHostPanel.Bounds = mvarPanelAreaRect
        For Each MyPage As CPTabPage In mvarTabPages
            ' A page that wraps a control has that control resized instead of itself.
            If MyPage.Control IsNot Nothing Then
                MyPage.Control.Size = mvarHostPanel.Size
            Else
                MyPage.Size = mvarHostPanel.Size
            End If
        Next
    End Sub

#Region " Navigator "

    ' The shaft holds the navigator's tabs.
    Protected Overridable Sub DrawNavigatorShaft(ByVal e As PaintEventArgs, ByVal g As Graphics, ByVal EventOf As Integer)
        ' The shaft draws nothing of its own; it passes straight on to DrawNavigatorPages.
        DrawNavigatorPages(e, g, EventOf)
    End Sub

    Protected Overridable Sub DrawSelectedRectangle(ByVal g As Graphics, ByVal MyRect As Rectangle)
        Using p As New Pen(ColorTable.Office2007TabBorderRect_Selected)
            ' Inset by one pixel: DrawRectangle covers Width + 1 pixels, so X + 1 with Width − 2
            ' ends at the tab's last pixel column and the border stays inside the tab.
            g.DrawRectangle(p, MyRect.X + 1, MyRect.Y + 1, MyRect.Width - 2, MyRect.Height - 2)
        End Using
    End Sub

    Protected Overridable Sub DrawOffice2007RectangleNTTab(ByVal g As Graphics, ByVal MyRect As Rectangle)
        ' Same inset as DrawSelectedRectangle, in the border colour of a tab that is not selected.
        Using p As New Pen(ColorTable.Office2007TabBorderRect_Normal)
            g.DrawRectangle(p, MyRect.X + 1, MyRect.Y + 1, MyRect.Width - 2, MyRect.Height - 2)
        End Using
    End Sub

    ' A small cross at the right end of the tab, before xMax.
    Protected Overridable Sub DrawNavigatorTabClosebutton(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByVal xDraw As Integer)
        Dim size As Integer = 6
        ' Example: xMax 200 and size 6 put the cross's left edge at 194 less the button offset.
        Dim x As Integer = xMax - size - GetPositioninInt(PositionIndex.ButtonOffset)
        ' Centres the cross vertically: a 24-pixel tab puts it 9 pixels below the tab's top.
        Dim y As Integer = rectTab.Top + (rectTab.Height - size) \ 2
        ' When the cross would start left of xDraw it is not drawn at all rather than clipped.
        If x < xDraw Then Exit Sub
        Using p As New Pen(mvarTextColor)
            g.DrawLine(p, x, y, x + size, y + size)
            g.DrawLine(p, x, y + size, x + size, y)
        End Using
    End Sub

    Protected Overridable Sub DoMouseDownForNavigator(ByVal e As MouseEventArgs)
        Dim MyPage As CPTabPage = Nothing
        ' Only the left button counts, and MouseDownNow is set before the hit test; any result
        ' other than 1 or 3 leaves only that flag set.
        If e.Button <> MouseButtons.Left Then Exit Sub
        MouseDownNow = True
        Select Case CursorPOS(MyPage)
            Case 1
                ThumbMoving = True
            Case 3
                SelectPage(MyPage)
        End Select
    End Sub

    Protected Overridable Sub DoMouseUpForNavigator(ByVal e As MouseEventArgs)
        ' Clears both drag flags and repaints on every release, whatever part the pointer is over.
        StopDragging()
        Invalidate()
    End Sub

    Protected Overridable Sub DoMouseMoveForNavigator(ByVal e As MouseEventArgs)
        ' A move only updates the hover state; nothing here moves the thumb while ThumbMoving is
        ' set.
        UpdateTabDisplay(e.Location)
    End Sub

    ' Repaints when the pointer moves onto another navigator part (CursorPOS).
    Protected Overridable Sub UpdateTabDisplay(ByVal MyPoint As Point)
        Dim MyPosition As Integer = CursorPOS()
        ' Repaints only when the pointer enters a different part, not on every pixel moved.
        If MyPosition <> CurrentMouseMove Then
            CurrentMouseMove = MyPosition
            Invalidate()
        End If
    End Sub

    Protected Overridable Sub StopDragging()
        MouseDownNow = False
        ThumbMoving = False
    End Sub

    Protected Overridable Sub SetThumbPositionToEnd()
        ' Puts the thumb against the bottom of the page area: a bottom of 222 and a 6-pixel thumb
        ' give 216. The next Recalculate sets the thumb rectangle again.
        MeterY = mvarPanelAreaRect.Bottom - mvarPanelThumbRect.Height
        mvarPanelThumbRect.Y = MeterY
    End Sub

#End Region

#Region " Colours "

    ''' <summary>
    ''' Each scheme has a panel, tab, border and text colour, fully opaque and new on each call;
    ''' within each family the text colour is the darkest.
    ''' </summary>
    Protected Shared Function BluePanelColor() As Color
        Return Color.FromArgb(227, 239, 255)
    End Function

    Protected Shared Function BlueTabColor() As Color
        Return Color.FromArgb(191, 219, 255)
    End Function

    Protected Shared Function BlueBorderColor() As Color
        Return Color.FromArgb(101, 147, 207)
    End Function

    Protected Shared Function BlueTextColor() As Color
        Return Color.FromArgb(21, 66, 139)
    End Function

    ''' <summary>
    ''' The olive family follows the same panel, tab, border and text order as the blue one.
    ''' </summary>
    Protected Shared Function OlivePanelColor() As Color
        Return Color.FromArgb(242, 244, 234)
    End Function

    Protected Shared Function OliveTabColor() As Color
        Return Color.FromArgb(217, 223, 193)
    End Function

    Protected Shared Function OliveBorderColor() As Color
        Return Color.FromArgb(144, 153, 110)
    End Function

    Protected Shared Function OliveTextColor() As Color
        Return Color.FromArgb(70, 80, 40)
    End Function

    ''' <summary>
    ''' The silver family follows the same order; its text colour is a neutral dark grey.
    ''' </summary>
    Protected Shared Function SilverPanelColor() As Color
        Return Color.FromArgb(235, 238, 243)
    End Function

    Protected Shared Function SilverTabColor() As Color
        Return Color.FromArgb(208, 212, 221)
    End Function

    Protected Shared Function SilverBorderColor() As Color
        Return Color.FromArgb(132, 138, 153)
    End Function

    Protected Shared Function SilverTextColor() As Color
        Return Color.FromArgb(60, 60, 60)
    End Function

    ' The Office 2007 colours of the navigator tabs.
    Protected NotInheritable Class ColorTable
        ''' <summary>
        ''' Shared read-only fields are set once when the class is first used; as a protected nested
        ''' class it is reachable only from the tab control and its subclasses.
        ''' </summary>
        Public Shared ReadOnly Office2007TabGradientTopColor As Color = Color.FromArgb(227, 239, 255)
        Public Shared ReadOnly Office2007TabGradientBottomColor As Color = Color.FromArgb(175, 210, 255)
        Public Shared ReadOnly Office2007ClassikSelectedTabGradientTopColor As Color = Color.FromArgb(255, 255, 251)
        Public Shared ReadOnly Office2007ClassikSelectedTabGradientBottomColor As Color = Color.FromArgb(255, 235, 166)
        Public Shared ReadOnly Office2007TooltipTabGradientTopColor As Color = Color.FromArgb(255, 255, 255)
        Public Shared ReadOnly Office2007TooltipTabGradientBottomColor As Color = Color.FromArgb(228, 229, 240)
        Public Shared ReadOnly UnselectedNavigatorTabBackColor As Color = Color.FromArgb(215, 232, 255)
        Public Shared ReadOnly Office2007TabBorderRect_Normal As Color = Color.FromArgb(152, 186, 230)
        Public Shared ReadOnly Office2007TabBorderRect_Selected As Color = Color.FromArgb(255, 189, 105)
        Public Shared ReadOnly NavigatorThumbBackColor As Color = Color.FromArgb(191, 219, 255)
    End Class

#End Region

End Class
