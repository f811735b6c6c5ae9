''' <summary>
''' Horizontal: the bar lies between panes stacked one over the other and moves up and down.
''' Vertical: it lies between panes side by side and moves left and right.
''' </summary>
Public Enum Direction
    Horizontal = 0
    Vertical = 1
End Enum

''' <summary>
''' A bar between two panes that the user drags to share the space between them. On mouse down it
''' asks its IResizeSource whether and where it may move, draws a tracking line while dragged, and
''' on mouse up hands the distance moved to EndResizeOperation.
''' </summary>
<System.ComponentModel.ToolboxItem(False)> _
Public Class ResizeBar
    Inherits Control

    Protected mvarResizeSource As IResizeSource
    Private mvarScreenBoundary As Rectangle
    Private mvarStartPoint As Point
    Private mvarTrackRect As Rectangle
    Private mvarResizing As Boolean

    Public Sub New(ByVal MySize As Integer, ByVal MyResizeSource As IResizeSource)
        MyBase.New()
        mvarResizeSource = MyResizeSource
        Me.Size = New Size(MySize, MySize)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        If Not MyResizeSource Is Nothing Then Me.BackColor = MyResizeSource.ResizeBarColor
    End Sub

    ''' <summary>
    ''' Follows the bar's shape: wider than high is Horizontal.
    ''' </summary>
    Public ReadOnly Property Direction() As Direction
        Get
            If Me.Width >= Me.Height Then Return Direction.Horizontal
            Return Direction.Vertical
        End Get
    End Property

    Public ReadOnly Property ResizeSource() As IResizeSource
        Get
            Return mvarResizeSource
        End Get
    End Property

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Me.Cursor = If(Me.Direction = Direction.Horizontal, Cursors.HSplit, Cursors.VSplit)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left OrElse mvarResizeSource Is Nothing Then Exit Sub
        If Not mvarResizeSource.CanResize(Me) Then Exit Sub
        mvarScreenBoundary = Me.RectangleToScreen(Me.ClientRectangle)
        If Not mvarResizeSource.StartResizeOperation(Me, mvarScreenBoundary) Then Exit Sub
        mvarResizing = True
        mvarStartPoint = Control.MousePosition
        mvarTrackRect = Rectangle.Empty
        Me.Capture = True
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not mvarResizing Then Exit Sub
        DrawTrackRect()
        mvarTrackRect = Me.RectangleToScreen(Me.ClientRectangle)
        mvarTrackRect.Offset(If(Me.Direction = Direction.Vertical, Delta(), 0), If(Me.Direction = Direction.Horizontal, Delta(), 0))
        DrawTrackRect()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not mvarResizing Then Exit Sub
        DrawTrackRect()
        mvarResizing = False
        Me.Capture = False
        mvarResizeSource.EndResizeOperation(Me, Delta())
    End Sub

    ''' <summary>
    ''' How far the mouse moved since the drag began, along the bar's axis of movement, with the
    ''' mouse held inside the boundary the source gave.
    ''' </summary>
    Private Function Delta() As Integer
        Dim MyPoint As Point = Control.MousePosition
        If Me.Direction = Direction.Horizontal Then
            Return Math.Min(Math.Max(MyPoint.Y, mvarScreenBoundary.Top), mvarScreenBoundary.Bottom) - mvarStartPoint.Y
        End If
        Return Math.Min(Math.Max(MyPoint.X, mvarScreenBoundary.Left), mvarScreenBoundary.Right) - mvarStartPoint.X
    End Function

    Private Sub DrawTrackRect()
        If mvarTrackRect.IsEmpty Then Exit Sub
        ControlPaint.FillReversibleRectangle(mvarTrackRect, Me.BackColor)
    End Sub
End Class
