Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Drawing
Imports System.Drawing.Drawing2D

<ToolboxItem(False), Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), DesignTimeVisible(False)> _
Public Class CPComponent
    Inherits System.ComponentModel.Component


#Region "Enumerations"

    ''' <summary>
    ''' The values are passed to OnPropertyChanged as plain integers, and derived elements branch on
    ''' them. Renumbering a member changes what they receive. Text members start at 11 and icon
    ''' members at 21, leaving room in each group.
    ''' </summary>
    Public Enum PropertyEnum
        BackColor1
        BackColor2
        GradientMode
        BorderStyle
        BorderColor
        BorderWidth
        Curvature
        CurveMode
        'Text Properties
        Font = 11
        ForeColor = 12
        Text = 13
        'Icon Properties
        ImageList = 21
        ImageIndex = 22
        Image = 23
    End Enum

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass calls this class's own parameterless constructor, so all defaults and the font
        ' setup are applied before the component is added.
        MyClass.New()

        ' Adding to the container lets the container dispose this component along with the others
        ' it holds.
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Initialize Control Defaults
        mvarBackColour1 = System.Drawing.SystemColors.Control
        mvarBackColour2 = System.Drawing.SystemColors.Control
        mvarGradientMode = LinearGradientMode.None
        mvarBorderStyle = BorderStyle.None
        mvarBorderColour = System.Drawing.SystemColors.WindowFrame
        mvarBorderWidth = 1
        mvarCurvature = 0
        mvarCurveMode = CornerCurveMode.All

        'This call is required by the Component Designer.
        InitializeComponent()

        'Icon Properties
        mvarImageIndex = -1

        'Icon Size
        mvarImageHeight = 16
        mvarImageWidth = 16
        mvarImageGapLeftExtra = 2
        mvarImageGapRightExtra = 2
        mvarImageGapTopExtra = 2
        mvarImageGapBottomExtra = 2

        mvarText = DEFAULT_DISPLAY_TEXT
        mvarForeColor = System.Drawing.SystemColors.ControlText
        mvarImage = Nothing
        mvarImageList = Nothing
        mvarTag = Nothing

        'Font Definitions
        Me.DefineHeaderFont(New Drawing.Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point))
    End Sub

    Public Sub New(ByVal MyText As String, ByVal MyFont As Font)
        MyBase.New()

        mvarBackColour1 = System.Drawing.SystemColors.Control
        mvarBackColour2 = System.Drawing.SystemColors.Control
        mvarGradientMode = LinearGradientMode.None
        mvarBorderStyle = BorderStyle.None
        mvarBorderColour = System.Drawing.SystemColors.WindowFrame
        mvarBorderWidth = 1
        mvarCurvature = 0
        mvarCurveMode = CornerCurveMode.All

        InitializeComponent()

        'Icon Properties
        mvarImageIndex = -1

        'Icon Size
        mvarImageHeight = 16
        mvarImageWidth = 16
        mvarImageGapLeftExtra = 2
        mvarImageGapRightExtra = 2
        mvarImageGapTopExtra = 2
        mvarImageGapBottomExtra = 2

        mvarText = MyText
        mvarForeColor = System.Drawing.SystemColors.ControlText
        mvarImage = Nothing
        mvarImageList = Nothing
        mvarTag = Nothing

        'Font Definitions
        Me.DefineHeaderFont(MyFont)
    End Sub


    ''' <summary>
    ''' MyImage is stored as given, and ImageIndex stays -1, so HasImage depends only on whether
    ''' MyImage is Nothing.
    ''' </summary>
    Public Sub New(ByVal MyText As String, ByVal MyFont As Font, ByVal MyImage As Image)
        MyBase.new()

        mvarBackColour1 = System.Drawing.SystemColors.Control
        mvarBackColour2 = System.Drawing.SystemColors.Control
        mvarGradientMode = LinearGradientMode.None
        mvarBorderStyle = BorderStyle.None
        mvarBorderColour = System.Drawing.SystemColors.WindowFrame
        mvarBorderWidth = 1
        mvarCurvature = 0
        mvarCurveMode = CornerCurveMode.All

        InitializeComponent()

        'Icon Properties
        mvarImageIndex = -1

        'Icon Size
        mvarImageHeight = 16
        mvarImageWidth = 16
        mvarImageGapLeftExtra = 2
        mvarImageGapRightExtra = 2
        mvarImageGapTopExtra = 2
        mvarImageGapBottomExtra = 2

        mvarText = MyText
        mvarForeColor = System.Drawing.SystemColors.ControlText
        mvarImage = MyImage
        mvarImageList = Nothing
        mvarTag = Nothing

        Me.DefineHeaderFont(MyFont)
    End Sub
    ''' <summary>
    ''' Clean up any resources being used
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' An exception from disposing the container is swallowed, so Dispose does not throw from
        ' here. The base disposal still runs in Finally in every case.
        Try
            If disposing Then

                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If

        Catch ex As Exception

        Finally
            'Underlying classes that have been inherited should execute the code below...
            MyBase.Dispose(disposing)

        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Protected Const DEFAULT_DISPLAY_TEXT As String = "CPComponent"
    Protected Const DEFAULT_DISPLAY_TEXT_LENGTH As Integer = 4096
    Protected mvarBackColour1 As System.Drawing.Color
    Protected mvarBackColour2 As System.Drawing.Color
    Protected mvarGradientMode As LinearGradientMode
    Protected mvarBorderStyle As Windows.Forms.BorderStyle
    Protected mvarBorderColour As System.Drawing.Color
    Protected mvarBorderWidth As Integer
    Protected mvarCurvature As Integer
    Protected mvarCurveMode As CornerCurveMode

    'Icon Properties
    Protected mvarImage As Image
    Protected mvarImageList As ImageList
    Protected mvarTag As Object
    ''' <summary>
    ''' -1 means no entry is chosen from the image list.
    ''' </summary>
    Protected mvarImageIndex As Integer
    ''' <summary>
    ''' Set only by DefineHeaderFont, from the font's Height.
    ''' </summary>
    Protected mvarTextHeight As Integer
    Protected mvarImageHeight As Integer
    Protected mvarImageWidth As Integer
    Protected mvarImageGapTopExtra As Integer
    Protected mvarImageGapBottomExtra As Integer
    Protected mvarImageGapLeftExtra As Integer
    Protected mvarImageGapRightExtra As Integer

    'Font Properties
    Protected mvarFont As Font
    Protected mvarForeColor As System.Drawing.Color
    Protected mvarText As String

    Protected Overridable Sub DefineHeaderFont(ByVal MyHeaderFont As Font)
        Dim TextExtraLines As Integer
        Dim HasParsedImage As Boolean

        'Set the Font property and calculate any differences between 
        'the text height and the image height
        mvarFont = MyHeaderFont
        ' MyHeaderFont must not be Nothing, because its Height is read here. mvarImageHeight must
        ' already hold its final value, since the gaps are worked out from it.
        mvarTextHeight = MyHeaderFont.Height
        ' When the image is at least as tall as the text, there is nothing to centre, so both
        ' vertical gaps are cleared. Either way, top gap + image height + bottom gap equals the
        ' larger of the two heights.
        HasParsedImage = (mvarImageHeight >= mvarTextHeight)

        If (HasParsedImage) Then
            mvarImageGapTopExtra = 0
            mvarImageGapBottomExtra = 0
        Else
            TextExtraLines = mvarTextHeight - mvarImageHeight
            'Vertically centre the image against the text
            mvarImageGapTopExtra = CInt(TextExtraLines / 2)
            ' CInt rounds halves to even, so the odd pixel usually goes to the bottom. For
            ' example, text height 21 and image 16 give 5 spare, top 2 (from 2.5) and bottom 3;
            ' text height 23 gives 7 spare, top 4 (from 3.5) and bottom 3.
            mvarImageGapBottomExtra = TextExtraLines - mvarImageGapTopExtra
        End If
    End Sub

    ''' <summary>
    ''' Converts a double value into its integer equivalent
    ''' </summary>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Protected Overloads Overridable Function DoubleToInt(ByVal value As Double) As Integer
        ' Decimal.Floor rounds toward negative infinity, so 2.7 gives 2 and -2.7 gives -3, unlike
        ' CInt, which rounds to the nearest integer.
        Return CInt(Decimal.Floor(Decimal.Parse(value.ToString(), Globalization.NumberStyles.Float)))
    End Function

    ''' <summary>
    ''' Draw a 3D effect border
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub DrawBorder3D(ByVal MyGraphics As Graphics, ByVal MyRectangle As Rectangle)
        ' Each edge is drawn as two one-pixel lines: dark shades on the top and left, light shades
        ' on the bottom and right, which gives a sunken look.
        MyGraphics.SmoothingMode = SmoothingMode.Default

        'Top left set of lines
        'Solid line across the top
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlDark, MyRectangle.X, MyRectangle.Y, MyRectangle.Right - 1, MyRectangle.Y)
        'Solid line down the left
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlDark, MyRectangle.X, MyRectangle.Y, MyRectangle.X, MyRectangle.Bottom - 1)

        'Inner lines of the top left
        'Solid line across the top
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, MyRectangle.X + 1, MyRectangle.Y + 1, MyRectangle.Right - 1, MyRectangle.Y + 1)
        'Solid line down the left
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, MyRectangle.X + 1, MyRectangle.Y + 1, MyRectangle.X + 1, MyRectangle.Bottom - 1)

        'Inner lines of the bottom right
        'Bottom line
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlLight, MyRectangle.X + 1, MyRectangle.Bottom - 2, MyRectangle.Right - 2, MyRectangle.Bottom - 2)
        'Right Line
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlLight, MyRectangle.Right - 2, MyRectangle.Y + 1, MyRectangle.Right - 2, MyRectangle.Bottom - 2)

        'Bottom Right set of lines
        'Bottom line
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, MyRectangle.X, MyRectangle.Bottom - 1, MyRectangle.Right - 1, MyRectangle.Bottom - 1)
        'Right Line
        MyGraphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, MyRectangle.Right - 1, MyRectangle.Y, MyRectangle.Right - 1, MyRectangle.Bottom - 1)
    End Sub

    ''' <summary>
    ''' Empty hook so a host can ask the component to paint into its PaintEventArgs; derived
    ''' elements supply the drawing.
    ''' </summary>
    Public Overridable Sub InvokePaint(ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
    ''' <summary>
    ''' Build a graphics path (area) to draw the control inside
    ''' </summary>
    ''' <returns><seealso cref="System.Drawing.Drawing2D.GraphicsPath">Drawing2DDrawing2D.GraphicsPath</seealso></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetGraphicsPath() As System.Drawing.Drawing2D.GraphicsPath
        'Intentionally Empty
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws the optional image
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub DrawPicture(ByVal g As Graphics)
        'Intentionally Empty
    End Sub

    Protected Overridable Sub DrawText(ByVal g As Graphics)
        'Intentionally Empty
    End Sub
#Region "Properties"
    ''' <summary>
    ''' The primary background color used to display text and graphics in the control.
    ''' </summary>
    ''' <value>Color</value>
    ''' <remarks></remarks>
    <Description("The primary background color used to display text and graphics in the control."), _
    Category("CPComponent"), _
    DefaultValue(GetType(System.Drawing.Color), "Control")> Public Property BackColor1() As System.Drawing.Color
        Get
            Return mvarBackColour1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            ' Color.Equals also compares whether a colour is a named or system colour, so a system
            ' colour and an ARGB colour with the same components count as different and still
            ' raise a notification.
            fChanged = Not mvarBackColour1.Equals(value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarBackColour1
                mvarBackColour1 = value
                OnPropertyChanged(PropertyEnum.BackColor1, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The secondary background color used to paint the control.
    ''' </summary>
    ''' <value>Color</value>
    ''' <remarks></remarks>
    <Description("The secondary background color used to paint the control."), _
    Category("CPComponent"), _
    DefaultValue(GetType(System.Drawing.Color), "Control")> Public Property BackColor2() As System.Drawing.Color
        Get
            Return mvarBackColour2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not mvarBackColour2.Equals(value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarBackColour2
                mvarBackColour2 = value
                OnPropertyChanged(PropertyEnum.BackColor2, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The gradient direction used to paint the control.
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(GetType(LinearGradientMode), "None"), _
    Category("CPComponent"), _
    Description("The gradient direction used to paint the control.")> Public Property GradientMode() As LinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal value As LinearGradientMode)

            Dim lngOldValue As Object
            Dim fChanged As Boolean

            ' Enum and integer properties compare by value; the colour properties use Equals
            ' instead.
            fChanged = Not (mvarGradientMode = value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarGradientMode
                mvarGradientMode = value
                OnPropertyChanged(PropertyEnum.GradientMode, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The border style used to paint the control.
    ''' </summary>
    ''' <remarks>
    ''' This property determines whether the control is displayed without a border, with a
    ''' single-line border, or with a three-dimensional border.
    ''' </remarks>
    <DefaultValue(GetType(Windows.Forms.BorderStyle), "None"), _
    Category("CPComponent"), _
    Description("The border style used to paint the control.")> Public Property BorderStyle() As Windows.Forms.BorderStyle
        Get
            Return mvarBorderStyle
        End Get
        Set(ByVal value As Windows.Forms.BorderStyle)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not (mvarBorderStyle = value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarBorderStyle
                mvarBorderStyle = value
                OnPropertyChanged(PropertyEnum.BorderStyle, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The border color used to paint the control.
    ''' </summary>
    ''' <remarks></remarks>
    <Description("The border color used to paint the control."), _
    Category("CPComponent"), _
    DefaultValue(GetType(System.Drawing.Color), "WindowFrame")> Public Property BorderColor() As System.Drawing.Color
        Get
            Return mvarBorderColour
        End Get
        Set(ByVal value As System.Drawing.Color)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not mvarBorderColour.Equals(value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarBorderColour
                mvarBorderColour = value
                OnPropertyChanged(PropertyEnum.BorderColor, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The width of the border used to paint the control.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks></remarks>
    <Description("The width of the border used to paint the control."), _
    Category("CPComponent"), _
    DefaultValue(GetType(Integer), "1")> Public Property BorderWidth() As Integer
        Get
            Return mvarBorderWidth
        End Get
        Set(ByVal value As Integer)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            'If the value passed is different to the stores value 
            fChanged = Not (mvarBorderWidth = value)

            'if there is a change in value, then trigger the OnPropertyChanged procedure and 
            'redraw completecontrol
            If fChanged = True Then
                lngOldValue = mvarBorderWidth
                mvarBorderWidth = value

                OnPropertyChanged(PropertyEnum.BorderWidth, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The radius of the curve used to paint the corners of the control.
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(GetType(Integer), "0"), _
    Category("Appearance"), _
    Description("The radius of the curve used to paint the corners of the control.")> Public Property Curvature() As Integer
        Get
            Return mvarCurvature
        End Get
        Set(ByVal value As Integer)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not (mvarCurvature = value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarCurvature
                mvarCurvature = value

                OnPropertyChanged(PropertyEnum.Curvature, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The style of the curves to be drawn on the control.
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("The style of the curves to be drawn on the control.")> Public Property CurveMode() As CornerCurveMode
        Get
            Return mvarCurveMode
        End Get
        Set(ByVal value As CornerCurveMode)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not (mvarCurveMode = value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarCurveMode
                mvarCurveMode = value
                OnPropertyChanged(PropertyEnum.CurveMode, lngOldValue)
            End If
        End Set
    End Property
    Public Property Font() As Font
        Get
            Font = mvarFont
        End Get
        Set(ByVal value As Font)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            'Compare fonts, different font names, sizes and style values
            fChanged = Not mvarFont.Equals(value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarFont
                mvarFont = value
                ' DefineHeaderFont stores the font again and recomputes the vertical image gaps,
                ' so it must run before the notification for the change to see the new gaps.
                Me.DefineHeaderFont(value)
                OnPropertyChanged(PropertyEnum.Font, lngOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text color used to paint the control.
    ''' </summary>
    ''' <remarks></remarks>
    <Description("The text color used to paint the control."), _
    Category("CPComponent"), _
    DefaultValue(GetType(System.Drawing.Color), "ControlText")> Public Property ForeColor() As System.Drawing.Color
        Get
            Return mvarForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            fChanged = Not mvarForeColor.Equals(value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarForeColor
                mvarForeColor = value
                OnPropertyChanged(PropertyEnum.ForeColor, lngOldValue)
            End If
        End Set
    End Property

    Public Property ImageList() As ImageList
        Get
            Return mvarImageList
        End Get
        Set(ByVal value As ImageList)
            Dim lngOldValue As Object
            Dim fChanged As Boolean

            ' Only a non-Nothing list is stored. Assigning Nothing leaves the current list in
            ' place and raises no notification.
            fChanged = (value IsNot Nothing)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                lngOldValue = mvarImageList
                mvarImageList = value
                OnPropertyChanged(PropertyEnum.ImageList, lngOldValue)
            End If
        End Set
    End Property
    Public Property Text() As String
        Get
            Return mvarText
        End Get
        Set(ByVal value As String)
            Dim lngOldValue As String

            lngOldValue = mvarText
            mvarText = value
            OnPropertyChanged(PropertyEnum.Text, lngOldValue)

        End Set
    End Property

    <TypeConverter(GetType(System.Windows.Forms.ImageIndexConverter)), _
    Editor(GetType(CPComponentIconEditor), GetType(UITypeEditor)), _
    DefaultValue(GetType(Integer), "-1")> Public Property ImageIndex() As Integer
        Get
            Return mvarImageIndex
        End Get
        Set(ByVal value As Integer)
            Dim lngOldValue As Integer
            Dim fChanged As Boolean

            ' The index is not checked against the image list, so any integer is accepted here.
            fChanged = Not (mvarImageIndex = value)

            'if there is a change in value, then trigger the OnPropertyChanged
            'procedure and Redraw complete control
            If fChanged = True Then
                ' Store the previous index before overwriting so the notification can report it.
                lngOldValue = mvarImageIndex
                mvarImageIndex = value
                OnPropertyChanged(PropertyEnum.ImageIndex, lngOldValue)
            End If

        End Set
    End Property

    Public Property Image() As Image
        Get
            Image = mvarImage
        End Get
        Set(ByVal value As Image)
            Dim lngOldValue As Image

            lngOldValue = mvarImage
            ' Unlike the other setters, this always notifies, even when the same image is assigned
            ' again.
            mvarImage = value

            OnPropertyChanged(PropertyEnum.Image, lngOldValue)
        End Set
    End Property

    Public Property Tag() As Object
        Get
            Tag = mvarTag
        End Get
        Set(ByVal value As Object)
            ' Tag is for caller data only and never triggers OnPropertyChanged.
            mvarTag = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Any adjustments to the dimensions of the GraphicsPath object.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable ReadOnly Property adjustedCurve() As Integer
        Get
            Dim fltCurve As Integer = 0

            ' The base type makes no corner adjustment; derived elements override this to shrink
            ' or grow the curve.
            Return fltCurve
        End Get
    End Property


    ''' <summary>
    ''' Provides changes to the components properties
    ''' </summary>
    ''' <param name="MyProperty"></param>
    ''' <param name="MyOldValue"></param>
    ''' <remarks>
    ''' This replaces the Redraw procedure, where changes to properties required the complete control to be redrawn
    ''' </remarks>
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As Integer, ByVal MyOldValue As Object)
        'Intentionally Empty
    End Sub

    ''' <summary>
    ''' Gets the height needed for a line, allowing for the image and its gaps.
    ''' </summary>
    ''' <returns>Integer</returns>
    Friend Overridable Function GetTextHeight() As Integer
        Dim intTotal As Integer, tlngHeight As Integer

        'at least one line
        tlngHeight = 1

        'Make place for the top gap of the image
        tlngHeight = tlngHeight + mvarImageGapTopExtra

        'Account for the height of the image
        tlngHeight = tlngHeight + mvarImageHeight

        'Make allowance for the base of the image
        tlngHeight = tlngHeight + mvarImageGapBottomExtra

        tlngHeight = tlngHeight + 1
        tlngHeight = tlngHeight + 1

        intTotal = 1
        intTotal = intTotal + tlngHeight
        intTotal = intTotal + 1

        ' The result is the image row (top gap + image + bottom gap) plus 5 fixed pixels. With the
        ' gaps from DefineHeaderFont this is the larger of text and image height plus 5, e.g. 16 +
        ' 5 = 21 when the font is not taller than the image.
        GetTextHeight = intTotal

    End Function


    ''' <summary>
    ''' Determines whether the object has an image or not.
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Friend Overridable Function HasImage() As Boolean

        ' An assigned Image takes precedence. Otherwise an image exists only when a list is set
        ' and ImageIndex is 0 or more, so the default of -1 means no list image.
        If (Me.Image Is Nothing) Then

            If (Me.ImageList Is Nothing) Then
                HasImage = False
            Else

                If (Me.ImageIndex < 0) Then

                    HasImage = False
                Else

                    HasImage = True
                End If
            End If
        Else
            HasImage = True
        End If

    End Function
End Class
