''' <summary>
''' Layout of the grouper: the panel rectangle inside the border and the control offsets, the
''' viewers laid out at equal or stored shares, and the splitters placed in the gaps between them.
''' </summary>
Partial Public Class SmartPanelGrouper

    ''' <summary>
    ''' True while some viewer has no stored share yet: the viewers then get equal sizes.
    ''' </summary>
    Protected ReadOnly Property IsFull() As Boolean
        Get
            For Each MyViewer As SmartPanelViewer In mvarSmartGroups
                If MyViewer.PanelPercent <= 0 Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Works out the panel area (the client area inside the border) and, less the control
    ''' offsets, the panel rectangle.
    ''' </summary>
    Protected Sub CalculateAdjustments()
        Dim MyBorder As Integer = If(mvarDrawBorder, 1, 0)
        mvarPanelAreaRect = Rectangle.Inflate(Me.ClientRectangle, -MyBorder, -MyBorder)
        mvarPanelRect = New Rectangle(mvarPanelAreaRect.X + mvarControlLeftOffset, mvarPanelAreaRect.Y + mvarControlTopOffset, _
            System.Math.Max(0, mvarPanelAreaRect.Width - mvarControlLeftOffset - mvarControlRightOffset), _
            System.Math.Max(0, mvarPanelAreaRect.Height - mvarControlTopOffset - mvarControlBottomOffset))
    End Sub

    ''' <summary>
    ''' Lays the viewers out at equal shares and stores each viewer's share; MyRepaint repaints
    ''' at once.
    ''' </summary>
    Protected Sub ResetPanes(Optional ByVal MyRepaint As Boolean = False)
        If mvarInitialising Then Exit Sub
        CalculateAdjustments()
        If mvarSmartGroups Is Nothing OrElse mvarSmartGroups.Count = 0 Then Exit Sub
        If mvarPanelDirection = PanelDirectionEnum.Vertical Then ResetPanesVertical() Else ResetPanesHorizontal()
        ReSizeSplitterControl(EventArgs.Empty)
        If MyRepaint Then Me.Update()
    End Sub

    ''' <summary>
    ''' Lays the viewers out again from their stored shares.
    ''' </summary>
    Protected Sub RecalculatePanes(ByVal MyRepaint As Boolean)
        If mvarInitialising Then Exit Sub
        CalculateAdjustments()
        If mvarSmartGroups Is Nothing OrElse mvarSmartGroups.Count = 0 Then Exit Sub
        If mvarPanelDirection = PanelDirectionEnum.Vertical Then RecalculateVertical() Else RecalculateHorizontal()
        ReSizeSplitterControl(EventArgs.Empty)
        If MyRepaint Then Me.Update()
    End Sub

    ''' <summary>
    ''' A layout property changed: lay the viewers out again and repaint.
    ''' </summary>
    Protected Sub DesignInvalidate()
        RecalculatePanes(False)
    End Sub

    ''' <summary>
    ''' The controls alternate viewer, splitter, viewer: splitter k goes into the gap after
    ''' viewer k.
    ''' </summary>
    Protected Sub ReSizeSplitterControl(ByVal e As EventArgs)
        Dim k As Integer = 0
        For i As Integer = 1 To MyBase.Controls.Count - 1 Step 2
            If mvarDrawRects Is Nothing OrElse k > mvarDrawRects.Length - 1 Then Exit For
            MyBase.Controls(i).Bounds = New Rectangle(mvarDrawRects(k).Left, mvarDrawRects(k).Top, mvarDrawRects(k).Width, mvarDrawRects(k).Height)
            k += 1
        Next
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' OnMouseDown and OnMouseUp handle the grouper's own clicks; these raise the control's
    ''' MouseDown and MouseUp events for its subscribers.
    ''' </summary>
    Protected Sub DoSplitterMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Sub DoSplitterMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
    End Sub
End Class
