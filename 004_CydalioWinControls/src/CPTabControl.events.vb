Partial Public Class CPTabControl
    Inherits CPTabBase

#Region "Local Variables"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets or Sets if the Tabs should be displayed at the top
    ''' of the control.
    ''' </summary>
    Public Property PositionTop() As Boolean
        Get
            Return mvarPositionTop
        End Get
        Set(ByVal Value As Boolean)
            If mvarPositionTop <> Value Then
                mvarPositionTop = Value
                ' Layout runs before the repaint so the paint uses the new tab positions.
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets if the tab pages should 
    ''' shrink horizontally to fit in the
    ''' control.
    ''' </summary>
    Public Property ShrinkPagesToFit() As Boolean
        Get
            Return mvarShrinkPagesToFit
        End Get
        Set(ByVal Value As Boolean)
            If mvarShrinkPagesToFit <> Value Then
                mvarShrinkPagesToFit = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets if a seperator between
    ''' the tabs and the pages should be
    ''' displayed.
    ''' </summary>
    Public Property DrawSeperator() As Boolean
        Get
            Return mvarDrawSeperator
        End Get
        Set(ByVal Value As Boolean)
            If mvarDrawSeperator <> Value Then
                mvarDrawSeperator = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Look of the Tabs
    ''' </summary>
    Public Property TabLook() As TabLookEnum
        Get
            Return mvarTabLook
        End Get
        Set(ByVal Value As TabLookEnum)
            If mvarTabLook <> Value Then
                mvarTabLook = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Text Alignment
    ''' </summary>
    Public Property TextAlignment() As StringAlignment
        Get
            Return mvarTextAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            If mvarTextAlignment <> Value Then
                mvarTextAlignment = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the color of the NavigationBox Line
    ''' </summary>
    Public Property TabBoxLineColor() As Color
        Get
            Return mvarTabBoxLineColor
        End Get

        Set(ByVal Value As Color)
            ' Color.Equals also compares how the colour was created, so a named colour and the
            ' same ARGB value count as different and still trigger a redraw.
            If Not mvarTabBoxLineColor.Equals(Value) Then
                mvarTabBoxLineColor = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the color of the NavigationBox InnerColor
    ''' </summary>
    Public Property TabBoxInnerColor() As Color
        Get
            Return mvarTabBoxInnerColor
        End Get

        Set(ByVal Value As Color)
            If Not mvarTabBoxInnerColor.Equals(Value) Then
                mvarTabBoxInnerColor = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Superheader StartColor
    ''' </summary>
    Public Property HeaderStartColor() As Color
        Get
            Return mvarHeaderStartColor
        End Get

        Set(ByVal Value As Color)

            If Not mvarHeaderStartColor.Equals(Value) Then
                mvarHeaderStartColor = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Superheader EndColor
    ''' </summary>
    Public Property HeaderEndColor() As Color
        Get
            Return mvarHeaderEndColor
        End Get

        Set(ByVal Value As Color)

            If Not mvarHeaderEndColor.Equals(Value) Then
                mvarHeaderEndColor = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Superheader Forecolor 
    ''' </summary>
    Public Property HeaderForeColor() As Color
        Get
            Return mvarHeaderForeColor
        End Get

        Set(ByVal Value As Color)
            If Not mvarHeaderForeColor.Equals(Value) Then
                mvarHeaderForeColor = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the SuperHeader Type
    ''' </summary>
    Public Property SuperHeaderType() As SuperHeaderTypeEnum
        Get
            Return mvarSuperHeaderType
        End Get
        Set(ByVal Value As SuperHeaderTypeEnum)
            If mvarSuperHeaderType <> Value Then
                mvarSuperHeaderType = Value
                PerformLayout()
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region "TabPage Category Events"

    Protected Overrides Sub OnPagesClearing()
        ' Deselect the current Tabpage
        Dim MyTab As CPTabPage
        Dim MyAnyTabPages As Boolean = (mvarSelectedPageIndex <> -1)

        If MyAnyTabPages Then
            ' Deselect while the index still points into the collection; it is reset to -1 only
            ' afterwards.
            DeselectPage(mvarTabPages.Item(mvarSelectedPageIndex))
            ' -1 is the "no page selected" marker that the insert and remove handlers test for.
            mvarSelectedPageIndex = -1
            ' Clearing the start index too lets the next inserted page set it back to 0.
            mvarStartPageIndex = -1
        End If

        ' Checked separately from the selection because the collection may hold pages while none
        ' is selected.
        MyAnyTabPages = (mvarTabPages.Count > 0)
        If MyAnyTabPages Then
            ' Release references
            For Each MyTab In mvarTabPages
                RemoveHandler MyTab.PropertyChangeEvent, AddressOf OnPagePropertyChanged
                RemoveTabPage(MyTab)
            Next MyTab
        End If

    End Sub

    Protected Overrides Sub OnPagesCleared()
        PerformLayout()
        ' Any floating header belongs to a page that no longer exists, so it is closed before
        ' listeners hear of the selection change.
        OnNavBoxFloatingHeaderClosed(EventArgs.Empty)
        ' Raised even when nothing was selected before the clear.
        OnSelectionChanged(EventArgs.Empty)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Increments the Selected Page Index when a page is inserted before it
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' <remarks>OnPageInserting keeps the Selected Index pointing at the selected page</remarks>
    Protected Overrides Sub OnPageInserting(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
        'Make sure a page is selected and the new page
        'is inserted at or before it
        If Not (mvarSelectedPageIndex <> -1 And mvarSelectedPageIndex >= MyIndex) Then Return
        ' A page inserted at or before the selected one pushes it one place on: selected 2, insert
        ' at 1 or 2, selected becomes 3. Pages inserted after it leave the index alone.
        mvarSelectedPageIndex = mvarSelectedPageIndex + 1
    End Sub

    ''' <summary>
    ''' Attaches the new page and selects it when required
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' <remarks>OnPageInserted Sets the Start and Selected Index of the Control</remarks>
    Protected Overrides Sub OnPageInserted(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
        Dim MyAnyToShow As Boolean
        Dim MyMatch As Boolean
        ' Protect against bad user input.
        If MyPage Is Nothing Then Return

        MyAnyToShow = False
        ' Paired with the RemoveHandler in OnPageRemoving; without it, re-inserting a page would
        ' attach the handler twice.
        AddHandler MyPage.PropertyChangeEvent, AddressOf OnPagePropertyChanged
        AddTabPage(MyPage)

        'Select the new page if nothing is selected yet
        'or the page wants to be selected
        MyMatch = (mvarSelectedPageIndex = -1 Or MyPage.Selected)
        If MyMatch Then
            OnNavBoxFloatingHeaderClosed(EventArgs.Empty)

            MyMatch = (mvarSelectedPageIndex <> -1)
            ' The old page is deselected before the index moves, while the index still names it.
            If MyMatch Then DeselectPage(mvarTabPages.Item(mvarSelectedPageIndex))

            ' Read from the collection after insertion rather than from MyIndex, so the stored
            ' index is the page's actual position.
            mvarSelectedPageIndex = mvarTabPages.IndexOf(MyPage)

            'Set Start Index to 0 if we have to
            MyMatch = (mvarStartPageIndex = -1)
            ' The first page shown makes the strip start at page 0; an existing start index is
            ' kept.
            If MyMatch Then mvarStartPageIndex = 0

            MyAnyToShow = True
        End If

        If MyAnyToShow Then
            SelectPage(MyPage)
            OnSelectionChanged(EventArgs.Empty)
        End If

        PerformLayout()
        Invalidate()

    End Sub

    ''' <summary>
    ''' Detaches the page and deselects it when it is the selected page
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' <remarks>
    ''' OnPageRemoving flags a page change when the selected page is removed
    ''' </remarks>
    Protected Overrides Sub OnPageRemoving(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
        Dim MyMatch As Boolean

        MyMatch = (MyPage Is Nothing)
        If MyMatch Then Return

        ' Detached before any deselection so this control ignores property changes the page makes
        ' while it leaves.
        RemoveHandler MyPage.PropertyChangeEvent, AddressOf OnPagePropertyChanged
        RemoveTabPage(MyPage)

        ' Reset on every removal, so the flag only reflects the page currently being removed.
        mvarPageChanged = False

        ' Compared with the index of the page being removed; the selected index itself is not
        ' changed here.
        MyMatch = (mvarSelectedPageIndex = MyIndex)

        If MyMatch Then
            OnNavBoxFloatingHeaderClosed(EventArgs.Empty)

            ' Flag the page change
            mvarPageChanged = True
            DeselectPage(MyPage)
        End If

    End Sub

#End Region


End Class
