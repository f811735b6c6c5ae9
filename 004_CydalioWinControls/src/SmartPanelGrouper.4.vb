' Gives the grouper a border color and four child offsets, each of which repaints through
' DesignInvalidate only when its value actually changes, and implements the resize-source contract
' that ResizeBar calls. A resize bar is one of the grouper's own children and sits between two
' SmartPanelViewer siblings. StartResizeOperation finds those neighbours by Controls order and
' returns the screen rectangle the bar may travel in. EndResizeOperation finds the same neighbours
' again and passes the drag delta to DeltaPaneSpace. Both need a viewer on each side of the bar;
' otherwise start returns False and end does nothing.
#Region "Imports"

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Drawing.Design
Imports Cydalio.Common.Constants


#End Region

Partial Public Class SmartPanelGrouper
    Inherits Control
    Implements Common.ISuperToolTip, Common.IColorSchema, IResizeSource, Common.ILicense, System.ComponentModel.ISupportInitialize, IControlOffset, IDrawBorder

#Region "Declarations"

#End Region

#Region "Properties"

    Public Property DrawBorderColor() As Color Implements IDrawBorder.DrawBorderColor
        Get
            Return mvarDrawBorderColor
        End Get
        Set(ByVal Value As Color)
            ' Equals compares the full ARGB and name, so setting the same color again causes no
            ' repaint.
            Dim bInvalidate As Boolean = Not mvarDrawBorderColor.Equals(Value)
            If bInvalidate Then
                mvarDrawBorderColor = Value
                DesignInvalidate()
            End If
        End Set
    End Property


    Public Property ControlBottomOffset() As Integer Implements IControlOffset.ControlBottomOffset
        Get
            Return mvarControlBottomOffset
        End Get
        Set(ByVal Value As Integer)
            ' The offset is stored whether or not it changed; only the repaint depends on the
            ' comparison.
            Dim bInvalidate As Boolean = (mvarControlBottomOffset <> Value)
            mvarControlBottomOffset = Value
            If (bInvalidate) Then DesignInvalidate()

        End Set
    End Property

    Public Property ControlLeftOffset() As Integer Implements IControlOffset.ControlLeftOffset
        Get
            Return mvarControlLeftOffset
        End Get
        Set(ByVal Value As Integer)
            Dim bInvalidate As Boolean = (mvarControlLeftOffset <> Value)
            mvarControlLeftOffset = Value
            If (bInvalidate) Then DesignInvalidate()

        End Set
    End Property

    Public Property ControlRightOffset() As Integer Implements IControlOffset.ControlRightOffset
        Get
            Return mvarControlRightOffset
        End Get
        Set(ByVal Value As Integer)
            Dim bInvalidate As Boolean = (mvarControlRightOffset <> Value)
            mvarControlRightOffset = Value
            If (bInvalidate) Then DesignInvalidate()

        End Set
    End Property

    Public Property ControlTopOffset() As Integer Implements IControlOffset.ControlTopOffset
        Get
            Return mvarControlTopOffset
        End Get
        Set(ByVal Value As Integer)
            Dim bInvalidate As Boolean = (mvarControlTopOffset <> Value)
            mvarControlTopOffset = Value
            If (bInvalidate) Then DesignInvalidate()
        End Set
    End Property

    ''' <summary>
    ''' oColor is never assigned, so the getter yields the default Color structure, Color.Empty.
    ''' </summary>
    Public ReadOnly Property BackgroundColor() As Color Implements IResizeSource.BackgroundColor
        Get
            Dim oColor As Color
            Return oColor
        End Get
    End Property


    ''' <summary>
    ''' Every bar is allowed to resize, whatever its position.
    ''' </summary>
    Public Function CanResize(ByVal bar As Cydalio.Win.Controls.ResizeBar) As Boolean Implements IResizeSource.CanResize
        Return True
    End Function


    Public Sub EndResizeOperation(ByVal MySuperResizeBar As Cydalio.Win.Controls.ResizeBar, ByVal delta As Integer) Implements IResizeSource.EndResizeOperation
        Dim oNextControl As SmartPanelViewer
        ' The neighbours are the children just before and after the bar in Controls order, not the
        ' nearest ones on screen.
        Dim iChildIndex As Integer = Me.Controls.IndexOf(MySuperResizeBar)
        Dim bMoveDown As Boolean
        Dim oPreviousControl As SmartPanelViewer

        oPreviousControl = Nothing
        oNextControl = Nothing

        ' The type test is exact (GetType Is), so a class derived from SmartPanelViewer does not
        ' count as a neighbour.
        bMoveDown = Me.Controls(iChildIndex - 1) IsNot Nothing AndAlso Me.Controls(iChildIndex - 1).GetType Is GetType(SmartPanelViewer)

        If (bMoveDown) Then
            oPreviousControl = Me.Controls(iChildIndex - 1)
        End If

        ' bMoveDown is reused here as a plain flag for the following sibling; it says nothing
        ' about direction.
        bMoveDown = Me.Controls(iChildIndex + 1) IsNot Nothing AndAlso Me.Controls(iChildIndex + 1).GetType Is GetType(SmartPanelViewer)

        If (bMoveDown) Then
            oNextControl = Me.Controls(iChildIndex + 1)
        End If

        ' A bar at either end of a row of viewers has only one neighbour, and then no space is
        ' moved.
        bMoveDown = oPreviousControl IsNot Nothing AndAlso oNextControl IsNot Nothing

        If Not (bMoveDown) Then
            Exit Sub
        End If

        ' DeltaPaneSpace receives both viewers, the bar and the signed delta reported by the bar.
        DeltaPaneSpace(oPreviousControl, oNextControl, MySuperResizeBar, delta)
    End Sub


    Public ReadOnly Property ResizeBarColor() As Color Implements IResizeSource.ResizeBarColor
        Get
            Dim oColor As Color
            ' Any schema value not listed falls back to the NET2003 color.
            Select Case ColorSchema
                Case ColorSchemaEnum.NET2003
                    oColor = NET2003ResizeBarColor
                Case ColorSchemaEnum.VS2005
                    oColor = VS2005ResizeBarColor
                Case ColorSchemaEnum.VS2008
                    oColor = VS2008ResizeBarColor
                Case ColorSchemaEnum.Office2003
                    oColor = Office2003ResizeBarColor
                Case ColorSchemaEnum.Office2007
                    oColor = Office2007ResizeBarColor
                Case ColorSchemaEnum.Office2010
                    oColor = Office2010ResizeBarColor
                Case Else
                    oColor = NET2003ResizeBarColor
            End Select
            Return oColor
        End Get
    End Property


    Public ReadOnly Property ResizeBarVector() As Integer Implements IResizeSource.ResizeBarVector
        Get
            ' iVector is never assigned, so the vector is always 0.
            Dim iVector As Integer
            Return iVector
        End Get
    End Property


    ''' <summary>
    ''' MyScreenBoundary is an output in screen coordinates; it is left untouched when the method
    ''' returns False.
    ''' </summary>
    Public Function StartResizeOperation(ByVal MySuperResizeBar As Cydalio.Win.Controls.ResizeBar, ByRef MyScreenBoundary As System.Drawing.Rectangle) As Boolean Implements IResizeSource.StartResizeOperation
        Dim iIndex As Integer
        Dim oNextControl As SmartPanelViewer
        Dim oPreviousControl As SmartPanelViewer
        Dim bMoveable As Boolean
        Dim oRec As New Rectangle
        Dim oPrevRec As New Rectangle
        Dim bMoveDown As Boolean

        oPreviousControl = Nothing
        oNextControl = Nothing

        iIndex = Me.Controls.IndexOf(MySuperResizeBar)

        bMoveDown = Me.Controls(iIndex - 1) IsNot Nothing AndAlso Me.Controls(iIndex - 1).GetType Is GetType(SmartPanelViewer)

        If (bMoveDown) Then
            oPreviousControl = Me.Controls(iIndex - 1)
        End If

        bMoveDown = Me.Controls(iIndex + 1) IsNot Nothing AndAlso Me.Controls(iIndex + 1).GetType Is GetType(SmartPanelViewer)

        If (bMoveDown) Then
            oNextControl = Me.Controls(iIndex + 1)
        End If

        bMoveDown = oPreviousControl IsNot Nothing AndAlso oNextControl IsNot Nothing

        If Not (bMoveDown) Then
            Return bMoveable
        End If

        oPrevRec = oPreviousControl.RectangleToScreen(oPreviousControl.ClientRectangle)
        oRec = oNextControl.RectangleToScreen(oNextControl.ClientRectangle)

        ' The limit starts as the grouper's whole client area in screen coordinates and is then
        ' narrowed to span the two neighbours.
        MyScreenBoundary = Me.RectangleToScreen(Me.ClientRectangle)

        ' For any other direction value the whole client area stays as the boundary and the method
        ' still returns True.
        Select Case mvarPanelDirection
            Case PanelDirectionEnum.Vertical
                ' Setting Y keeps Height, so Bottom shifts down; the next line subtracts that
                ' shifted overshoot. Example: grouper Y=100, Height=300, previous top 120, next
                ' bottom 380: Y becomes 124, Bottom becomes 424, Height becomes 300-(424-380)=256
                ' so Bottom is 380, then 252 so Bottom is 376.
                MyScreenBoundary.Y = oPrevRec.Y + 4
                MyScreenBoundary.Height = MyScreenBoundary.Height - (MyScreenBoundary.Bottom - oRec.Bottom)
                MyScreenBoundary.Height = MyScreenBoundary.Height - 4
            Case PanelDirectionEnum.Horizontal
                ' Same trimming on the horizontal axis: 4 px inside the previous viewer's left
                ' edge and 4 px inside the next viewer's right edge.
                MyScreenBoundary.X = oPrevRec.X + 4
                MyScreenBoundary.Width = MyScreenBoundary.Width - (MyScreenBoundary.Right - oRec.Right)
                MyScreenBoundary.Width = MyScreenBoundary.Width - 4
        End Select

        bMoveable = True

        Return bMoveable
    End Function

    Public ReadOnly Property Style() As VisualStyle Implements IResizeSource.Style
        Get

        End Get
    End Property

#End Region

End Class
