Partial Public Class CPTabControl
    Inherits CPTabBase

#Region " Private Variables "

    '   Set when the selection has changed and the
    '   notification is still pending

#End Region

#Region " Overridable Functions "

    '   Description:
    '       Occures when a page is removed from the pages.
    '   Arguments:
    '       MyIndex     As Integer  - index of the removed page in tab pages.
    '       MyPage      As CPTabPage - removed page.
    Protected Overrides Sub OnPageRemoved(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)

        If MyPage Is Nothing Then

            '   Invalid tab page

            Exit Sub

        End If

        '   Handle start page index in tabs
        '   Is removed page closed at beginning of tabs
        If mvarStartPageIndex >= MyIndex Then

            '   Removing a page at or before the start page
            '   then we have to correct the start page index,
            '   which is one less than now.
            mvarStartPageIndex -= 1

            ' Example: start index 0 and page 0 removed gives -1. It is set back to 0 only if
            ' pages remain; otherwise it stays -1.
            If mvarStartPageIndex = -1 Then

                If mvarTabPages.Count > 0 Then

                    '   Start page index is not set
                    '   but there are pages left.
                    mvarStartPageIndex = 0

                End If

            End If

        End If

        '   Handle selected page index
        If mvarSelectedPageIndex >= MyIndex Then

            '   We have been removing a page then we need to
            '   reselect a page.
            mvarSelectedPageIndex -= 1

            ' Example: selected 2 and page 2 removed gives 1, so the page before the removed one
            ' is selected. Removing page 0 while it is selected gives -1, which becomes 0 if pages
            ' remain.
            If mvarSelectedPageIndex = -1 Then

                If mvarTabPages.Count > 0 Then

                    mvarSelectedPageIndex = 0

                End If

            End If

            ' With no pages left the index stays -1 and nothing is selected.
            If mvarSelectedPageIndex <> -1 Then

                SelectPage(mvarTabPages(mvarSelectedPageIndex))

            End If

        End If

        If mvarPageChanged Then

            ' The flag is cleared before raising, so a handler that removes another page does not
            ' raise the same pending notification a second time.
            mvarPageChanged = False
            OnSelectionChanged(EventArgs.Empty)

        End If

        ' Layout is recalculated before the repaint so the new indexes are drawn.
        Recalculate()
        Invalidate()

    End Sub

    '   Description:
    '       Occures when a page is selected.
    '   Arguments:
    '       MyPage  As CPTabPage - selected page.
    Protected Overrides Sub SelectPage(ByVal MyPage As CPTabPage)

        ' MyPage is dereferenced without a check, so it must not be Nothing.
        MyPage.Selected = True

        ' When a page hosts a control, that control is what gets shown, not the page itself.
        If MyPage.Control IsNot Nothing Then

            HandleShowingTabPage(MyPage, MyPage.Control)

        Else

            HandleShowingTabPage(MyPage, MyPage)

        End If

    End Sub

    '   Description:
    '       Occures when a page is deselected.
    '   Arguments:
    '       MyPage  As CPTabPage - previous selected page.
    Protected Overrides Sub DeselectPage(ByVal MyPage As CPTabPage)

        MyPage.Selected = False

        If MyPage.Control IsNot Nothing Then

            '   Record the focused control of the page
            If mvarRecordFocus Then

                ' Focus is recorded only when it lies inside the page. Otherwise the record is
                ' cleared, so an earlier control is not restored later.
                If MyPage.Control.ContainsFocus Then

                    MyPage.StartFocus = FindFocus(MyPage.Control)

                Else

                    MyPage.StartFocus = Nothing

                End If

            End If

            ' Focus is recorded before the control is hidden, because hiding a control that holds
            ' focus moves focus away and the record would be lost.
            MyPage.Control.Hide()

        Else

            '   Record the focused control of the page
            If mvarRecordFocus Then

                If MyPage.ContainsFocus Then

                    ' This is the same focus rule as above, applied to a page without a hosted
                    ' control.
                    MyPage.StartFocus = FindFocus(MyPage)

                Else

                    MyPage.StartFocus = Nothing

                End If

            End If

            MyPage.Hide()

        End If

    End Sub

    '   Description:
    '       Occures when a new page is added to the pages.
    '   Arguments:
    '       MyPage  As CPTabPage - added page.
    Protected Overrides Sub AddTabPage(ByVal MyPage As CPTabPage)

        Dim CustomPage As Form
        Dim MouseEnabled As Boolean

        If MyPage Is Nothing Then

            '   Invalid tab page
            Exit Sub

        End If

        MyPage.Shown = False

        If MyPage.Control IsNot Nothing Then

            ' The control is hidden as it is added, so it does not show over the selected page;
            ' SelectPage shows it.
            MyPage.Control.Hide()

            If TypeOf MyPage.Control Is Form Then

                '   Handle the tab page with a control of type
                '   System.Form. A form is control for a tab page.
                CustomPage = CType(MyPage.Control, Form)

                '   Attach tab control routines
                AddHandler CustomPage.Enter, AddressOf OnPageEnter
                AddHandler CustomPage.Leave, AddressOf OnPageLeave
                AddHandler CustomPage.MouseEnter, AddressOf OnPageMouseEnter
                AddHandler CustomPage.MouseLeave, AddressOf OnPageMouseLeave

                '   Host the form on the host panel
                CustomPage.TopLevel = False
                ' TopLevel is cleared just above because a top-level form cannot be given a
                ' parent.
                CustomPage.Parent = mvarHostPanel
                CustomPage.FormBorderStyle = FormBorderStyle.None
                CustomPage.Dock = DockStyle.None

                'Set the properites
                CustomPage.Location = New Point(0, 0)
                CustomPage.Size = mvarHostPanel.Size

            Else

                '   Attach tab control routines
                AddHandler MyPage.Control.Enter, AddressOf OnPageEnter
                AddHandler MyPage.Control.Leave, AddressOf OnPageLeave
                AddHandler MyPage.Control.MouseEnter, AddressOf OnPageMouseEnter
                AddHandler MyPage.Control.MouseLeave, AddressOf OnPageMouseLeave

                '   Set the properites
                MyPage.Control.Dock = DockStyle.None
                MyPage.Control.Location = New Point(0, 0)
                MyPage.Control.Size = mvarHostPanel.Size

                '   A control on the host panel
                mvarHostPanel.Controls.AddRange(New Control() {MyPage.Control})

            End If

            ' MouseDown is hooked only for Form and Panel controls; RemoveTabPage repeats this
            ' test.
            MouseEnabled = (TypeOf MyPage.Control Is Form) Or _
                           (TypeOf MyPage.Control Is Panel)

            If MouseEnabled Then

                '   Handle mouse events
                AddHandler MyPage.Control.MouseDown, AddressOf OnPageMouseDown

            End If

            '   Handle events in controls within the page recursively
            RecursiveMonitor(MyPage.Control, True)

        Else

            MyPage.Hide()

            '   Attach tab control routines
            AddHandler MyPage.Enter, AddressOf OnPageEnter
            AddHandler MyPage.Leave, AddressOf OnPageLeave
            AddHandler MyPage.MouseEnter, AddressOf OnPageMouseEnter
            AddHandler MyPage.MouseLeave, AddressOf OnPageMouseLeave

            MyPage.Dock = DockStyle.None

            '   Handle mouse events
            AddHandler MyPage.MouseDown, AddressOf OnPageMouseDown

            '   Handle events in controls within the page recursively
            RecursiveMonitor(MyPage, True)

            '   Set the properites
            MyPage.Location = New Point(0, 0)
            MyPage.Size = mvarHostPanel.Size

            '   A page on the host panel
            mvarHostPanel.Controls.AddRange(New Control() {MyPage})

        End If

    End Sub

    '   Description:
    '       Performed to remove a tab page which is removed from the pages collection.
    '   Arguments:
    '       MyPage  As CPTabPage - the removed tab page.
    Protected Overrides Sub RemoveTabPage(ByVal MyPage As CPTabPage)

        Dim CustomForm As Form
        Dim MouseEnabled As Boolean

        If MyPage Is Nothing Then

            '   Invalid tab page
            Exit Sub

        End If

        If MyPage.Control IsNot Nothing Then

            '   Stop handling events in all controls of a page....
            RecursiveMonitor(MyPage.Control, False)

            ' This must use the same Form-or-Panel test as AddTabPage, so the MouseDown handler is
            ' removed from exactly the controls it was added to.
            MouseEnabled = (TypeOf MyPage.Control Is Form) Or _
                           (TypeOf MyPage.Control Is Panel)

            If MouseEnabled Then

                RemoveHandler MyPage.Control.MouseDown, AddressOf OnPageMouseDown

            End If

            If TypeOf MyPage.Control Is Form Then

                CustomForm = CType(MyPage.Control, Form)

                '   Clean handlers
                RemoveHandler CustomForm.Enter, AddressOf OnPageEnter
                RemoveHandler CustomForm.Leave, AddressOf OnPageLeave
                RemoveHandler CustomForm.MouseEnter, AddressOf OnPageMouseEnter
                RemoveHandler CustomForm.MouseLeave, AddressOf OnPageMouseLeave

                ' The form's Parent was set to the host panel, so it is removed from that panel's
                ' Controls like any other child.
                mvarHostPanel.Controls.Remove(CustomForm)

            Else

                '   Clean event handlers
                RemoveHandler MyPage.Control.Enter, AddressOf OnPageEnter
                RemoveHandler MyPage.Control.Leave, AddressOf OnPageLeave
                RemoveHandler MyPage.Control.MouseEnter, AddressOf OnPageMouseEnter
                RemoveHandler MyPage.Control.MouseLeave, AddressOf OnPageMouseLeave

                mvarHostPanel.Controls.Remove(MyPage.Control)

            End If

        Else

            '   Stop handling events in all controls of a page....
            RecursiveMonitor(MyPage, False)

            '   Clean event handlers
            RemoveHandler MyPage.MouseDown, AddressOf OnPageMouseDown
            RemoveHandler MyPage.Enter, AddressOf OnPageEnter
            RemoveHandler MyPage.Leave, AddressOf OnPageLeave
            RemoveHandler MyPage.MouseEnter, AddressOf OnPageMouseEnter
            RemoveHandler MyPage.MouseLeave, AddressOf OnPageMouseLeave

            mvarHostPanel.Controls.Remove(MyPage)

        End If

    End Sub

    '   Description:
    '       Called to change the page as user selects another tab header.
    '   Arguments:
    '       MyPage  As CPTabPage - page selected
    Protected Overrides Sub ChangePage(ByVal MyPage As CPTabPage)

        Dim mvarOffsettedPageIndex As Integer

        mvarOffsettedPageIndex = mvarTabPages.IndexOf(MyPage)

        ' The index is assigned only when it differs, so clicking the current tab again does
        ' nothing. A page not in mvarTabPages gives -1 here.
        If mvarSelectedPageIndex <> mvarOffsettedPageIndex Then

            SelectedPageIndex = mvarOffsettedPageIndex

        End If

    End Sub

    '   Description:
    '       Called to change the page visible.
    '   Arguments:
    '       MyPage  As CPTabPage - page selected by designer.
    Protected Overrides Sub ChangePageVisible(ByVal MyPage As CPTabPage)

        ' IndexOf gives -1 for a page not in mvarTabPages, and that value is passed on.
        ChangePageVisible(mvarTabPages.IndexOf(MyPage))

    End Sub

    Protected Overrides Sub ChangePageVisible(ByVal MyIndex As Integer)

    End Sub

#End Region

End Class
