''' <summary>
''' Layout of the viewer: the panel rectangle inside the border and the control offsets, the
''' panels laid out at equal or stored shares, and the splitters placed in the gaps between them.
''' </summary>
Partial Public Class SmartPanelViewer

    Public ReadOnly Property SelectedPanels() As New ArrayList

    ''' <summary>
    ''' True while some panel has no stored share yet: the panels then get equal sizes.
    ''' </summary>
    Protected ReadOnly Property DistributeEvenly() As Boolean
        Get
            For Each MySmartPanel As SmartPanel In mvarSmartPanels
                If MySmartPanel.PanelPercent <= 0 Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A SmartPanelViewer is a plain Control and shows no scroll bars.
    ''' </summary>
    Protected ReadOnly Property HasScrollBar() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Works out the panel area (the client area inside the border) and, less the control
    ''' offsets, the panel rectangle. True when the panel rectangle changed, so the panels must be
    ''' laid out again.
    ''' </summary>
    Protected Function CalculateAdjustments() As Boolean
        Dim MyBorder As Integer = If(mvarDrawBorder, 1, 0)
        Dim MyOldRect As Rectangle = mvarPanelRect
        mvarPanelAreaRect = Rectangle.Inflate(Me.ClientRectangle, -MyBorder, -MyBorder)
        mvarPanelRect = New Rectangle(mvarPanelAreaRect.X + mvarControlLeftOffset, mvarPanelAreaRect.Y + mvarControlTopOffset, _
            System.Math.Max(0, mvarPanelAreaRect.Width - mvarControlLeftOffset - mvarControlRightOffset), _
            System.Math.Max(0, mvarPanelAreaRect.Height - mvarControlTopOffset - mvarControlBottomOffset))
        Return Not mvarPanelRect.Equals(MyOldRect)
    End Function

    ''' <summary>
    ''' Lays the panels out at equal shares and stores each panel's share; MyRepaint repaints at
    ''' once.
    ''' </summary>
    Protected Sub ResetPanes(Optional ByVal MyRepaint As Boolean = False)
        If mvarInitialising Then Exit Sub
        CalculateAdjustments()
        If mvarSmartPanels Is Nothing OrElse mvarSmartPanels.Count = 0 Then Exit Sub
        If mvarPanelDirection = PanelDirectionEnum.Vertical Then ResetPanesVertical() Else ResetPanesHorizontal()
        PlaceSplitters(MyRepaint)
    End Sub

    ''' <summary>
    ''' Lays the panels out again from their stored shares.
    ''' </summary>
    Protected Sub RecalculatePanes(ByVal MyRepaint As Boolean)
        If mvarInitialising Then Exit Sub
        CalculateAdjustments()
        If mvarSmartPanels Is Nothing OrElse mvarSmartPanels.Count = 0 Then Exit Sub
        If mvarPanelDirection = PanelDirectionEnum.Vertical Then RecalculateVertical() Else RecalculateHorizontal()
        PlaceSplitters(MyRepaint)
    End Sub

    ''' <summary>
    ''' The controls alternate panel, splitter, panel: splitter k goes into the gap after panel k.
    ''' </summary>
    Private Sub PlaceSplitters(ByVal MyRepaint As Boolean)
        Dim k As Integer = 0
        For i As Integer = 1 To MyBase.Controls.Count - 1 Step 2
            If mvarDrawRects Is Nothing OrElse k > mvarDrawRects.Length - 1 Then Exit For
            MyBase.Controls(i).Bounds = New Rectangle(mvarDrawRects(k).Left, mvarDrawRects(k).Top, mvarDrawRects(k).Width, mvarDrawRects(k).Height)
            k += 1
        Next
        Me.Invalidate()
        If MyRepaint Then Me.Update()
    End Sub

    ''' <summary>
    ''' Lays a viewer's panels out again after their shares were set.
    ''' </summary>
    Protected Sub RefreshGroupController(ByVal MyViewer As SmartPanelViewer)
        MyViewer.RecalculatePanes(True)
    End Sub

    ''' <summary>
    ''' OnMouseDown and OnMouseUp handle the viewer's own clicks; these raise the control's
    ''' MouseDown and MouseUp events for its subscribers.
    ''' </summary>
    Protected Sub DoControlMouseDown(ByVal MySender As Object, ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Sub DoControlMouseUp(ByVal MySender As Object, ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
    End Sub
End Class
