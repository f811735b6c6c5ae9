#Region " Imports "
Imports Cydalio.Win.Controls.Editors
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
#End Region
#Region " CPPanel "
''' <summary>
''' Reuses the standard Panel toolbox icon.
''' </summary>
<ToolboxBitmap(GetType(System.Windows.Forms.Panel))> _
Public Class CPPanel
    Inherits System.Windows.Forms.Panel

#Region " Constants "
    ''' <summary>
    ''' The default text to be displayed
    ''' </summary>
    ''' <remarks></remarks>
    Protected Const DEFAULT_DISPLAY_TEXT As String = "SuperPanel"
    ''' <summary>
    ''' The maximum length of the display text
    ''' </summary>
    ''' <remarks></remarks>
    Protected Const DEFAULT_DISPLAY_TEXT_LENGTH As Integer = 4096
#End Region
#Region " User property variables"
    ''' <summary>
    ''' Primary background colour - also the 'flat' colour
    ''' </summary>
    ''' <remarks>With GradientMode set to None</remarks>
    Protected mvarBackColour1 As Color
    ''' <summary>
    ''' Second background colour
    ''' </summary>
    ''' <remarks>Only used when GradientMode <> None</remarks>
    Protected mvarBackColour2 As Color
    ''' <summary>
    ''' Gradient paint mode
    ''' </summary>
    Protected mvarGradientMode As LinearGradientMode
    ''' <summary>
    ''' Border style used when painting the control
    ''' </summary>
    Protected mvarBorderStyle As BorderStyle
    ''' <summary>
    ''' Border colour
    ''' </summary>
    Protected mvarBorderColour As Color
    ''' <summary>
    ''' Width of border
    ''' </summary>
    Protected mvarBorderWidth As Integer
    ''' <summary>
    ''' Roundness of the corners of the control
    ''' </summary>
    Protected mvarCurvature As Integer
    ''' <summary>
    ''' Display mode for corner curves
    ''' </summary>
    Protected mvarCurveMode As CornerCurveMode
#End Region
#Region " Control variables "
    ''' <summary>
    ''' Bounds of the free space into which the image and/or text can be drawn
    ''' </summary>
    Protected mvarDrawBounds As Rectangle
    ''' <summary>
    ''' Drawing bounds for the image (if any)
    ''' </summary>
    Protected mvarImageBounds As Rectangle
    ''' <summary>
    ''' Drawing bounds of the display text (if any)
    ''' </summary>
    Protected mvarTextBounds As Rectangle
    ''' <summary>
    ''' Imagelist holding the images
    ''' </summary>
    ''' <remarks></remarks>
    Protected mvarImageList As ImageList
    ''' <summary>
    ''' Image object
    ''' </summary>
    Protected mvarImage As Image
    ''' <summary>
    ''' Imagelist index of the image to use
    ''' </summary>
    Protected mvarImageIndex As Integer
#End Region
#Region " Initialisation "
    ''' <summary>
    ''' Sets the control styles used for painting
    ''' </summary>
    Private Sub SetDefaultControlStyles()
        ' AllPaintingInWmPaint with UserPaint skips the separate background erase, and
        ' OptimizedDoubleBuffer draws off screen. Together they avoid flicker when the gradient is
        ' repainted.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Allows a BackColor with an alpha component.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
#End Region
#Region " Property Editors "
    <Category("CPHeader"), _
    DefaultValue(GetType(System.Drawing.Color), "Window"), _
    Description("The primary background color used to display text and graphics in the control.")> _
    Public Property BackColor1() As Color
        Get
            Return mvarBackColour1
        End Get
        Set(ByVal Value As Color)
            ' Color equality also compares the colour name, so a named colour and the same ARGB
            ' value count as a change.
            If Not mvarBackColour1.Equals(Value) Then
                Dim MyOldValue As Object = mvarBackColour1
                mvarBackColour1 = Value
                ' The first argument is the PropertyEnum value of the property. The field already
                ' holds the new value when OnPropertyChanged runs.
                OnPropertyChanged(0, MyOldValue)
            End If
        End Set
    End Property
    <Category("CPHeader"), _
    DefaultValue(GetType(System.Drawing.Color), "Window"), _
    Description("The secondary background color used to paint the control.")> _
    Public Property BackColor2() As Color
        Get
            Return mvarBackColour2
        End Get
        Set(ByVal Value As Color)
            If Not mvarBackColour2.Equals(Value) Then
                Dim MyOldValue As Object = mvarBackColour2
                mvarBackColour2 = Value
                OnPropertyChanged(1, MyOldValue)
            End If
        End Set
    End Property
    <Category("CPHeader"), _
    DefaultValue(GetType(LinearGradientMode), "None"), _
    Description("The gradient direction used to paint the control.")> _
    Public Property GradientMode() As LinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            If mvarGradientMode <> Value Then
                Dim MyOldValue As Object = mvarGradientMode
                mvarGradientMode = Value
                OnPropertyChanged(2, MyOldValue)
            End If
        End Set
    End Property
    <Category("CPHeader"), _
    DefaultValue(GetType(BorderStyle), "None"), _
    Description("The border style used to paint the control.")> _
    Public Property BorderStyle() As BorderStyle
        Get
            Return mvarBorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            If mvarBorderStyle <> Value Then
                Dim MyOldValue As Object = mvarBorderStyle
                mvarBorderStyle = Value
                OnPropertyChanged(3, MyOldValue)
            End If
        End Set
    End Property
    <Category("CPHeader"), _
    DefaultValue(GetType(System.Drawing.Color), "WindowFrame"), _
    Description("The border color used to paint the control.")> _
    Public Property BorderColor() As Color
        Get
            Return mvarBorderColour
        End Get
        Set(ByVal Value As Color)
            If Not mvarBorderColour.Equals(Value) Then
                Dim MyOldValue As Object = mvarBorderColour
                mvarBorderColour = Value
                OnPropertyChanged(4, MyOldValue)
            End If
        End Set
    End Property
    <Category("CPHeader"), _
    DefaultValue(GetType(Integer), "1"), _
    Description("The width of the border used to paint the control.")> _
    Public Property BorderWidth() As Integer
        Get
            Return mvarBorderWidth
        End Get
        Set(ByVal Value As Integer)
            If mvarBorderWidth <> Value Then
                Dim MyOldValue As Object = mvarBorderWidth
                mvarBorderWidth = Value
                OnPropertyChanged(5, MyOldValue)
            End If
        End Set
    End Property
    <Category("Appearance"), _
    DefaultValue(GetType(Integer), "0"), _
    Description("The radius of the curve used to paint the corners of the control.")> _
    Public Property Curvature() As Integer
        Get
            Return mvarCurvature
        End Get
        Set(ByVal Value As Integer)
            If mvarCurvature <> Value Then
                Dim MyOldValue As Object = mvarCurvature
                mvarCurvature = Value
                OnPropertyChanged(6, MyOldValue)
            End If
        End Set
    End Property
    <Category("Appearance"), _
    DefaultValue(GetType(CornerCurveMode), "All"), _
    Description("The style of the curves to be drawn on the control.")> _
    Public Property CurveMode() As CornerCurveMode
        Get
            Return mvarCurveMode
        End Get
        Set(ByVal Value As CornerCurveMode)
            If mvarCurveMode <> Value Then
                Dim MyOldValue As Object = mvarCurveMode
                mvarCurveMode = Value
                OnPropertyChanged(7, MyOldValue)
            End If
        End Set
    End Property
    <Category("SuperPanel"), _
    Description("Imagelist")> _
    Public Overridable Property ImageList() As ImageList
        Get
            Return mvarImageList
        End Get
        Set(ByVal Value As ImageList)
            If Value IsNot Nothing Then
                Dim MyOldValue As Object = mvarImageList
                mvarImageList = Value
                ' Assigning Nothing leaves the current list in place.
                Me.Invalidate()
            End If
        End Set
    End Property
    <DefaultValue(GetType(System.Int32), "-1")> _
    <Editor(GetType(SuperNodeIconEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverterAttribute(GetType(ImageIndexConverter))> _
    Public Overridable Property ImageIndex() As Integer
        Get
            Return mvarImageIndex
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the drawing properties, the index repaints directly and does not call
            ' OnPropertyChanged.
            If mvarImageIndex <> Value Then
                Dim MyOldValue As Integer = mvarImageIndex
                mvarImageIndex = Value
                Me.Invalidate()
            End If
        End Set
    End Property
    Public Property Image() As Image
        Get
            Return mvarImage
        End Get
        Set(ByVal Value As Image)
            If Not (Value Is Nothing) Then
                mvarImage = Value
                Me.Invalidate()
            Else
                mvarImage = Nothing
                Me.Invalidate()
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property DrawBounds() As Rectangle
        Get
            Return mvarDrawBounds
        End Get
        Set(ByVal Value As Rectangle)
            ' Every path, fill and border is computed from this rectangle rather than from
            ' ClientRectangle. It must be set before painting, and setting it does not repaint.
            mvarDrawBounds = Value
        End Set
    End Property
#End Region
#Region " Protected functions "
    ''' <summary>
    ''' Proxy for the curvature which ensures the returned value is less than
    ''' 1/2 width or height of the drawn control.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly Property adjustedCurve() As Integer
        Get
            Dim AdjCurve As Integer
            Dim OutOfBounds As Boolean
            AdjCurve = 0
            ' With CurveMode None the radius stays 0, which makes GetPath build a plain rectangle.
            If mvarCurveMode <> CornerCurveMode.None Then
                ' Clamps the corner radius to half the width and then to half the height. For
                ' example, with DrawBounds of 100 x 30 and Curvature 20, the first check keeps 20
                ' and the second cuts it to 15, so a 30 pixel arc box still fits.
                OutOfBounds = (mvarCurvature > (mvarDrawBounds.Width / 2))
                If OutOfBounds Then
                    AdjCurve = DoubleToInt(mvarDrawBounds.Width / 2)
                Else
                    AdjCurve = mvarCurvature
                End If
                OutOfBounds = (AdjCurve > (mvarDrawBounds.Height / 2))
                If OutOfBounds Then AdjCurve = DoubleToInt(mvarDrawBounds.Height / 2)
            End If
            Return AdjCurve
        End Get
    End Property

    ''' <summary>
    ''' Builds the outline of the control, taking the border and corner curves into account
    ''' </summary>
    ''' <returns>Outline path of the control</returns>
    Private Function GetPath() As GraphicsPath
        Dim MyPath As GraphicsPath
        Dim MyOffset As Integer
        Dim MyDiameter As Integer
        Dim MyBottom As Integer
        Dim MyRight As Integer
        MyPath = New GraphicsPath()
        ' A 3D border is drawn as straight lines on the bounds, so curvature is never applied in
        ' this style.
        If mvarBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D Then
            MyPath.AddRectangle(mvarDrawBounds)
        Else
            Try
                Dim MyCurve As Integer = 0
                Dim MyBounds As Rectangle = mvarDrawBounds
                MyOffset = 0
                Select Case mvarBorderStyle
                    Case System.Windows.Forms.BorderStyle.None
                        MyCurve = adjustedCurve
                    Case System.Windows.Forms.BorderStyle.FixedSingle
                        If mvarBorderWidth > 1 Then
                            ' A pen stroke straddles the path, so insetting by half the border
                            ' width keeps the border inside the bounds. A width of 5 gives an
                            ' offset of 2.
                            MyOffset = DoubleToInt(Me.BorderWidth / 2)
                        End If
                        MyCurve = adjustedCurve
                End Select
                If MyCurve = 0 Then
                    ' A negative inflate shrinks the rectangle by the offset on every side.
                    MyPath.AddRectangle(Rectangle.Inflate(MyBounds, -MyOffset, -MyOffset))
                Else
                    MyRight = MyBounds.Width - 1 - MyOffset
                    MyBottom = MyBounds.Height - 1 - MyOffset
                    ' Uncurved corners still get a one pixel arc, so the four arcs stay chained
                    ' clockwise from the top right. The path joins consecutive arcs with straight
                    ' edges, and CloseFigure supplies the last edge.
                    MyDiameter = 1
                    'Top right corner
                    If (mvarCurveMode And CornerCurveMode.TopRight) <> 0 Then
                        ' AddArc takes the size of the bounding box, so the diameter is twice the
                        ' radius. A curvature of 10 gives a 20 x 20 box.
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyRight - MyDiameter, MyOffset, MyDiameter, MyDiameter, 270, 90)
                    'Bottom right corner
                    If (mvarCurveMode And CornerCurveMode.BottomRight) <> 0 Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyRight - MyDiameter, MyBottom - MyDiameter, MyDiameter, MyDiameter, 0, 90)
                    'Bottom left corner
                    If (mvarCurveMode And CornerCurveMode.BottomLeft) <> 0 Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyOffset, MyBottom - MyDiameter, MyDiameter, MyDiameter, 90, 90)
                    'Top left corner
                    If (mvarCurveMode And CornerCurveMode.TopLeft) <> 0 Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyOffset, MyOffset, MyDiameter, MyDiameter, 180, 90)
                    MyPath.CloseFigure()
                End If
            Catch ex As Exception
                ' If building the arcs fails, the plain bounds are added so DoPaint still has a
                ' path to fill.
                MyPath.AddRectangle(mvarDrawBounds)
            End Try
        End If
        Return MyPath
    End Function

#End Region
#Region " Protected Subs "
    ''' <summary>
    ''' Handler for the PropertyChanged event
    ''' </summary>
    ''' <remarks>Called after the new property value is set</remarks>
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As Integer, ByVal MyOldValue As Object)
        'Common property change handler (for drawing)
    End Sub

    ''' <summary>
    ''' Paints the background and border of the control
    ''' </summary>
    ''' <param name="e">Paint event arguments</param>
    Public Overridable Sub DoPaint(ByVal e As PaintEventArgs)
        Dim MyBrush As LinearGradientBrush
        Dim MyPath As GraphicsPath
        Dim MyRect As Rectangle
        Dim MyPen As Pen
        ' Antialiasing smooths the curved outline. DrawBorder3D switches it back to Default for
        ' crisp one pixel lines.
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        MyPath = GetPath()
        MyRect = mvarDrawBounds
        ' LinearGradientBrush rejects a rectangle with zero width or height, so an empty side is
        ' grown to 1 pixel for the brush only.
        If mvarDrawBounds.Width = 0 Then
            MyRect.Width += 1
        End If
        If mvarDrawBounds.Height = 0 Then
            MyRect.Height += 1
        End If
        If mvarGradientMode = LinearGradientMode.None Then
            ' Using the same colour at both ends gives a solid fill through the same brush type.
            ' The direction has no visible effect.
            MyBrush = New LinearGradientBrush(MyRect, mvarBackColour1, mvarBackColour1, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        Else
            ' The control's gradient enum is converted by numeric value, so its non-None members
            ' must keep the same values as the drawing enum.
            MyBrush = New LinearGradientBrush(MyRect, mvarBackColour1, mvarBackColour2, CType(mvarGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
        End If
        ' The fill is drawn before the border so the border stroke sits on top of it.
        e.Graphics.FillPath(MyBrush, MyPath)
        MyBrush.Dispose()
        Select Case mvarBorderStyle
            Case System.Windows.Forms.BorderStyle.FixedSingle
                MyPen = New Pen(mvarBorderColour, mvarBorderWidth)
                e.Graphics.DrawPath(MyPen, MyPath)
                MyPen.Dispose()
            Case System.Windows.Forms.BorderStyle.Fixed3D
                DrawBorder3D(e.Graphics, mvarDrawBounds)
        End Select
        MyBrush.Dispose()
        MyPath.Dispose()
    End Sub
#End Region
#Region " Shared functions "
    ''' <summary>
    ''' Replacement double to integer conversion
    ''' </summary>
    ''' <param name="value">Value to be converted</param>
    ''' <returns></returns>
    ''' <remarks>VS.Net converts 3.5 to 4 on the CInt function using banker's rounding; this
    ''' floors the value instead: 3.5 > 3, 2.5 > 2 instead of 4 and 2 respectively.</remarks>
    Public Shared Function DoubleToInt( _
        ByVal value As Double) As Integer
        ' Floors rather than rounds, so negative halves go down too: -1.5 becomes -2, and 5.5
        ' becomes 5.
        Return Decimal.ToInt32(Decimal.Floor(Decimal.Parse(value.ToString, Globalization.NumberStyles.Float)))
    End Function
    ''' <summary>
    ''' Draw 3D button style borders
    ''' </summary>
    ''' <param name="MyGraphics">Control's graphics object</param>
    ''' <param name="MyRectangle">Drawing bounds</param>
    ''' <remarks>Replacement code as ControlPaint.DrawBorder3D is unreliable</remarks>
    Public Shared Sub DrawBorder3D( _
        ByVal MyGraphics As Graphics, _
        ByVal MyRectangle As Rectangle)
        ' Dark lines on the top and left, with light lines on the bottom and right, give a sunken
        ' two pixel frame. Far edges come from Right and Bottom, so the bounds may sit at any offset.
        MyGraphics.SmoothingMode = SmoothingMode.Default
        'Outer colours
        MyGraphics.DrawLine(SystemPens.ControlDark, MyRectangle.X, MyRectangle.Y, MyRectangle.Right - 1, MyRectangle.Y)
        MyGraphics.DrawLine(SystemPens.ControlDark, MyRectangle.X, MyRectangle.Y, MyRectangle.X, MyRectangle.Bottom - 1)
        'Middle colours
        MyGraphics.DrawLine(SystemPens.ControlDarkDark, MyRectangle.X + 1, MyRectangle.Y + 1, MyRectangle.Right - 1, MyRectangle.Y + 1)
        MyGraphics.DrawLine(SystemPens.ControlDarkDark, MyRectangle.X + 1, MyRectangle.Y + 1, MyRectangle.X + 1, MyRectangle.Bottom - 1)
        'Inner "Face" colour
        MyGraphics.DrawLine(SystemPens.ControlLight, MyRectangle.X + 1, MyRectangle.Bottom - 2, MyRectangle.Right - 2, MyRectangle.Bottom - 2)
        MyGraphics.DrawLine(SystemPens.ControlLight, MyRectangle.Right - 2, MyRectangle.Y + 1, MyRectangle.Right - 2, MyRectangle.Bottom - 2)
        'Outer edge colours
        MyGraphics.DrawLine(SystemPens.ControlLightLight, MyRectangle.X, MyRectangle.Bottom - 1, MyRectangle.Right - 1, MyRectangle.Bottom - 1)
        MyGraphics.DrawLine(SystemPens.ControlLightLight, MyRectangle.Right - 1, MyRectangle.Y, MyRectangle.Right - 1, MyRectangle.Bottom - 1)
    End Sub
#End Region
#Region " Enums "
    ''' <summary>
    ''' Property enumerations
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PropertyEnum As Integer
        ''' <summary>
        ''' These values are the numbers passed to OnPropertyChanged, so they must stay in step with
        ''' the property setters.
        ''' </summary>
        BackColor1 = 0
        BackColor2 = 1
        GradientMode = 2
        BorderStyle = 3
        BorderColor = 4
        BorderWidth = 5
        Curvature = 6
        CurveMode = 7
    End Enum
#End Region
End Class
#End Region
