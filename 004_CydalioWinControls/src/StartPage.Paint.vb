''' <summary>
''' What starts the start page: its constructor, which builds the container and wires its paint,
''' the node font the sizes come from, and the painting of the levels and nodes on the container.
''' </summary>
Partial Public Class StartPage

    Protected mvarNodeFont As Font

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        mvarImageHeight = 32
        mvarImageWidth = 32
        mvarFormatString = String.Empty
        AddHandler Me.StartPageContainer.Paint, AddressOf OnStartPageContainerPaint
        AddHandler Me.StartPageContainer.MouseMove, AddressOf OnSuperTreeContainerMouseMove
        AddHandler Me.StartPageContainer.MouseUp, AddressOf OnSuperTreeContainerMouseUp
        AddHandler Me.StartPageContainer.DragOver, AddressOf OnSuperTreeContainerDragOver
        AddHandler Me.StartPageContainer.DragDrop, AddressOf OnSuperTreeContainerDragDrop
        Me.StartPageContainer.AllowDrop = True
        Me.StartPageContainer.ControlPanel = Me
        Me.DefineNodeSize()
    End Sub

    ''' <summary>
    ''' The font of the node captions; DefineNodeSize sets it from the node size.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property NodeFont() As Font
        Get
            If mvarNodeFont Is Nothing Then Return Me.Font
            Return mvarNodeFont
        End Get
        Set(ByVal Value As Font)
            mvarNodeFont = Value
        End Set
    End Property

    ''' <summary>
    ''' A size or colour changed: the sizes, the layout and the picture are worked out again.
    ''' </summary>
    Protected Sub UpdateStartPageControl(ByVal MyStartPage As StartPage)
        MyStartPage.DefineNodeSize()
        MyStartPage.Recalculate()
        MyStartPage.StartPageContainer.Invalidate()
    End Sub

    ''' <summary>
    ''' The scroll offset of the page, negative once scrolled, as AutoScrollPosition gives it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CustomScrollPosition() As Point
        Get
            Return Me.AutoScrollPosition
        End Get
    End Property

    ''' <summary>
    ''' The node under a point of the container, in page coordinates; Nothing between nodes.
    ''' </summary>
    Protected Function GetNodeAt(ByVal MyPoint As Point) As StartPageNode
        If mvarSuperLevels Is Nothing Then Return Nothing
        MyPoint.Offset(-Me.AutoScrollPosition.X, -Me.AutoScrollPosition.Y)
        For Each MyLevel As StartPageLevel In mvarSuperLevels
            If Not MyLevel.Bounds.Contains(MyPoint) Then Continue For
            For Each MyNode As StartPageNode In MyLevel.StartPageNodes
                If MyNode.Bounds.Contains(MyPoint) Then Return MyNode
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A click on a node raises SuperNodeClick and SuperNodeMouseUp with the node.
    ''' </summary>
    Protected Overridable Sub OnSuperTreeContainerMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim MyNode As StartPageNode = GetNodeAt(e.Location)
        If MyNode Is Nothing Then Exit Sub
        RaiseEvent SuperNodeClick(Me, New NodeClickEventArgs(MyNode, MyNode.Bounds, e.Location))
        RaiseEvent SuperNodeMouseUp(Me, New NodeMouseEventArgs(e, MyNode, MyNode.Bounds, e.Location))
    End Sub

    ''' <summary>
    ''' A report node takes a drop that offers a single data format; the format is kept for the
    ''' drop.
    ''' </summary>
    Protected Overridable Sub OnSuperTreeContainerDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim MyNode As StartPageNode = GetNodeAt(Me.StartPageContainer.PointToClient(New Point(e.X, e.Y)))
        Dim MyFormats() As String = e.Data.GetFormats()
        mvarFormatString = String.Empty
        e.Effect = DragDropEffects.None
        If MyNode Is Nothing OrElse MyFormats Is Nothing OrElse MyFormats.Length <> 1 Then Exit Sub
        If MyNode.Type <> SPNodeTypeEnum.Report AndAlso MyNode.Type <> SPNodeTypeEnum.ReportGroup Then Exit Sub
        mvarFormatString = MyFormats(0)
        e.Effect = DragDropEffects.Copy
        RaiseEvent SuperNodeDragOver(Me, New NodeDragEventArgs(e, MyNode, MyNode.Bounds, New Point(e.X, e.Y)))
    End Sub

    ''' <summary>
    ''' A drop on the node that DragOver accepted raises PropertyChanged with ItemDropped and the
    ''' dropped data.
    ''' </summary>
    Protected Overridable Sub OnSuperTreeContainerDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim MyNode As StartPageNode = GetNodeAt(Me.StartPageContainer.PointToClient(New Point(e.X, e.Y)))
        If MyNode Is Nothing OrElse String.IsNullOrEmpty(mvarFormatString) Then Exit Sub
        RaiseEvent SuperNodeDragDrop(Me, New NodeDragEventArgs(e, MyNode, MyNode.Bounds, New Point(e.X, e.Y)))
        RaiseEvent PropertyChanged(MyNode, PropertyEnum.ItemDropped, e.Data.GetData(mvarFormatString))
    End Sub

    Protected Sub AddNodeHandlers(ByVal MyLevel As StartPageLevel)
        For Each MyNode As StartPageNode In MyLevel.StartPageNodes
            AddHandler MyNode.PropertyChanged, AddressOf Me.OnNodePropertyChanged
        Next
    End Sub

    Protected Sub RemoveNodeHandlers(ByVal MyLevel As StartPageLevel)
        For Each MyNode As StartPageNode In MyLevel.StartPageNodes
            RemoveHandler MyNode.PropertyChanged, AddressOf Me.OnNodePropertyChanged
        Next
    End Sub

    ''' <summary>
    ''' Paints the page: the background from BackColor1 to BackColor2, then each level's nodes
    ''' with their captions (in the page's ForeColor where a node has none), moved by the scroll position.
    ''' </summary>
    Protected Overridable Sub OnStartPageContainerPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim MyArea As Rectangle = Me.StartPageContainer.ClientRectangle
        If MyArea.Width <= 0 OrElse MyArea.Height <= 0 Then Exit Sub

        Using MyBrush As New Drawing2D.LinearGradientBrush(MyArea, mvarBackColour1, mvarBackColour2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(MyBrush, MyArea)
        End Using
        If mvarSuperLevels Is Nothing Then Exit Sub

        e.Graphics.TranslateTransform(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
        For Each MyLevel As StartPageLevel In mvarSuperLevels
            DrawNodes(MyLevel, e)
            For Each MyNode As StartPageNode In MyLevel.StartPageNodes
                Using MyTextBrush As New SolidBrush(If(MyNode.ForeColor.IsEmpty, Me.ForeColor, MyNode.ForeColor))
                    Using MyFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                        e.Graphics.DrawString(MyNode.Caption, If(MyNode.Font, Me.NodeFont), MyTextBrush, MyNode.Bounds, MyFormat)
                    End Using
                End Using
            Next
        Next
        e.Graphics.ResetTransform()
    End Sub
End Class
