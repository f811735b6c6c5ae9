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
    ''' with their captions, moved by the scroll position.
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
                Using MyTextBrush As New SolidBrush(MyNode.ForeColor)
                    Using MyFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                        e.Graphics.DrawString(MyNode.Caption, If(MyNode.Font, Me.NodeFont), MyTextBrush, MyNode.Bounds, MyFormat)
                    End Using
                End Using
            Next
        Next
        e.Graphics.ResetTransform()
    End Sub
End Class
