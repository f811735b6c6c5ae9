' Handles tab pages for the control: showing their hosted controls, reacting to page property
' changes, routing mouse input and measuring tab widths. When the look is navigator, mouse events
' go to the navigator handlers. Otherwise only mouse down acts, by testing each page's TabRect
' against the click. Numbered property-change codes trigger layout recalculation and a repaint,
' and code 12 also swaps the page's hosted control. The width helpers add border, image and
' measured text sizes using the control font.
#Region "Imports"

Imports System.ComponentModel.Design

#End Region

Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Member variables"
#End Region

#Region "Overridden methods"
    ''' <summary>
    ''' A form that scales by font gets its children shown and its parents hidden only on the first
    ''' showing. Every call then shows the children again and shows the parents of the page's
    ''' ParentControl if it has one, or else of the control itself.
    ''' </summary>
    Protected Overrides Sub HandleShowingTabPage(ByVal MyPage As Cydalio.Win.Controls.CPTabPage, ByVal MyControl As System.Windows.Forms.Control)

        ' Runs once per page, because Shown is set below even when the control is not a form.
        If Not MyPage.Shown Then
            ' Type test: an instance of a class derived from Form also passes this test.
            If TypeOf MyControl Is System.Windows.Forms.Form Then
                Dim MyForm As Form = CType(MyControl, Form)
                If MyForm IsNot Nothing AndAlso MyForm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font Then
                    CPControlBase.ShowChildControls(MyControl)
                    CPControlBase.HideAllParent(MyControl)
                End If
            End If
            MyPage.Shown = True
        End If

        ' This runs on every call, not only on the first showing.
        CPControlBase.ShowChildControls(MyControl)
        If MyPage.ParentControl IsNot Nothing Then
            CPControlBase.ShowParentControls(MyPage.ParentControl)
        Else
            CPControlBase.ShowParentControls(MyControl)
        End If
    End Sub

    Protected Overrides Sub OnPagePropertyChanged(ByVal MyPage As Cydalio.Win.Controls.CPTabPage, _
        ByVal MyProperty As Integer, ByVal oldValue As Object)
        Select Case MyProperty
            Case 11
                Recalculate()
                Invalidate()
            Case 12
                ' A null old value makes the page itself the control removed from Controls, rather
                ' than an earlier hosted control.
                Dim OldControl As Control = CType(oldValue, Control)
                If OldControl IsNot Nothing Then
                    Controls.Remove(OldControl)
                Else
                    Controls.Remove(MyPage)
                End If
                ChangePage(MyPage)
                ' An index of -1 means no page is selected, and the check avoids indexing the
                ' collection with it. The page is reselected only if it is the current one.
                If mvarSelectedPageIndex <> -1 AndAlso MyPage Is mvarTabPages.Item(mvarSelectedPageIndex) Then
                    SelectPage(MyPage)
                End If
                Recalculate()
                Invalidate()
            Case 13
                Recalculate()
                Invalidate()
            Case 14
                ' This code has no effect for a page that is not visible.
                If MyPage.PageIsVisible Then
                    SelectPage(MyPage)
                    ChangePageVisible(MyPage)
                End If
            Case 15
        End Select
    End Sub

    ''' <summary>
    ''' Mouse up is handled only for the navigator look; other looks ignore it.
    ''' </summary>
    Friend Overrides Sub DoMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim flag As Boolean
        flag = (mvarTabLook = TabLookEnum.tbaNavigator)
        If flag Then
            DoMouseUpForNavigator(e)
        End If
    End Sub


    Friend Overrides Sub DoMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim flag As Boolean
        ' The navigator look handles the press by itself and skips the hit test below.
        If mvarTabLook = TabLookEnum.tbaNavigator Then
            DoMouseDownForNavigator(e)
            Exit Sub
        End If

        If mvarTabPages.Count > 0 Then
            Dim MyPage As CPTabPage
            If DesignMode Then
                ' In design mode the loop does not stop at the first hit, so every page whose rect
                ' contains the point is selected in turn and the last one wins.
                For Each MyPage In mvarTabPages
                    Dim MyRect As Rectangle = MyPage.TabRect
                    flag = MyRect.Contains(e.X, e.Y)
                    If flag Then
                        Dim selectionService As ISelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
                        Dim MyCollection As New ArrayList
                        MyCollection.Add(MyPage)
                        selectionService.SetSelectedComponents(MyCollection)
                        SelectPage(MyPage)
                    End If
                Next
            Else
                ' At run time only a left click changes page, and the first page hit ends the
                ' search.
                For Each MyPage In mvarTabPages
                    Dim MyRect As Rectangle = MyPage.TabRect
                    flag = MyRect.Contains(e.X, e.Y)
                    If flag Then
                        If e.Button = MouseButtons.Left Then
                            ChangePage(MyPage)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' As with mouse up, only the navigator look reacts to mouse move and mouse leave.
    ''' </summary>
    Friend Overrides Sub DoMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim flag As Boolean
        flag = (mvarTabLook = TabLookEnum.tbaNavigator)
        If flag Then
            DoMouseMoveForNavigator(e)
        End If
    End Sub
    Friend Overrides Sub DoMouseLeave(ByVal e As System.EventArgs)

        If mvarTabLook = TabLookEnum.tbaNavigator Then
            DoMouseLeaveForNavigator(e)
        End If

    End Sub

    ''' <summary>
    ''' Clears the pressed and thumb-drag flags so a drag cannot continue after the pointer leaves,
    ''' then refreshes the display for the current mouse position.
    ''' </summary>
    Protected Overridable Sub DoMouseLeaveForNavigator(ByVal e As System.EventArgs)
        MouseDownNow = False
        ThumbMoving = False
        UpdateTabDisplay(MousePosition)
    End Sub

#End Region

#Region "Calculation routines"
    ''' <summary>
    ''' The width is the left and right borders, plus image gaps and width if the page has an image,
    ''' plus the left text gap and the text width plus 1. For example, borders 4+4, gaps 2+2, image
    ''' 16, text gap 3 and text 40.3 give 4+4+2+16+2+3+40+1 = 72.
    ''' </summary>
    Private Function GetRequiredTabSpace(ByVal g As Graphics, ByVal MyPage As CPTabPage) As Integer
        Dim totalwidth As Integer
        totalwidth = GetPositioninInt(PositionIndex.BorderLeft)
        Dim MyFont As Font
        Dim MySize As SizeF
        Dim DoIt As Boolean

        totalwidth += GetPositioninInt(PositionIndex.BorderRight)
        DoIt = MyPage.HasImage
        If DoIt Then
            totalwidth += GetPositioninInt(PositionIndex.ImageGapLeft)
            totalwidth += mvarImageWidth
            totalwidth += GetPositioninInt(PositionIndex.ImageGapRight)
        End If
        DoIt = MyPage.Text.Length > 0
        If DoIt Then
            MyFont = MyBase.Font
            MySize = g.MeasureString(MyPage.Text, MyFont)
            totalwidth += GetPositioninInt(PositionIndex.TextGapLeft) + CInt(MySize.Width) + 1
        End If
        Return totalwidth
    End Function

    ''' <summary>
    ''' An absent or empty page collection gives 0. Otherwise each tab adds 2, so tabs of 72, 50 and
    ''' 60 give 188.
    ''' </summary>
    Private Function GetTotalRequiredSpace(ByVal g As Graphics) As Integer
        If mvarTabPages Is Nothing Then
            GetTotalRequiredSpace = 0
        ElseIf mvarTabPages.Count <= 0 Then
            GetTotalRequiredSpace = 0
        Else
            Dim result As Integer = 0
            For Each MyPage As CPTabPage In mvarTabPages
                result += GetRequiredTabSpace(g, MyPage)
                result += 2
            Next
            GetTotalRequiredSpace = result
        End If
    End Function
#End Region
End Class
