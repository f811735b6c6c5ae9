' Paints a header strip for a CPComponent-derived control and keeps its layout, indicator flags
' and popup menu. Setting DrawBounds runs CalculateHeaderBounds, which splits the header into
' image, text, busy and error rectangles held in the mvar fields; the painters read those
' rectangles, so layout must be computed before painting. Only the DrawBounds setter recomputes
' the layout here, so changes to Indent, ImagePositionLeft, ShowBusy or ShowError reach the
' rectangles only when DrawBounds is assigned again. InvokePaint picks a painter from
' SuperHeaderType: a preset gradient set drawn by DrawHeader, the skin colour painter, or a plain
' back colour fill. Property setters raise PropertyChanged so the host can react, and Dispose
' releases the lazily created popup menu through CleanupAll.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Partial Public Class CPHeader
    Inherits CPComponent

    '   Property identifiers passed along with the property changed event
    Public Enum HeaderPropertyEnum
        ''' <summary>
        ''' These numbers travel as the integer MyProperty argument of PropertyChanged, so listeners
        ''' compare against them; changing a value changes what every handler receives.
        ''' </summary>
        ImagePosition = 31
        Indent = 32
        HeaderType = 331
        ShowBusy = 441
        ShowError = 500
    End Enum


    ''' <summary>
    ''' Container created by InitializeComponent and disposed in Dispose after the popup menu is
    ''' released.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Runs CleanupAll and disposes the container only on an explicit dispose; the Finally makes
    ''' sure the base class is disposed even if that cleanup throws.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Me.CleanupAll()
                If Not Me.components Is Nothing Then
                    Me.components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '   Expose property changed event just like button/popmenu
    '
    '   Fire when some property changes
    Public Delegate Sub PropChangeHandler(ByVal MyHeader As CPHeader, ByVal MyProperty As Integer, ByVal MyOldValue As Object)

    ''' <summary>
    ''' Raised through OnPropertyChanged with this header, a property identifier and the old value;
    ''' the ShowBusy, ShowError and SuperHeaderType setters pass Nothing as the old value, so
    ''' listeners must read the new state from the property.
    ''' </summary>
    Public Event PropertyChanged As PropChangeHandler


#Region " Properties "

#Region "Local Variables"

    ''' <summary>
    ''' Pixels added before the image or text on the left, used only by CalculateHeaderBounds.
    ''' </summary>
    Protected mvarIndent As Integer
    Protected mvarImagePositionLeft As Boolean
    ''' <summary>
    ''' Filled by CalculateHeaderBounds from mvarDrawBounds; the painters skip the image or text
    ''' when its width is 0.
    ''' </summary>
    Protected mvarImageBounds As Rectangle
    Protected mvarTextBounds As Rectangle
    ''' <summary>
    ''' Whole header rectangle, set through DrawBounds; every other bounds field is derived from it.
    ''' </summary>
    Protected mvarDrawBounds As Rectangle
    ''' <summary>
    ''' Empty unless ShowBusy was true at the last layout; DrawBusy insets it and draws nothing if
    ''' too small.
    ''' </summary>
    Protected mvarBusyBounds As Rectangle
    Protected mvarErrorBounds As Rectangle

    '   Let the header support the tool tip
    Private mvarToolTip As String

    '   Record Popup menu so we can set it to nothing when we shutdown
    Private WithEvents mvarPopupMenu As ContextMenuStrip


    '   Allow control to act as a UltraOutlookBar Header
    '       Default is false = Normals Header
    Private mvarSuperHeaderType As SuperHeaderTypeEnum
    '   Only managed by control that uses it - does NOT do anything itself
    '       Use Busy/Error state properties in derived control if you want more flexibility.
    '       Purpose of these is a simple show/hide busy/error indicators
    '
    '   Returns true if we are to show the busy indicator
    Private mvarShowBusy As Boolean

    '   Returns true if we are to show the error indicator
    Private mvarShowError As Boolean

    '   Holds extra text to be displayed after the header text
    Private mvarExtraText As String

#End Region 'Local Variables "

    '   Allow user to define some extra text
    '       Drawn after the header text
    '
    Public Property ExtraText() As String
        Get
            '   Never hand back Nothing
            If (String.IsNullOrEmpty(mvarExtraText)) Then
                ' The empty string is stored back, so later reads and the DrawText test never see
                ' Nothing.
                mvarExtraText = String.Empty
            End If

            ExtraText = mvarExtraText
        End Get
        Set(ByVal value As String)
            Dim OldExtraText As String

            ' The previous value is captured before the overwrite so listeners get what was there
            ' before.
            OldExtraText = mvarExtraText
            ' There is no equality check here, so every assignment raises PropertyChanged, with
            ' the identifier 13, which is not among the HeaderPropertyEnum values.
            mvarExtraText = value

            '   Do a refresh
            OnPropertyChanged(13, OldExtraText)
        End Set
    End Property

    '   Show/hide the busy indicator
    '       Showing or hiding it always clears the error indicator
    <Browsable(False)> _
    Public Property ShowBusy() As Boolean
        Get
            ShowBusy = mvarShowBusy
        End Get
        Set(ByVal value As Boolean)
            ' Leaving early on an unchanged value means repeated assignments raise no event and do
            ' not touch the error flag.
            If mvarShowBusy = value Then
                '   Nothing to do
                Exit Property
            End If

            mvarShowBusy = value
            ' Any change to the busy flag clears the error flag, so through these setters at most
            ' one indicator is on at a time.
            mvarShowError = False

            OnPropertyChanged(HeaderPropertyEnum.ShowBusy, Nothing)
        End Set
    End Property

    '   Show/hide the error indicator
    '       Showing or hiding it always clears the busy indicator
    <Browsable(False)> _
    Public Property ShowError() As Boolean
        Get
            ShowError = mvarShowError
        End Get
        Set(ByVal value As Boolean)
            ' As with ShowBusy, an unchanged value raises nothing and leaves the busy flag alone.
            If (mvarShowError = value) Then
                '   Nothing to do
                Exit Property
            End If

            mvarShowError = value
            ' Any change to the error flag clears the busy flag, keeping the two indicators
            ' exclusive.
            mvarShowBusy = False

            OnPropertyChanged(HeaderPropertyEnum.ShowError, Nothing)
        End Set
    End Property

    <Category("CPHeader"), Description("Position of the image ,either left or right")> _
    Public Property ImagePositionLeft() As Boolean
        Get
            Return mvarImagePositionLeft
        End Get
        Set(ByVal Value As Boolean)
            ' Unchanged values exit before the event is raised.
            If mvarImagePositionLeft = Value Then Exit Property

            mvarImagePositionLeft = Value

            ' Because the value just changed, Not Value is the previous setting, e.g. setting True
            ' sends False as the old value.
            OnPropertyChanged(HeaderPropertyEnum.ImagePosition, Not Value)
        End Set
    End Property

    <Description("determines the position of text and image from left or right."), Category("CPHeader")> _
    Public Property Indent() As Integer
        Get
            Return mvarIndent
        End Get
        Set(ByVal Value As Integer)
            Dim tmpIndent As Integer
            If mvarIndent = Value Then Exit Property

            ' The old indent is kept so it can be handed to listeners after the field is
            ' overwritten.
            tmpIndent = mvarIndent
            mvarIndent = Value

            OnPropertyChanged(HeaderPropertyEnum.Indent, tmpIndent)
        End Set
    End Property

    <Category("CPHeader"), Description("determines the position of text and image from left or right.")> _
    Public Property SuperHeaderType() As SuperHeaderTypeEnum
        Get
            Return mvarSuperHeaderType
        End Get
        Set(ByVal Value As SuperHeaderTypeEnum)
            ' Unchanged type raises no event; a real change raises HeaderType with no old value,
            ' leaving repaint to the listener.
            If mvarSuperHeaderType = Value Then
                Exit Property
            End If

            mvarSuperHeaderType = Value

            OnPropertyChanged(HeaderPropertyEnum.HeaderType, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Busy marker square as of the last CalculateHeaderBounds, or Rectangle.Empty when it was
    ''' hidden then.
    ''' </summary>
    Public ReadOnly Property Busybounds() As Rectangle
        Get
            Busybounds = mvarBusyBounds
        End Get
    End Property


    ''' <summary>
    ''' Error marker square as of the last CalculateHeaderBounds, or Rectangle.Empty when it was
    ''' hidden then.
    ''' </summary>
    Public ReadOnly Property Errorbounds() As Rectangle
        Get
            Errorbounds = mvarErrorBounds
        End Get
    End Property

    ''' <summary>
    ''' The only entry that recomputes layout: assigning it, even with the same rectangle, reruns
    ''' CalculateHeaderBounds.
    ''' </summary>
    Public Property DrawBounds() As Rectangle
        Get
            DrawBounds = mvarDrawBounds
        End Get
        Set(ByVal Value As Rectangle)
            ' Stored before the layout runs because CalculateHeaderBounds reads mvarDrawBounds.
            mvarDrawBounds = Value
            '   Do a refresh
            CalculateHeaderBounds()
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property PopupMenu() As ContextMenuStrip
        Get
            '   Create the menu on first use
            If mvarPopupMenu Is Nothing Then
                ' Reading this property creates the menu when none exists, so any read (including
                ' one after CleanupAll) yields a usable menu.
                mvarPopupMenu = New ContextMenuStrip

                '   Make header context menu font size larger
                mvarPopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            End If

            Return mvarPopupMenu
        End Get
    End Property

    '   Property to hold the Tooltip Information
    Public Property ToolTip() As String
        Get
            Return mvarToolTip
        End Get
        Set(ByVal value As String)
            mvarToolTip = value
        End Set
    End Property

#End Region  ' " Properties "

    '   Fire event
    Protected Overrides Sub OnPropertyChanged(ByVal MyProperty As Integer, ByVal MyOldValue As Object)
        ' Forwards the identifier and old value to PropertyChanged with this header as sender.
        RaiseEvent PropertyChanged(Me, MyProperty, MyOldValue)
    End Sub

    '   Handle min/max for header - is same as for a button
    Protected Overrides ReadOnly Property adjustedCurve() As Integer
        Get
            ' Starts at 0, so with no curve mode GetGraphicsPath gets 0 and builds a plain
            ' rectangle.
            Dim MyCurve As Integer = 0

            '   Make sure all border types can curve corner
            If (mvarCurveMode <> CornerCurveMode.None) Then
                ' Clamps the curve radius to half the width and then half the height so opposite
                ' arcs cannot overlap; e.g. width 100, height 20, curvature 15 gives 15 after the
                ' width test and 10 after the height test.
                If (mvarCurvature > mvarDrawBounds.Width / 2) Then
                    MyCurve = DoubleToInt(mvarDrawBounds.Width / 2)
                Else
                    MyCurve = mvarCurvature
                End If

                If (MyCurve > mvarDrawBounds.Height / 2) Then
                    MyCurve = DoubleToInt(mvarDrawBounds.Height / 2)
                End If
            End If

            adjustedCurve = MyCurve
        End Get
    End Property

    '''<summary>
    ''' This will draw the header using the skin colour schema
    '''</summary>
    Private Sub InvokePaintByColorSchema(ByVal e As PaintEventArgs)

        Dim HasBorder As Boolean
        Dim BorderColour As Color
        Dim StartColour As Color
        Dim EndColour As Color
        Dim MyRectangle As Rectangle

        ' Defaults used when SuperHeaderType is not one of the six skin types: caption system
        ' colours and a silver border colour.
        StartColour = SystemColors.InactiveCaption
        EndColour = SystemColors.ActiveCaption
        BorderColour = SkinColorConstants.Border_Silver_Active()
        HasBorder = False

        Select Case Me.SuperHeaderType
            ' Active skin types use a two-colour gradient and set a border colour; the inactive
            ' ones keep HasBorder False.
            Case SuperHeaderTypeEnum.SHT_Blue_Active
                StartColour = SkinColorConstants.BackColor_Blue_Active()
                EndColour = SkinColorConstants.BackColor_Blue_Active2()
                BorderColour = SkinColorConstants.Border_Blue_Active()
                HasBorder = True
            Case SuperHeaderTypeEnum.SHT_Blue_InActive
                StartColour = SkinColorConstants.BackColor_Blue_InActive()
                ' Start and end colours are the same here, so the gradient brush yields a flat
                ' fill; SHT_Black_InActive does the same.
                EndColour = SkinColorConstants.BackColor_Blue_InActive()
            Case SuperHeaderTypeEnum.SHT_Silver_Active
                StartColour = SkinColorConstants.BackColor_Silver_Active()
                EndColour = SkinColorConstants.BackColor_Silver_Active2()
                HasBorder = True
                BorderColour = SkinColorConstants.Border_Silver_Active()
            Case SuperHeaderTypeEnum.SHT_Silver_InActive
                StartColour = SkinColorConstants.BackColor_Silver_InActive()
                EndColour = SkinColorConstants.BackColor_Silver_InActive2()
            Case SuperHeaderTypeEnum.SHT_Black_Active
                StartColour = SkinColorConstants.BackColor_Black_Active()
                EndColour = SkinColorConstants.BackColor_Black_Active2()
                HasBorder = True
                BorderColour = SkinColorConstants.Border_Black_Active()
            Case SuperHeaderTypeEnum.SHT_Black_InActive
                StartColour = SkinColorConstants.BackColor_Black_InActive()
                EndColour = SkinColorConstants.BackColor_Black_InActive()
        End Select

        With e.Graphics
            ' Anti-aliasing smooths the curved path edges drawn by FillPath.
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' The outline comes from GetGraphicsPath and is disposed when the Using block ends.
            Using MyPath As Drawing2D.GraphicsPath = Me.GetGraphicsPath()
                ' Make sure we have a rectangle specified
                MyRectangle = Me.mvarDrawBounds
                ' A zero width or height is bumped to 1 because a LinearGradientBrush cannot be
                ' built on a rectangle with no width or height.
                If (Me.mvarDrawBounds.Width = 0) Then MyRectangle.Width += 1
                If (Me.mvarDrawBounds.Height = 0) Then MyRectangle.Height += 1

                ' Fill path with background colour - use linear gradient if required
                If (Me.mvarGradientMode = LinearGradientMode.None) Then
                    ' Unlike the plain painter, a gradient mode of None still blends StartColour
                    ' into EndColour, vertically.
                    Using brushBack As New Drawing2D.LinearGradientBrush(MyRectangle, StartColour, EndColour, Drawing2D.LinearGradientMode.Vertical)
                        .FillPath(brushBack, MyPath)
                    End Using
                Else
                    ' Any other mode is handed straight to the brush as its direction.
                    Using brushBack As New Drawing2D.LinearGradientBrush(MyRectangle, StartColour, EndColour, Me.mvarGradientMode)
                        .FillPath(brushBack, MyPath)
                    End Using
                End If

                ' Just add a quick border
                If (HasBorder) Then
                    Using MyPen As New Pen(BorderColour, 1)
                        ' The rectangle starts at 0,0 rather than at the draw bounds' origin, and
                        ' the size less one keeps the right and bottom pen edges inside the
                        ' header.
                        .DrawRectangle(MyPen, 0, 0, MyRectangle.Width - 1, MyRectangle.Height - 1)
                    End Using
                Else
                    Using MyPen As New Pen(BorderColour, 1)
                        .DrawRectangle(MyPen, 0, 0, MyRectangle.Width - 1, MyRectangle.Height - 1)
                    End Using
                End If
            End Using
        End With

        ' Get the image first and then Text later
        If (Me.mvarImageBounds.Width > 0) Then Me.DrawPicture(e.Graphics)
        ' Image then text, and the markers last so they are painted over anything already in their
        ' squares.
        If (Me.mvarTextBounds.Width > 0) Then Me.DrawText(e.Graphics)
        If (Me.ShowBusy) Then Me.DrawBusy(e.Graphics)
        If (Me.ShowError) Then Me.DrawError(e.Graphics)

    End Sub

    '''<summary>
    ''' This will draw the header according to its type
    '''</summary>
    Public Overrides Sub InvokePaint(ByVal e As PaintEventArgs)

        Dim MyRectangle As Rectangle
        Dim MyBrush As Drawing2D.LinearGradientBrush

        ' SHT_None and the designers' types after SHT_Office2 take the plain back colour painter.
        ' Any other type not listed in the Select below paints nothing.
        If (Me.SuperHeaderType <> SuperHeaderTypeEnum.SHT_None AndAlso Me.SuperHeaderType <= SuperHeaderTypeEnum.SHT_Office2) Then

            ' Zero sizes are bumped to 1 before any painter builds a gradient brush on them.
            MyRectangle = Me.mvarDrawBounds
            If (Me.mvarDrawBounds.Width = 0) Then MyRectangle.Width += 1
            If (Me.mvarDrawBounds.Height = 0) Then MyRectangle.Height += 1

            ' Draw header according to type
            Select Case Me.SuperHeaderType

                ' Blue Header
                Case SuperHeaderTypeEnum.SHT_Blue

                    ' Each preset builds a CPGradientColors from ten colours and passes it to
                    ' DrawHeader(e, colours); the Using block releases it once painting is done.
                    Using myGradBlue As New CPGradientColors _
                        (Color.FromArgb(255, 255, 251), Color.FromArgb(196, 235, 255), _
                        Color.FromArgb(173, 219, 255), Color.FromArgb(193, 229, 255), _
                        Color.FromArgb(227, 239, 255), Color.FromArgb(196, 221, 255), _
                        Color.FromArgb(173, 209, 255), Color.FromArgb(193, 219, 255), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        ' This overload fills the back colours first, then the preset's inside and
                        ' fill layers, then image, text and markers.
                        Me.DrawHeader(e, myGradBlue)
                    End Using

                    ' Second Blue Header
                Case SuperHeaderTypeEnum.SHT_Blue2

                    Using myGradBlue2 As New CPGradientColors _
                        (Color.FromArgb(193, 219, 255), Color.FromArgb(59, 155, 255), _
                        Color.FromArgb(173, 219, 255), Color.FromArgb(193, 229, 255), _
                        Color.FromArgb(227, 239, 255), Color.FromArgb(59, 135, 255), _
                        Color.FromArgb(49, 106, 197), Color.FromArgb(59, 128, 237), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, myGradBlue2)
                    End Using

                    ' Silver Header
                Case SuperHeaderTypeEnum.SHT_Silver

                    Using mygradsilv As New CPGradientColors _
                        (Color.FromArgb(255, 255, 251), Color.FromArgb(201, 228, 228), _
                        Color.FromArgb(135, 194, 194), Color.FromArgb(177, 216, 216), _
                        Color.FromArgb(240, 255, 240), Color.FromArgb(183, 213, 181), _
                        Color.FromArgb(143, 188, 139), Color.FromArgb(164, 201, 160), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradsilv)
                    End Using


                    ' Red Header
                Case SuperHeaderTypeEnum.SHT_Red

                    Using mygradred As New CPGradientColors _
                        (Color.FromArgb(250, 226, 226), Color.FromArgb(240, 135, 128), _
                        Color.FromArgb(249, 198, 198), Color.FromArgb(224, 97, 97), _
                        Color.FromArgb(251, 221, 221), Color.FromArgb(240, 135, 128), _
                        Color.FromArgb(178, 34, 34), Color.FromArgb(240, 128, 128), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradred)
                    End Using


                    ' Yellow Header
                Case SuperHeaderTypeEnum.SHT_Yellow

                    Using mygradyell As New CPGradientColors _
                        (Color.FromArgb(255, 255, 251), Color.FromArgb(255, 249, 227), _
                        Color.FromArgb(255, 242, 201), Color.FromArgb(255, 248, 181), _
                        Color.FromArgb(255, 252, 229), Color.FromArgb(255, 235, 166), _
                        Color.FromArgb(255, 213, 103), Color.FromArgb(255, 228, 145), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradyell)
                    End Using


                    ' Khaki Header
                Case SuperHeaderTypeEnum.SHT_KHAKI

                    Using mygradkhaki As New CPGradientColors _
                        (Color.FromArgb(240, 230, 140), Color.FromArgb(215, 196, 28), _
                        Color.FromArgb(245, 239, 180), Color.FromArgb(221, 224, 0), _
                        Color.FromArgb(255, 255, 221), Color.FromArgb(189, 183, 107), _
                        Color.FromArgb(166, 159, 74), Color.FromArgb(187, 181, 104), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradkhaki)
                    End Using


                    ' Gold Header
                Case SuperHeaderTypeEnum.SHT_Gold

                    Using mygradgold As New CPGradientColors _
                        (Color.FromArgb(255, 232, 166), Color.FromArgb(255, 213, 101), _
                        Color.FromArgb(255, 232, 98), Color.FromArgb(236, 204, 241), _
                        Color.FromArgb(255, 242, 170), Color.FromArgb(255, 213, 101), _
                        Color.FromArgb(218, 165, 32), Color.FromArgb(255, 215, 0), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradgold)
                    End Using


                ' The last two colours, (160,188,228) and (121,153,194), are the same in every
                ' preset here and in the back-colour overload of DrawHeader.
                Case SuperHeaderTypeEnum.SHT_OfficeXP
                    Using mygradxp As New CPGradientColors _
                        (Color.FromArgb(158, 207, 207), Color.FromArgb(99, 177, 177), _
                        Color.FromArgb(135, 194, 194), Color.FromArgb(177, 216, 216), _
                        Color.FromArgb(240, 255, 240), Color.MediumSeaGreen, _
                        Color.FromArgb(0, 176, 88), Color.FromArgb(0, 183, 91), Color.FromArgb(160, 188, 228), _
                        Color.FromArgb(121, 153, 194))

                        Me.DrawHeader(e, mygradxp)
                    End Using
                Case SuperHeaderTypeEnum.SHT_Office2
                    Using mygrada2 As New CPGradientColors(Color.FromArgb(233, 218, 197), Color.FromArgb(210, 180, 140), Color.FromArgb(240, 231, 217), Color.FromArgb(243, 235, 224), Color.FromArgb(245, 235, 224), Color.FromArgb(188, 143, 84), Color.FromArgb(139, 103, 54), Color.FromArgb(181, 134, 70), Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                        Me.DrawHeader(e, mygrada2)
                    End Using

                Case SuperHeaderTypeEnum.SHT_Gray
                    Using MyGradGray As New CPGradientColors(Color.FromArgb(228, 228, 228), Color.FromArgb(196, 196, 196), Color.FromArgb(216, 216, 216), Color.FromArgb(221, 221, 221), Color.FromArgb(244, 244, 244), Color.FromArgb(205, 205, 205), Color.FromArgb(192, 192, 192), Color.FromArgb(197, 197, 197), Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                        Me.DrawHeader(e, MyGradGray)
                    End Using

                Case SuperHeaderTypeEnum.SHT_Olive
                    Using MyGradOlive As New CPGradientColors(Color.FromArgb(224, 224, 224), Color.FromArgb(153, 153, 153), Color.FromArgb(178, 178, 178), Color.FromArgb(187, 187, 187), Color.FromArgb(239, 239, 239), Color.FromArgb(98, 98, 98), Color.FromArgb(89, 89, 89), Color.FromArgb(106, 106, 106), Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                        Me.DrawHeader(e, MyGradOlive)
                    End Using
                Case SuperHeaderTypeEnum.SHT_Blue3 'Navy Blue
                    Using mygradp3 As New CPGradientColors(Color.FromArgb(176, 196, 222), Color.FromArgb(128, 159, 202), Color.FromArgb(198, 213, 232), Color.FromArgb(207, 219, 235), Color.FromArgb(237, 241, 248), Color.FromArgb(70, 130, 180), Color.FromArgb(60, 113, 155), Color.FromArgb(70, 131, 181), Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))
                        Me.DrawHeader(e, mygradp3)
                    End Using
                Case SuperHeaderTypeEnum.SHT_None
                    Exit Sub

                    ' Skin colour schema headers
                Case SuperHeaderTypeEnum.SHT_Blue_Active, SuperHeaderTypeEnum.SHT_Blue_InActive, _
                     SuperHeaderTypeEnum.SHT_Silver_Active, SuperHeaderTypeEnum.SHT_Silver_InActive, _
                     SuperHeaderTypeEnum.SHT_Black_Active, SuperHeaderTypeEnum.SHT_Black_InActive
                    ' The skin types paint their own background, border, image, text and markers
                    ' in InvokePaintByColorSchema.
                    Me.InvokePaintByColorSchema(e)
            End Select

        Else

            With e.Graphics
                ' Plain painter: fills the outline path with the back colours, draws the chosen
                ' border, then image and text.
                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                Using MyPath As Drawing2D.GraphicsPath = Me.GetGraphicsPath()
                    ' Make sure we have a rectangle specified
                    MyRectangle = Me.mvarDrawBounds
                    If (Me.mvarDrawBounds.Width = 0) Then MyRectangle.Width += 1
                    If (Me.mvarDrawBounds.Height = 0) Then MyRectangle.Height += 1

                    ' Fill path with background colour - use linear gradient if required
                    If (Me.mvarGradientMode = LinearGradientMode.None) Then
                        ' With no gradient both ends use mvarBackColour1, which gives a solid
                        ' fill.
                        MyBrush = New Drawing2D.LinearGradientBrush(MyRectangle, Me.mvarBackColour1, Me.mvarBackColour1, Drawing2D.LinearGradientMode.Vertical)
                    Else
                        ' Otherwise the fill blends mvarBackColour1 into mvarBackColour2 in the
                        ' configured direction.
                        MyBrush = New Drawing2D.LinearGradientBrush(MyRectangle, Me.mvarBackColour1, Me.mvarBackColour2, Me.mvarGradientMode)
                    End If
                    .FillPath(MyBrush, MyPath)
                    ' The brush is released by hand because it is created in one of two branches
                    ' outside a Using block.
                    MyBrush.Dispose()

                    ' Draw the border
                    Select Case Me.mvarBorderStyle
                        Case BorderStyle.FixedSingle
                            ' The border is stroked along the same path as the fill;
                            ' GetGraphicsPath has already inset that path by half a wide pen so
                            ' the stroke stays inside the bounds.
                            Using MyPen As New Pen(Me.mvarBorderColour, Me.mvarBorderWidth)
                                .DrawPath(MyPen, MyPath)
                            End Using
                        Case BorderStyle.Fixed3D
                            ' Fixed3D paints its own border over the draw bounds, matching the
                            ' plain rectangle GetGraphicsPath returns for this style.
                            Me.DrawBorder3D(e.Graphics, Me.mvarDrawBounds)
                        Case BorderStyle.None
                    End Select
                End Using
            End With

            ' Get the image first and then Text later
            If (Me.mvarImageBounds.Width > 0) Then Me.DrawPicture(e.Graphics)
            ' This branch draws no busy or error markers; only DrawHeader(e, colours) and the skin
            ' painter draw them.
            If (Me.mvarTextBounds.Width > 0) Then Me.DrawText(e.Graphics)

        End If
    End Sub

    '''<summary>
    ''' Builds the outline of the header, honouring the curved corners
    '''</summary>
    Protected Overrides Function GetGraphicsPath() As Drawing2D.GraphicsPath

        ' The caller owns the returned path and must dispose it, as both painters do with Using.
        Dim MyPath As New Drawing2D.GraphicsPath

        ' Fixed3D always gets a square-cornered rectangle of the full draw bounds.
        If (Me.mvarBorderStyle = BorderStyle.Fixed3D) Then
            MyPath.AddRectangle(Me.mvarDrawBounds)
        Else
            Try
                Dim MyCurve As Integer = 0
                Dim MyRectangle As Rectangle = Me.mvarDrawBounds
                Dim MyOffset As Integer = 0

                Select Case Me.mvarBorderStyle
                    Case BorderStyle.None
                        MyCurve = Me.adjustedCurve
                    Case BorderStyle.FixedSingle
                        ' A pen wider than 1 pixel is centred on the path, so the path moves in by
                        ' half the width; e.g. width 4 gives an offset of 2.
                        If (Me.mvarBorderWidth > 1) Then
                            MyOffset = Me.DoubleToInt(Me.BorderWidth / 2)
                        End If
                        MyCurve = Me.adjustedCurve
                    Case BorderStyle.Fixed3D
                End Select

                ' With no curve the rectangle shrinks by the offset on each side; bounds 100 by 20
                ' with offset 2 become 96 by 16, starting 2 pixels in.
                If (MyCurve = 0) Then
                    MyPath.AddRectangle(Rectangle.Inflate(MyRectangle, -MyOffset, -MyOffset))
                Else
                    ' Right and bottom are measured from 0,0 using width and height, so the curved
                    ' outline is laid out with its top-left at the origin plus the offset.
                    Dim MyRight As Integer = MyRectangle.Width - 1 - MyOffset
                    Dim MyBottom As Integer = MyRectangle.Height - 1 - MyOffset
                    Dim MyDiameter As Integer = 1

                    ' Top right corner
                    If ((Me.mvarCurveMode And CornerCurveMode.TopRight) <> 0) Then
                        ' A corner set in mvarCurveMode gets an arc as wide as twice the clamped
                        ' curve; any other corner gets a 1-pixel arc, which looks square.
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    ' Arcs are added clockwise from top right; the path joins each arc to the next
                    ' with a straight edge. With width 100, height 20 and curve 10, this arc's box
                    ' is 20 by 20 at x 79, y 0.
                    MyPath.AddArc(MyRight - MyDiameter, MyOffset, MyDiameter, MyDiameter, 270, 90)

                    ' Bottom right corner
                    If ((Me.mvarCurveMode And CornerCurveMode.BottomRight) <> 0) Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyRight - MyDiameter, MyBottom - MyDiameter, MyDiameter, MyDiameter, 0, 90)

                    ' Bottom left corner
                    If ((Me.mvarCurveMode And CornerCurveMode.BottomLeft) <> 0) Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyOffset, MyBottom - MyDiameter, MyDiameter, MyDiameter, 90, 90)

                    ' Top left corner
                    If ((Me.mvarCurveMode And CornerCurveMode.TopLeft) <> 0) Then
                        MyDiameter = MyCurve * 2
                    Else
                        MyDiameter = 1
                    End If
                    MyPath.AddArc(MyOffset, MyOffset, MyDiameter, MyDiameter, 180, 90)

                    ' Closing the figure draws the last edge from the top-left arc back to the
                    ' top-right arc.
                    MyPath.CloseFigure()
                End If
            Catch ex As Exception
                ' Any failure while building the arcs falls back to the full draw bounds
                ' rectangle, so painting still gets an outline.
                MyPath.AddRectangle(Me.mvarDrawBounds)
            End Try
        End If

        Return MyPath
    End Function

    '''<summary>
    ''' Splits the draw bounds into the header's parts: after the indent the image (at the right
    ''' end when ImagePositionLeft is off), the text in the rest, and at the right end the busy and
    ''' error markers, each a square as high as the header, taken from the text only when shown.
    '''</summary>
    Protected Overridable Sub CalculateHeaderBounds()
        Dim MyBounds As Rectangle = mvarDrawBounds
        ' Each marker is a square whose side equals the header height.
        Dim MyMarker As Integer = MyBounds.Height
        Dim MyImageWidth As Integer = 0
        Dim MyRight As Integer = MyBounds.Right

        ' The image slot holds both gaps, the image width and 4 spare pixels; with no image it
        ' stays 0 and the text takes the space.
        If Me.HasImage() Then MyImageWidth = mvarImageGapLeftExtra + mvarImageWidth + mvarImageGapRightExtra + 4

        ' The error square takes the far right, and the right edge moves in so a busy square sits
        ' to its left; e.g. X 0, width 200, height 24 and only busy shown gives busy at 176 to 200
        ' and a right edge of 176.
        mvarErrorBounds = If(Me.ShowError, New Rectangle(MyRight - MyMarker, MyBounds.Y, MyMarker, MyMarker), Rectangle.Empty)
        If Me.ShowError Then MyRight -= MyMarker
        mvarBusyBounds = If(Me.ShowBusy, New Rectangle(MyRight - MyMarker, MyBounds.Y, MyMarker, MyMarker), Rectangle.Empty)
        If Me.ShowBusy Then MyRight -= MyMarker

        If mvarImagePositionLeft Then
            ' With the image on the left it starts after the indent, 2 pixels and the left gap;
            ' continuing the example with indent 5, a 16-pixel image and no gaps, the slot is 20
            ' and the image starts at x 7.
            mvarImageBounds = New Rectangle(MyBounds.X + mvarIndent + 2 + mvarImageGapLeftExtra, MyBounds.Y, If(MyImageWidth > 0, mvarImageWidth, 0), MyBounds.Height)
            ' Text starts after indent, slot and 2 pixels and runs to the reduced right edge: x
            ' 27, width 149 in the example; Math.Max keeps a crowded header at width 0 so the text
            ' is skipped.
            mvarTextBounds = New Rectangle(MyBounds.X + mvarIndent + MyImageWidth + 2, MyBounds.Y, System.Math.Max(0, MyRight - MyBounds.X - mvarIndent - MyImageWidth - 2), MyBounds.Height)
        Else
            ' With the image on the right its slot ends at the reduced right edge, so it sits just
            ' left of any markers; in the example the image starts at x 156 and the text runs from
            ' x 7 with width 149.
            mvarImageBounds = New Rectangle(MyRight - MyImageWidth + mvarImageGapLeftExtra, MyBounds.Y, If(MyImageWidth > 0, mvarImageWidth, 0), MyBounds.Height)
            mvarTextBounds = New Rectangle(MyBounds.X + mvarIndent + 2, MyBounds.Y, System.Math.Max(0, MyRight - MyImageWidth - MyBounds.X - mvarIndent - 2), MyBounds.Height)
        End If
    End Sub

    '''<summary>
    ''' The busy marker: an hourglass-like pair of triangles in the busy bounds.
    '''</summary>
    Protected Overridable Sub DrawBusy(ByVal g As Graphics)
        ' A 4-pixel inset keeps the glyph off the edges; a 24-pixel square becomes 16 by 16, and a
        ' square of 8 or less draws nothing.
        Dim MyRectangle As Rectangle = Rectangle.Inflate(mvarBusyBounds, -4, -4)
        If MyRectangle.Width <= 0 OrElse MyRectangle.Height <= 0 Then Exit Sub
        ' Integer division puts the centre on a whole pixel; both triangles meet there.
        Dim MyCentre As New Point(MyRectangle.X + MyRectangle.Width \ 2, MyRectangle.Y + MyRectangle.Height \ 2)
        Using MyBrush As New SolidBrush(Me.mvarForeColor)
            ' The top triangle points down from the top edge and the bottom one points up from the
            ' bottom edge, forming an hourglass in the fore colour.
            g.FillPolygon(MyBrush, New Point() {New Point(MyRectangle.Left, MyRectangle.Top), New Point(MyRectangle.Right, MyRectangle.Top), MyCentre})
            g.FillPolygon(MyBrush, New Point() {New Point(MyRectangle.Left, MyRectangle.Bottom), New Point(MyRectangle.Right, MyRectangle.Bottom), MyCentre})
        End Using
    End Sub

    '''<summary>
    ''' The error marker: a red disc with a white cross in the error bounds.
    '''</summary>
    Protected Overridable Sub DrawError(ByVal g As Graphics)
        ' A 3-pixel inset gives the disc, e.g. 18 by 18 in a 24-pixel square; a square of 6 or
        ' less draws nothing.
        Dim MyRectangle As Rectangle = Rectangle.Inflate(mvarErrorBounds, -3, -3)
        If MyRectangle.Width <= 0 OrElse MyRectangle.Height <= 0 Then Exit Sub
        g.FillEllipse(Brushes.Red, MyRectangle)
        ' A further 3-pixel inset keeps the white cross inside the disc, 12 by 12 in the example.
        MyRectangle.Inflate(-3, -3)
        Using MyPen As New Pen(Color.White, 2)
            g.DrawLine(MyPen, MyRectangle.Left, MyRectangle.Top, MyRectangle.Right, MyRectangle.Bottom)
            g.DrawLine(MyPen, MyRectangle.Left, MyRectangle.Bottom, MyRectangle.Right, MyRectangle.Top)
        End Using
    End Sub

    '''<summary>
    ''' Draws the header text followed by any extra text
    '''</summary>
    Protected Overrides Sub DrawText(ByVal g As Graphics)

        Dim MyTextRectangle As RectangleF
        Dim MyTop As Integer

        Using MyBrush As New SolidBrush(Me.mvarForeColor)
            Using MyFormat As New StringFormat
            ' The text stays on one line and long text ends in an ellipsis within the text bounds;
            ' with HotkeyPrefix.Show an ampersand underlines the next character instead of
            ' printing.
            MyFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            MyFormat.Trimming = StringTrimming.EllipsisCharacter
            MyFormat.Alignment = StringAlignment.Near
            MyFormat.HotkeyPrefix = HotkeyPrefix.Show

            ' Centre the text vertically
            MyTop = Me.mvarDrawBounds.Y + CInt(Me.mvarTextBounds.Height / 2) - CInt(Me.mvarTextHeight / 2)
            ' The top is the header top plus half the text-bounds height less half the text
            ' height; height 24 and text height 14 give 12 - 7 = 5 pixels down.
            MyTextRectangle = New RectangleF(Me.mvarTextBounds.X, MyTop, Me.mvarTextBounds.Width, Me.mvarTextBounds.Height)

            ' Extra text is appended straight after the header text with no separator, so any
            ' spacing must be part of ExtraText.
            If (Not String.IsNullOrEmpty(Me.ExtraText)) Then
                g.DrawString(Me.mvarText & Me.ExtraText, Me.mvarFont, MyBrush, MyTextRectangle, MyFormat)
            Else
                g.DrawString(Me.mvarText, Me.mvarFont, MyBrush, MyTextRectangle, MyFormat)
            End If
            End Using
        End Using
    End Sub

    '''<summary>
    ''' Draws the header image, either the image itself or the one from the image list
    '''</summary>
    Protected Overrides Sub DrawPicture(ByVal g As Graphics)

        Dim MyTop As Integer

        ' A directly assigned image wins over the image list; the list is used only when mvarImage
        ' is Nothing.
        If (Not Me.mvarImage Is Nothing) Then
            ' The image is copied into a bitmap that is disposed after drawing; it is drawn at its
            ' own size, centred vertically at the image bounds' X.
            Using MyBitmap As New Bitmap(Me.mvarImage)
                MyTop = Me.mvarDrawBounds.Y + CInt(Me.mvarImageBounds.Height / 2) - CInt(MyBitmap.Height / 2)
                g.DrawImage(MyBitmap, Me.mvarImageBounds.X, MyTop)
            End Using
        Else
            ' An index of -1 means no list image is chosen, so nothing is drawn.
            If (Me.ImageIndex = -1) Then Exit Sub

            ' The list image gets the same vertical centring as a direct image.
            Using MyBitmap As New Bitmap(Me.mvarImageList.Images(Me.ImageIndex))
                MyTop = Me.mvarDrawBounds.Y + CInt(Me.mvarImageBounds.Height / 2) - CInt(MyBitmap.Height / 2)
                g.DrawImage(MyBitmap, Me.mvarImageBounds.X, MyTop)
            End Using
        End If
    End Sub


    '''<summary>
    ''' This will draw the header using the back colours
    '''</summary>
    Friend Sub DrawHeader(ByVal e As PaintEventArgs)

        ' Builds a gradient set from the two back colours and paints the inside and fill layers
        ' with it; unlike the other overload it paints no background first and draws no busy or
        ' error markers.
        Dim TopBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim BottomBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim FillTopBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim FillBottomBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim TopRectangle As Rectangle
        Dim BottomRectangle As Rectangle
        Dim TopGradientRectangle As Rectangle
        Dim BottomGradientRectangle As Rectangle
        Dim MyRectangle As Rectangle
        Dim MySGC As CPGradientColors
        Dim MyHeight As Integer

        ' Make sure we have a rectangle specified
        MyRectangle = Me.mvarDrawBounds

        ' The back colours alternate so each half blends one into the other; the last two colours
        ' are the same fixed pair every preset uses.
        MySGC = New CPGradientColors(Me.mvarBackColour1, Me.mvarBackColour2, Me.mvarBackColour2, Me.mvarBackColour1, _
            Me.mvarBackColour1, Me.mvarBackColour2, Me.mvarBackColour2, Me.mvarBackColour1, _
            Color.FromArgb(160, 188, 228), Color.FromArgb(121, 153, 194))

        ' A zero-sized rectangle is bumped to 1 so the gradient brushes can be built.
        If (MyRectangle.Width = 0) Then MyRectangle.Width += 1
        If (MyRectangle.Height = 0) Then MyRectangle.Height += 1

        With e.Graphics
            ' Inside colours
            MyRectangle.Inflate(-1, -1)
            ' The top half gets CInt of half the height and the bottom the rest, so odd heights
            ' are fully covered; 23 rows split into 12 and 11.
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            TopGradientRectangle = TopRectangle
            BottomGradientRectangle = BottomRectangle
            ' Each gradient rectangle is grown by 1 pixel so the filled half lies inside the brush
            ' area and the tiled gradient does not restart at its edge.
            TopGradientRectangle.Inflate(1, 1)
            BottomGradientRectangle.Inflate(1, 1)

            If (Me.mvarGradientMode = LinearGradientMode.None) Then
                TopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.InsideTop1, MySGC.InsideTop2, Drawing2D.LinearGradientMode.Vertical)
                BottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.InsideBottom1, MySGC.InsideBottom2, Drawing2D.LinearGradientMode.Vertical)
            Else
                TopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.InsideTop1, MySGC.InsideTop2, Me.mvarGradientMode)
                BottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.InsideBottom1, MySGC.InsideBottom2, Me.mvarGradientMode)
            End If
            ' The inside layer covers the header less a 1-pixel edge.
            .FillRectangle(TopBrush, TopRectangle)
            .FillRectangle(BottomBrush, BottomRectangle)
            TopBrush.Dispose()
            BottomBrush.Dispose()

            ' Fill colours
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            TopGradientRectangle = TopRectangle
            BottomGradientRectangle = BottomRectangle
            TopGradientRectangle.Inflate(1, 1)
            BottomGradientRectangle.Inflate(1, 1)

            If (Me.mvarGradientMode = LinearGradientMode.None) Then
                FillTopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.FillTop1, MySGC.FillTop2, Drawing2D.LinearGradientMode.Vertical)
                FillBottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.FillBottom1, MySGC.FillBottom2, Drawing2D.LinearGradientMode.Vertical)
            Else
                FillTopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.FillTop1, MySGC.FillTop2, Me.mvarGradientMode)
                FillBottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.FillBottom1, MySGC.FillBottom2, Me.mvarGradientMode)
            End If

            ' One more pixel inset leaves a 1-pixel band of inside colours around the fill layer;
            ' brushes were built on the larger halves, so the gradient is slightly offset from the
            ' filled area.
            MyRectangle.Inflate(-1, -1)
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            .FillRectangle(FillTopBrush, TopRectangle)
            .FillRectangle(FillBottomBrush, BottomRectangle)
            FillTopBrush.Dispose()
            FillBottomBrush.Dispose()
        End With

        ' Get the image first and then Text later
        If (Me.mvarImageBounds.Width > 0) Then Me.DrawPicture(e.Graphics)
        ' The gradient set is released here since text drawing does not use it.
        MySGC.Dispose()
        If (Me.mvarTextBounds.Width > 0) Then Me.DrawText(e.Graphics)

    End Sub


    '''<summary>
    ''' This will draw the header with the given gradient colours
    '''</summary>
    Friend Sub DrawHeader(ByVal e As PaintEventArgs, ByRef MySGC As CPGradientColors)

        ' Paints the background first, then the caller's inside and fill layers, then image, text
        ' and markers; the caller keeps ownership of the gradient set.
        Dim TopBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim BottomBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim FillTopBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim FillBottomBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim TopRectangle As Rectangle
        Dim BottomRectangle As Rectangle
        Dim TopGradientRectangle As Rectangle
        Dim BottomGradientRectangle As Rectangle
        Dim MyRectangle As Rectangle
        Dim MyHeight As Integer

        With e.Graphics
            ' Make sure we have a rectangle specified
            MyRectangle = Me.mvarDrawBounds

            If (MyRectangle.Width = 0) Then MyRectangle.Width += 1
            If (MyRectangle.Height = 0) Then MyRectangle.Height += 1

            ' Fill rectangle with background colour - use linear gradient if required
            If (Me.mvarGradientMode = LinearGradientMode.None) Then
                ' With no gradient the background is a solid mvarBackColour1; otherwise it blends
                ' into mvarBackColour2 in the configured direction.
                Using brushBack As New Drawing2D.LinearGradientBrush(MyRectangle, Me.mvarBackColour1, Me.mvarBackColour1, Drawing2D.LinearGradientMode.Vertical)
                    .FillRectangle(brushBack, MyRectangle)
                End Using
            Else
                Using brushBack As New Drawing2D.LinearGradientBrush(MyRectangle, Me.mvarBackColour1, Me.mvarBackColour2, Me.mvarGradientMode)
                    .FillRectangle(brushBack, MyRectangle)
                End Using
            End If

            ' Inside colours
            MyRectangle.Inflate(-1, -1)
            ' Same halving as the other overload: top CInt of half the inset height, bottom the
            ' rest.
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            TopGradientRectangle = TopRectangle
            BottomGradientRectangle = BottomRectangle
            ' Growing the brush rectangles by 1 pixel keeps the tiled gradient from restarting at
            ' the edge of the filled halves.
            TopGradientRectangle.Inflate(1, 1)
            BottomGradientRectangle.Inflate(1, 1)

            If (Me.mvarGradientMode = LinearGradientMode.None) Then
                TopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.InsideTop1, MySGC.InsideTop2, Drawing2D.LinearGradientMode.Vertical)
                BottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.InsideBottom1, MySGC.InsideBottom2, Drawing2D.LinearGradientMode.Vertical)
            Else
                TopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.InsideTop1, MySGC.InsideTop2, Me.mvarGradientMode)
                BottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.InsideBottom1, MySGC.InsideBottom2, Me.mvarGradientMode)
            End If
            .FillRectangle(TopBrush, TopRectangle)
            .FillRectangle(BottomBrush, BottomRectangle)
            TopBrush.Dispose()
            BottomBrush.Dispose()

            ' Fill colours
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            TopGradientRectangle = TopRectangle
            BottomGradientRectangle = BottomRectangle
            TopGradientRectangle.Inflate(1, 1)
            BottomGradientRectangle.Inflate(1, 1)

            If (Me.mvarGradientMode = LinearGradientMode.None) Then
                FillTopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.FillTop1, MySGC.FillTop2, Drawing2D.LinearGradientMode.Vertical)
                FillBottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.FillBottom1, MySGC.FillBottom2, Drawing2D.LinearGradientMode.Vertical)
            Else
                FillTopBrush = New Drawing2D.LinearGradientBrush(TopGradientRectangle, MySGC.FillTop1, MySGC.FillTop2, Me.mvarGradientMode)
                FillBottomBrush = New Drawing2D.LinearGradientBrush(BottomGradientRectangle, MySGC.FillBottom1, MySGC.FillBottom2, Me.mvarGradientMode)
            End If

            ' The fill layer sits one more pixel inside the inside layer, leaving a 1-pixel band
            ' of inside colours visible.
            MyRectangle.Inflate(-1, -1)
            MyHeight = CInt(MyRectangle.Height / 2)
            TopRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y, MyRectangle.Width, MyHeight)
            BottomRectangle = New Rectangle(MyRectangle.X, MyRectangle.Y + MyHeight, MyRectangle.Width, MyRectangle.Height - MyHeight)
            .FillRectangle(FillTopBrush, TopRectangle)
            .FillRectangle(FillBottomBrush, BottomRectangle)
            FillTopBrush.Dispose()
            FillBottomBrush.Dispose()
        End With

        ' Get the image first and then Text later
        If (Me.mvarImageBounds.Width > 0) Then Me.DrawPicture(e.Graphics)

        If (Me.mvarTextBounds.Width > 0) Then Me.DrawText(e.Graphics)

        ' Markers are drawn last so they lie over the text where their squares overlap it.
        If (Me.ShowBusy) Then Me.DrawBusy(e.Graphics)

        If (Me.ShowError) Then Me.DrawError(e.Graphics)

    End Sub

    ''' <summary>
    ''' Returns one of four colours, indices 0 to 3, for the yellow, red, blue, silver, gold, blue2
    ''' and Office XP types; SHT_Blue2 and SHT_OfficeXP share the gold values, and any other type or
    ''' index yields the default Color.Empty.
    ''' </summary>
    Private Function GetButtonColor(ByVal MyColorIndex As Integer) As System.Drawing.Color

        '   Button colour of the header based on the state like expand/contract/add/apply/ok
        Select Case Me.SuperHeaderType
            Case SuperHeaderTypeEnum.SHT_Yellow
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.FromArgb(255, 254, 228)
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.FromArgb(255, 232, 166)
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.FromArgb(255, 215, 103)
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.FromArgb(255, 230, 159)
                End If

            Case SuperHeaderTypeEnum.SHT_Red
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.LightCoral
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.White
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.Honeydew
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.Firebrick
                End If

            Case SuperHeaderTypeEnum.SHT_Blue
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.FromArgb(227, 239, 255)
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.FromArgb(196, 221, 255)
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.FromArgb(173, 209, 255)
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.FromArgb(193, 219, 255)
                End If

            Case SuperHeaderTypeEnum.SHT_Silver
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.Honeydew
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.MediumSeaGreen
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.Honeydew
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.DarkSeaGreen
                End If

            Case SuperHeaderTypeEnum.SHT_Gold
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.FromArgb(255, 217, 170)
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.FromArgb(255, 187, 109)
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.FromArgb(255, 171, 63)
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.FromArgb(254, 225, 123)
                End If

            Case SuperHeaderTypeEnum.SHT_Blue2
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.FromArgb(255, 217, 170)
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.FromArgb(255, 187, 109)
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.FromArgb(255, 171, 63)
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.FromArgb(254, 225, 123)
                End If

            Case SuperHeaderTypeEnum.SHT_OfficeXP
                If MyColorIndex = 0 Then
                    GetButtonColor = Color.FromArgb(255, 217, 170)
                ElseIf MyColorIndex = 1 Then
                    GetButtonColor = Color.FromArgb(255, 187, 109)
                ElseIf MyColorIndex = 2 Then
                    GetButtonColor = Color.FromArgb(255, 171, 63)
                ElseIf MyColorIndex = 3 Then
                    GetButtonColor = Color.FromArgb(254, 225, 123)
                End If

            Case Else
        End Select

    End Function
    '''<summary>
    ''' Releases the popup menu and its handlers.
    ''' </summary>
    Public Sub CleanupAll()

        ' Errors during cleanup are swallowed so Dispose can go on to release the container.
        Try
            If (Not mvarPopupMenu Is Nothing) Then
                If (mvarPopupMenu.Items.Count > 0) Then
                    ' Handlers and tags are cleared while the items still exist, before
                    ' Items.Clear empties the collection being walked.
                    RemoveHandlersForMenu()

                    mvarPopupMenu.Items.Clear()
                End If

                ' Release Popup Menu
                mvarPopupMenu.Dispose()

                ' Release PopupMenu Object
                mvarPopupMenu = Nothing
            End If
        Catch excp As Exception
        End Try

    End Sub

    '   Handler removed from the menu items when cleaning up
    Private Sub RemoveMenuItemHandler(ByVal sender As Object, _
            ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Walks the top-level items, recursing into menu items that have sub-items and setting each
    ''' item's Tag to Nothing; errors are swallowed.
    ''' </summary>
    Private Sub RemoveHandlersForMenu()
        Dim item As ToolStripItem
        Try
            If (Not PopupMenu Is Nothing) AndAlso (PopupMenu.Items.Count > 0) Then
                For Each item In PopupMenu.Items
                    ' The test is for the exact ToolStripMenuItem type, so items of derived types
                    ' are not descended into.
                    If (item.GetType() Is GetType(ToolStripMenuItem)) Then
                        If (CType(item, ToolStripMenuItem).DropDownItems.Count > 0) Then
                            RemoveHandlersForMenuItem(CType(item, ToolStripMenuItem))
                        End If
                    End If

                    '   Reset tag back to null
                    If (Not item.Tag Is Nothing) Then
                        item.Tag = Nothing
                    End If
                Next
            End If
        Catch excp As Exception
        End Try
    End Sub

    '   Removes handlers recursively for a menu item and all submenus
    Private Sub RemoveHandlersForMenuItem(ByRef MyMenuItem As ToolStripMenuItem)
        Dim item As ToolStripItem

        ' Depth-first: sub-items are cleared first, then this item's Click handler is removed and
        ' its Tag cleared, but only when it has drop-down items; removing a handler that was never
        ' added does nothing.
        Try
            '   Remove stuff in here
            If (MyMenuItem.DropDownItems.Count > 0) Then
                For Each item In MyMenuItem.DropDownItems
                    If (item.GetType() Is GetType(ToolStripMenuItem)) Then
                        If (CType(item, ToolStripMenuItem).DropDownItems.Count > 0) Then
                            RemoveHandlersForMenuItem(CType(item, ToolStripMenuItem))
                        End If
                    End If

                    '   Release tag
                    If (Not item.Tag Is Nothing) Then
                        item.Tag = Nothing
                    End If
                Next

                '   Remove handler
                RemoveHandler MyMenuItem.Click, AddressOf RemoveMenuItemHandler

                '   Release tag
                If Not (MyMenuItem.Tag Is Nothing) Then MyMenuItem.Tag = Nothing
            End If
        Catch excp As Exception
        End Try
    End Sub

End Class
