' Paints the navigator-style tab strip and an Outlook-style variant, and finds which part of the
' control lies under the cursor. The navigator painters act only when EventOf is
' ControlEvents.ModifyTabPos. They read each page's TabRect and the shared panel rectangles (tabs,
' thumb, area, head), so layout must fill those fields before painting. Colours come from
' CPColorSchema and ColorTable. CursorPOS tests the cursor against the same rectangles and returns
' a region code. AdjustThumb ends a drag, moves the thumb to the end and repaints.
Imports System.Drawing.Drawing2D
Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Member Variables For CP Tabs"

#End Region

#Region "Protected Methods For CP Tabs"

    ''' <summary>
    ''' Selected tabs get a gradient fill, border decoration, an outline, a picture and a close
    ''' button. Unselected tabs get a shorter background and a picture only. Nothing is drawn for
    ''' any other EventOf value or for a missing or empty page collection.
    ''' </summary>
    Protected Overridable Sub DrawNavigatorPages(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal g As Graphics, ByVal EventOf As Integer)
        Dim thePage As CPTabPage
        If (mvarTabPages Is Nothing) OrElse (mvarTabPages.Count <= 0) Then Exit Sub

        Dim theLeft As Integer
        Dim theRight As Integer
        Dim tabRect As Rectangle
        Dim thebrush As Brush
        Dim thePenOfTabRect As Pen
        Select Case EventOf
            Case ControlEvents.ModifyTabPos
                For Each thePage In mvarTabPages
                    tabRect = thePage.TabRect
                    ' These are the tab's inner left and right edges, inset by the border offsets;
                    ' the picture and close-button helpers receive them as right first, then left.
                    theLeft = tabRect.Left + Me.GetPositioninInt(PositionIndex.BorderLeft)
                    theRight = tabRect.Right - Me.GetPositioninInt(PositionIndex.BorderRight)

                    If thePage.Selected Then
                        ' The brush starts as Nothing, so a colour schema with no matching case
                        ' leaves the tab unfilled instead of failing at the fill below.
                        thebrush = Nothing
                        If thePage.HasColor Then
                            ' The angle of 1 degree makes the gradient run almost horizontally,
                            ' from the first colour at the left to the second at the right.
                            thebrush = New LinearGradientBrush(tabRect, Color.FromArgb(255, 255, 251), Color.FromArgb(255, 235, 166), 1.0F)
                        Else
                            Select Case Me.CPColorSchema
                                Case CPColorSchemaEnum.Office2007Default
                                    thebrush = New LinearGradientBrush(tabRect, ColorTable.Office2007TabGradientTopColor, ColorTable.Office2007TabGradientBottomColor, 1.0F)
                                Case CPColorSchemaEnum.Office2007Classic
                                    thebrush = New LinearGradientBrush(tabRect, ColorTable.Office2007ClassikSelectedTabGradientTopColor, ColorTable.Office2007ClassikSelectedTabGradientBottomColor, 1.0F)
                                Case CPColorSchemaEnum.Office2007DefaultWithSuperTooltip
                                    thebrush = New LinearGradientBrush(tabRect, ColorTable.Office2007TooltipTabGradientTopColor, ColorTable.Office2007TooltipTabGradientBottomColor, 1.0F)
                            End Select
                        End If

                        If Not thebrush Is Nothing Then
                            e.Graphics.FillRectangle(thebrush, tabRect)
                            thebrush.Dispose()
                        End If

                        ' Coloured pages get the selected-rectangle decoration, and the rest get
                        ' the Office 2007 style. Both are drawn over the gradient just filled.
                        If thePage.HasColor Then
                            Me.DrawSelectedRectangle(g, tabRect)
                        Else
                            Me.DrawOffice2007RectangleNTTab(g, tabRect)
                        End If

                        ' The outline is drawn after the fill and decoration so that neither
                        ' covers it.
                        thePenOfTabRect = New Pen(Color.FromArgb(152, 186, 230))
                        Try
                            g.DrawRectangle(thePenOfTabRect, tabRect)
                        Finally
                            If Not thePenOfTabRect Is Nothing Then thePenOfTabRect.Dispose()
                        End Try
                        DrawNavigatorTabPicture(tabRect, thePage, e.Graphics, theRight, theLeft)
                        DrawNavigatorTabClosebutton(tabRect, thePage, e.Graphics, theRight, theLeft)

                    Else
                        ' The rectangle is moved 2 pixels down and made 3 pixels shorter, so
                        ' unselected tabs sit lower than the selected one. For example, a TabRect
                        ' of (10,0,80,24) becomes (10,2,80,21).
                        Dim rU As New Rectangle(tabRect.X, tabRect.Y + 2, tabRect.Width, tabRect.Height - 3)

                        If thePage.HasColor Then
                            Dim bkGround As New SolidBrush(ColorTable.UnselectedNavigatorTabBackColor)
                            Try
                                e.Graphics.FillRectangle(bkGround, rU)
                            Finally
                                If Not bkGround Is Nothing Then bkGround.Dispose()
                            End Try
                            ControlPaint.DrawBorder(e.Graphics, rU, ColorTable.Office2007TabBorderRect_Normal, ButtonBorderStyle.Solid)
                        Else
                            ' ButtonBorderStyle.None draws no border, so tabs without their own
                            ' colour show no frame here.
                            ControlPaint.DrawBorder(e.Graphics, rU, ColorTable.Office2007TabBorderRect_Normal, ButtonBorderStyle.None)
                        End If

                        DrawTabPicture(rU, thePage, e.Graphics, theRight, theLeft)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Fills the whole tab strip rectangle with the colour for the current schema and frames it
    ''' with a solid light-blue border. Any other schema, or any other EventOf value, leaves the
    ''' strip unpainted.
    ''' </summary>
    Protected Overridable Sub DrawNavigatorTail(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal g As Graphics, ByVal EventOf As Integer)

        Dim bkGround As Brush = Nothing
        Dim bkGround2 As Brush = Nothing
        Dim bkGround3 As Brush = Nothing
        Select Case EventOf
            Case ControlEvents.ModifyTabPos
                Select Case Me.CPColorSchema
                    Case CPColorSchemaEnum.Office2007Default
                        bkGround = New SolidBrush(mvarTabAreaColor)
                        Try
                            g.FillRectangle(bkGround, Me.mvarPanelTabsRect)
                        Finally
                            If Not bkGround Is Nothing Then bkGround.Dispose()
                        End Try
                        ControlPaint.DrawBorder(e.Graphics, Me.mvarPanelTabsRect, Color.FromArgb(152, 186, 230), ButtonBorderStyle.Solid)
                    Case CPColorSchemaEnum.Office2007Classic
                        bkGround2 = New SolidBrush(ColorTable.Office2007ClassikSelectedTabGradientBottomColor)
                        Try
                            g.FillRectangle(bkGround2, Me.mvarPanelTabsRect)
                        Finally
                            If Not bkGround2 Is Nothing Then bkGround2.Dispose()
                        End Try
                        ControlPaint.DrawBorder(e.Graphics, Me.mvarPanelTabsRect, Color.FromArgb(152, 186, 230), ButtonBorderStyle.Solid)
                    Case CPColorSchemaEnum.Office2007DefaultWithSuperTooltip
                        bkGround3 = New SolidBrush(ColorTable.Office2007TooltipTabGradientBottomColor)
                        Try
                            g.FillRectangle(bkGround3, Me.mvarPanelTabsRect)
                        Finally
                            If Not bkGround3 Is Nothing Then bkGround3.Dispose()
                        End Try
                        ControlPaint.DrawBorder(e.Graphics, Me.mvarPanelTabsRect, Color.FromArgb(152, 186, 230), ButtonBorderStyle.Solid)
                End Select
        End Select

    End Sub
    ''' <summary>
    ''' Fills the thumb rectangle with the navigator thumb colour, but only for the ModifyTabPos
    ''' event.
    ''' </summary>
    Protected Overridable Sub DrawNavigatorThumb(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal g As Graphics, ByVal EventOf As Integer)
        Dim bkGround As Brush = Nothing
        Select Case EventOf
            Case ControlEvents.ModifyTabPos
                bkGround = New SolidBrush(ColorTable.NavigatorThumbBackColor)
                Try
                    g.FillRectangle(bkGround, Me.mvarPanelThumbRect)
                Finally
                    If Not bkGround Is Nothing Then bkGround.Dispose()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so the thumb shows at its end position before Sleep(250) blocks
    ''' this thread. hScrollFlag is cleared only after that pause.
    ''' </summary>
    Private Sub AdjustThumb(ByVal MyHeight As Integer)

        StopDragging()
        SetThumbPositionToEnd()
        Me.Refresh()
        Sleep(250)
        hScrollFlag = False

    End Sub

    ''' <summary>
    ''' Return codes: 0 is nothing or no layout, 1 is the thumb, 2 is the area, 3 is a tab (and
    ''' MyCursorPage is set), 4 is the strip outside any tab, and 5 is the head. The tests run in
    ''' that order, so the first match wins. For example, a point in both the thumb and the tab
    ''' strip returns 1.
    ''' </summary>
    Private Function CursorPOS(Optional ByRef MyCursorPage As CPTabPage = Nothing) As Integer
        Dim TestPoint As Point = Me.PointToClient(Cursor.Position)
        Dim tempx As Rectangle
        Dim MyPage As CPTabPage

        ' A tab strip with zero width or height means layout has not happened, so no region is
        ' reported.
        If Me.mvarPanelTabsRect.Width = 0 Or Me.mvarPanelTabsRect.Height = 0 Then
            Return 0
        End If

        ' Each test counts the left and top edges and the bottom edge, but not the right edge. For
        ' a rectangle at X=0 with Width 100, x=100 misses, while y equal to Bottom still hits.
        If TestPoint.X >= Me.mvarPanelThumbRect.X AndAlso TestPoint.X < Me.mvarPanelThumbRect.Right AndAlso TestPoint.Y >= Me.mvarPanelThumbRect.Y AndAlso TestPoint.Y <= Me.mvarPanelThumbRect.Bottom Then
            Return 1
        End If

        If TestPoint.X >= Me.mvarPanelAreaRect.X AndAlso TestPoint.X < Me.mvarPanelAreaRect.Right AndAlso TestPoint.Y >= Me.mvarPanelAreaRect.Y AndAlso TestPoint.Y <= Me.mvarPanelAreaRect.Bottom Then
            Return 2
        End If

        If Me.mvarTabPages.Count > 0 Then
            For Each MyPage In Me.mvarTabPages
                tempx = MyPage.TabRect
                If TestPoint.X >= tempx.X AndAlso TestPoint.X < tempx.Right AndAlso TestPoint.Y >= tempx.Y AndAlso TestPoint.Y <= tempx.Bottom Then
                    ' MyCursorPage is written only when code 3 is returned; otherwise the caller's
                    ' value is left as it was.
                    MyCursorPage = MyPage
                    Return 3
                End If
            Next
        End If

        If TestPoint.X >= Me.mvarPanelTabsRect.X AndAlso TestPoint.X < Me.mvarPanelTabsRect.Right AndAlso TestPoint.Y >= Me.mvarPanelTabsRect.Y AndAlso TestPoint.Y <= Me.mvarPanelTabsRect.Bottom Then
            Return 4
        End If

        If TestPoint.X >= Me.mvarPanelHeadRect.X AndAlso TestPoint.X < Me.mvarPanelHeadRect.Right AndAlso TestPoint.Y >= Me.mvarPanelHeadRect.Y AndAlso TestPoint.Y <= Me.mvarPanelHeadRect.Bottom Then
            Return 5
        End If

        Return 0

    End Function



    ''' <summary>
    ''' Draws the page text inside rectTab with the super header's font and fore colour, on a single
    ''' line.
    ''' </summary>
    Protected Overridable Sub DrawHeaderText(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByVal xDraw As Integer)
        Dim brushForHeader As SolidBrush
        Dim colorForTextOfHeader As Color
        Dim CPHeaderFont As Font
        Dim d As StringFormat
        CPHeaderFont = Me.mvarSuperHeader.Font
        colorForTextOfHeader = Me.mvarSuperHeader.ForeColor

        brushForHeader = New SolidBrush(colorForTextOfHeader)
        d = New StringFormat()
        With d
            ' NoWrap keeps the text on one line and NoClip lets glyphs run past the rectangle.
            ' Text too long for the width is shortened with an ellipsis.
            .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            .Trimming = StringTrimming.EllipsisCharacter
            .Alignment = StringAlignment.Near
            ' An ampersand marks a hotkey, so "&File" is drawn as "File" with the F underlined.
            .HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        End With
        g.DrawString(page.Text, CPHeaderFont, brushForHeader, rectTab, d)
        brushForHeader.Dispose()
        d.Dispose()


    End Sub


    ''' <summary>
    ''' Outlook-style painting: fills the area with BackColor and draws an optional control border.
    ''' Then each tab is drawn as a raised 3D button with a picture and close button, with no
    ''' separate look for the selected tab.
    ''' </summary>
    Protected Overridable Sub PaintForOutlookColorSchema(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim thePage As CPTabPage
        Dim theRect As Rectangle
        Dim b As SolidBrush
        Dim p As Pen
        Dim theLeft As Integer
        Dim theRight As Integer
        b = New SolidBrush(Me.BackColor)
        Try
            e.Graphics.FillRectangle(b, Me.mvarPanelAreaRect)
        Finally
            If Not b Is Nothing Then b.Dispose()
        End Try
        If Me.mvarDrawBorder Then
            p = New Pen(Me.mvarDrawBorderColor)
            Try
                ' The rectangle is Width-1 by Height-1 because a one-pixel pen covers one pixel
                ' beyond the given size, which keeps the border inside the control.
                e.Graphics.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)
            Finally
                If Not p Is Nothing Then p.Dispose()
            End Try
        End If

        ' The background and border are already painted, so a control with no pages still shows
        ' them.
        If Me.mvarTabPages Is Nothing OrElse mvarTabPages.Count <= 0 Then Exit Sub

        For Each thePage In Me.mvarTabPages
            theRect = thePage.TabRect

            e.Graphics.FillRectangle(New SolidBrush(Me.BackColor), theRect)
            ControlPaint.DrawBorder3D(e.Graphics, theRect, Border3DStyle.RaisedInner)

            theLeft = theRect.Left + Me.GetPositioninInt(PositionIndex.BorderLeft)
            theRight = theRect.Right - Me.GetPositioninInt(PositionIndex.BorderRight)

            Me.DrawTabPicture(theRect, thePage, e.Graphics, theRight, theLeft)
            Me.DrawNavigatorTabClosebutton(theRect, thePage, e.Graphics, theRight, theLeft)
        Next


    End Sub
#End Region


End Class
