Imports System.ComponentModel
Imports C1.Win.C1SuperTooltip

Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Internal Variables / Properties"

    ' A canceled position just uses this handy Rectangle value

#End Region

#Region "Appearances / Hidden Variables / Properties"

    ''' <summary>
    ''' Pages before mvarStartPageIndex get mvarNullPosition, and the rest start from MyMinTabRect.
    ''' Every page is then widened toward its caption width, and finally all pages are laid out left
    ''' to right with a one pixel gap.
    ''' </summary>
    Protected Overridable Sub CalculateTopTabRect(ByVal MyStart As Integer, ByVal MyEnd As Integer, _
                                                  ByVal MyMaxWidth As Integer, ByVal MyMinTabRect As Rectangle)
        Dim myTab As Integer
        Dim g As Graphics
        Dim ctp As CPTabPage
        Dim myWidth As Integer
        Dim myPrevWidth As Integer
        Dim rectTab As Rectangle
        Dim rectTabs As Rectangle

        ' Get some handy values
        g = Me.CreateGraphics()

        If Me.mvarTabPages IsNot Nothing AndAlso Me.mvarTabPages.Count > 0 Then

            ' for all the tab pages
            For myTab = 0 To Me.mvarTabPages.Count - 1

                If myTab < Me.mvarStartPageIndex Then
                    ' a page out of our range is cancelled
                    Me.mvarTabPages.Item(myTab).TabRect = mvarNullPosition
                Else
                    ' a page in our range starts with the bare minimum
                    Me.mvarTabPages.Item(myTab).TabRect = MyMinTabRect
                End If

            Next myTab

            ' remove the minimum tab size of every page from the available width
            MyMaxWidth = MyMaxWidth - (Me.mvarTabPages.Count * (MyMinTabRect.Width + 1))

            If MyMaxWidth > 0 Then

                ' get our average remaining width
                If Me.mvarShrinkPagesToFit Then
                    ' CInt rounds to the nearest integer and sends halves to even. For example,
                    ' 250 / 3 gives 83 and 250 / 4 gives 62.
                    myWidth = CInt(MyMaxWidth / Me.mvarTabPages.Count)
                Else
                    ' Without shrinking, each tab may grow by up to 999 pixels beyond its minimum.
                    myWidth = 999
                End If

                If MyMaxWidth > 0 Then

                    For Each ctp In Me.mvarTabPages

                        rectTab = ctp.TabRect

                        ' how much wider is our "needed width"?
                        myPrevWidth = Me.GetRequiredTabSpace(g, ctp) - rectTab.Width

                        ' A caption narrower than the current width gives a negative value here.
                        ' That shrinks the tab to its caption width and adds the difference back
                        ' to MyMaxWidth.
                        If myPrevWidth > myWidth Then
                            myPrevWidth = myWidth
                        End If

                        rectTab.Width = rectTab.Width + myPrevWidth
                        ctp.TabRect = rectTab

                        ' myWidth is fixed before this loop, so this running total does not change
                        ' the cap for later pages.
                        MyMaxWidth = MyMaxWidth - myPrevWidth

                    Next ctp

                End If

            End If

            '************************************************************
            ' Loop through the Tab Pages and change their bounds
            ' to reflect their real position
            '************************************************************
            For Each ctp In Me.mvarTabPages

                ' Only X is set here, so Y and Height stay as MyMinTabRect or mvarNullPosition
                ' gave them. For example, MyStart 10 with widths 40 and 55 gives X values of 10
                ' and 51.
                rectTabs = ctp.TabRect
                rectTabs.X = MyStart

                ' always record the updated page properties
                ctp.TabRect = rectTabs

                ' next position is one (1) pixel gap
                MyStart += rectTabs.Width + 1

            Next ctp

        End If
        g.Dispose()

    End Sub

    ''' <summary>
    ''' This uses the same width rules as CalculateTopTabRect, so a change to one usually belongs in
    ''' both.
    ''' </summary>
    Protected Overridable Sub CalculateBottomTabRect(ByVal MyStart As Integer, ByVal MyEnd As Integer, _
                                                     ByVal MyMaxWidth As Integer, ByVal MyMinTabRect As Rectangle)

        Dim myTab As Integer
        Dim g As Graphics
        Dim ctp As CPTabPage
        Dim myWidth As Integer
        Dim myPrevWidth As Integer
        Dim rectTab As Rectangle
        Dim rectTabs As Rectangle

        ' Get some handy values
        g = Me.CreateGraphics()

        If Me.mvarTabPages IsNot Nothing AndAlso Me.mvarTabPages.Count > 0 Then

            ' for all the tab pages
            For myTab = 0 To Me.mvarTabPages.Count - 1

                If myTab < Me.mvarStartPageIndex Then
                    ' a page out of our range is cancelled
                    Me.mvarTabPages.Item(myTab).TabRect = mvarNullPosition
                Else
                    ' a page in our range starts with the bare minimum
                    Me.mvarTabPages.Item(myTab).TabRect = MyMinTabRect
                End If

            Next myTab

            ' remove the minimum tab size of every page from the available width
            MyMaxWidth = MyMaxWidth - (Me.mvarTabPages.Count * (MyMinTabRect.Width + 1))

            If MyMaxWidth > 0 Then

                ' get our average remaining width
                If Me.mvarShrinkPagesToFit Then
                    myWidth = CInt(MyMaxWidth / Me.mvarTabPages.Count)
                Else
                    myWidth = 999
                End If

                If MyMaxWidth > 0 Then

                    For Each ctp In Me.mvarTabPages

                        rectTab = ctp.TabRect

                        ' how much wider is our "needed width"?
                        myPrevWidth = Me.GetRequiredTabSpace(g, ctp) - rectTab.Width

                        If myPrevWidth > myWidth Then
                            myPrevWidth = myWidth
                        End If

                        rectTab.Width = rectTab.Width + myPrevWidth
                        ctp.TabRect = rectTab

                        MyMaxWidth = MyMaxWidth - myPrevWidth

                    Next ctp

                End If

            End If

            '************************************************************
            ' Loop through the Tab Pages and change their bounds
            ' to reflect their real position
            '************************************************************
            For Each ctp In Me.mvarTabPages

                rectTabs = ctp.TabRect
                rectTabs.X = MyStart

                ' always record the updated page properties
                ctp.TabRect = rectTabs

                ' next position is one (1) pixel gap
                MyStart += rectTabs.Width + 1

            Next ctp

        End If
        g.Dispose()

    End Sub

    ''' <summary>
    ''' For example, BorderTop 2, ImageGapTop 3, extras 0, image 16, ImageGapBottom 3, BorderBottom
    ''' 2 and PagesGapBottom 4 give a height of 30.
    ''' </summary>
    Private Function GetTabHeight() As Integer

        Dim iNext As Integer
        Dim iRet As Integer

        ' add in the Image GapTop, image height and Image GapBottom
        iNext = Me.GetPositioninInt(PositionIndex.ImageGapTop)
        iNext += mvarImageGapTopExtra
        iNext += mvarImageHeight
        iNext += mvarImageGapBottomExtra
        iNext += Me.GetPositioninInt(PositionIndex.ImageGapBottom)
        iNext += Me.GetPositioninInt(PositionIndex.BorderBottom)

        ' Top Border
        iRet = Me.GetPositioninInt(PositionIndex.BorderTop)
        iRet += iNext
        iRet += Me.GetPositioninInt(PositionIndex.PagesGapBottom)

        ' we return the gross height
        Return iRet

    End Function

    Protected Overridable Sub PaintForStandard(ByVal e As PaintEventArgs)


    End Sub

    Protected Overridable Sub DrawBottomTabPagesStandard(ByVal g As Graphics)

    End Sub

    Protected Overridable Sub DrawTopTabPagesStandard(ByVal g As Graphics)

    End Sub

    Protected Overridable Sub DrawTabPictureStandard(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByRef xDraw As Integer)

    End Sub

    Protected Overridable Sub DrawTabTextStandard(ByVal rectTab As Rectangle, ByVal page As CPTabPage, ByVal g As Graphics, ByVal xMax As Integer, ByRef xDraw As Integer)

    End Sub

    Protected Overridable Sub RecalculateForVS2005()

    End Sub

    Protected Overridable Sub RecalculateForDocument()


    End Sub

    Protected Overridable Sub PaintForDocument(ByVal e As PaintEventArgs)

    End Sub

    Protected Overridable Function StartResizeOperation(ByVal e As MouseEventArgs) As Boolean

        If Me.mvarTabPages Is Nothing Then
            Return False
        End If

        If Me.mvarTabPages.Count <= 0 Then
            Return False
        End If

        ' mvarPointStart is in screen coordinates, so mvarPanelThumbRect must be in screen
        ' coordinates too. The start point is stored even when the thumb is missed.
        Me.mvarPointStart = Me.PointToScreen(New Point(e.X, e.Y))

        ' only start when the thumb is hit
        If Me.mvarPanelThumbRect.Contains(Me.mvarPointStart.X, Me.mvarPointStart.Y) Then
            ' The drag begins with a zero offset from the start point.
            Me.mvarPointCurrent = Me.mvarPointStart
            Return True
        Else
            Return False
        End If

    End Function

    Protected Overridable Sub EndResizeOperation(ByVal e As MouseEventArgs)


    End Sub

    Protected Overridable Sub UpdateResizePosition(ByVal e As MouseEventArgs)

        Dim newCurrent As Point

        newCurrent = Me.PointToScreen(New Point(e.X, e.Y))

        ' Clamping comes before the comparison, so movement past a limit causes no repaint.
        Me.ApplyBoundaryToPoint(newCurrent)

        If Not newCurrent.Equals(Me.mvarPointCurrent) Then
            Me.mvarPointCurrent = newCurrent
            Me.Invalidate()
            ' Update paints at once, so the thumb follows the mouse during the drag.
            Me.Update()
        End If

    End Sub

    ''' <summary>
    ''' Only Y is adjusted. The client rectangle is shifted by the vertical drag offset and pushed
    ''' back inside minTop and maxBottom.
    ''' </summary>
    Protected Overridable Sub ApplyBoundaryToPoint(ByRef newCurrent As Point)

        Dim rectBounds As Rectangle
        Dim ptOffset As Point
        Dim tabsHeight As Integer
        Dim minTop As Integer
        Dim maxBottom As Integer

        ptOffset = New Point(newCurrent.X - Me.mvarPointStart.X, newCurrent.Y - Me.mvarPointStart.Y)

        rectBounds = Me.RectangleToScreen(Me.ClientRectangle)
        rectBounds.Offset(0, ptOffset.Y)

        maxBottom = Me.mvarPanelTabsRect.Y - Me.mvarPanelThumbRect.Height
        ' Item(0) needs at least one page, and StartResizeOperation only begins a drag when there
        ' is one. The height of the first page stands for every page.
        tabsHeight = Me.mvarTabPages.Count * Me.mvarTabPages.Item(0).TabRect.Height
        minTop = maxBottom + tabsHeight

        ' The top limit never goes above the bottom of the head panel.
        If minTop < Me.mvarPanelHeadRect.Bottom Then
            minTop = Me.mvarPanelHeadRect.Bottom
        End If

        If rectBounds.Y < minTop Then
            newCurrent.Y = newCurrent.Y + (minTop - rectBounds.Y)
        End If

        ' This check runs after the top check, so the bottom limit wins when both apply. For
        ' example, with Bottom 300 and maxBottom 280, Y moves up by 20.
        If rectBounds.Bottom > maxBottom Then
            newCurrent.Y = newCurrent.Y - (rectBounds.Bottom - maxBottom)
        End If

    End Sub

#End Region

End Class
