' A custom-painted Windows Forms control that lays out a SmartPanels collection in one panel
' direction with splitter bars between panels. The constructor builds the collection, wires its
' six change events to the viewer's handlers and calls ResetPanes, and the SmartPanels getter
' repeats that wiring if the field is ever Nothing. A resize, a size change or a new
' PanelDirection asks CalculateAdjustments whether layout must be redone, then either rebuilds the
' panes with ResetPanes(False) or just repaints. Painting fills the panel area with BackColor and
' can add a one-pixel border. Disposal detaches the collection handlers before clearing it.
#Region " Imports "
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports Cydalio.Common
Imports Cydalio.Common.Utilities

Imports C1.Win.C1SuperTooltip
#End Region

<Designer(GetType(SmartPanelDesigner))> Partial Public Class SmartPanelViewer
    Inherits System.Windows.Forms.Control
    Implements IControlOffset, IDrawBorder, ISupportInitialize, IResizeSource, ILicense, ISuperToolTip, IColorSchema

#Region " Events "
    Public Event SelectionChanging As EventHandler
    Public Event SelectionChanged As EventHandler
#End Region

#Region " Declarations "
    ''' <summary>
    ''' Container for components owned by the control; it is disposed with the control in Dispose.
    ''' </summary>
    Private mvarComponents As System.ComponentModel.IContainer = Nothing

    Protected mvarPanelDirection As PanelDirectionEnum

    Protected mvarDrawBorder As Boolean

    Protected mvarInitialising As Boolean

    Protected mvarRecalculate As Boolean

    Protected mvarDrawBorderColor As Color

    Protected mvarControlTopOffset As Integer
    Protected mvarControlLeftOffset As Integer
    Protected mvarControlRightOffset As Integer
    Protected mvarControlBottomOffset As Integer

    Protected mvarSplitterbarSize As Integer

    Protected mvarSmartPanels As SmartPanels

    ''' <summary>
    ''' Area filled with BackColor in OnPaint; what is outside it is not filled there.
    ''' </summary>
    Protected mvarPanelAreaRect As Rectangle
    Protected mvarPanelRect As Rectangle
    Protected mvarDrawRects() As DrawHelperRect

    Protected mvarPanelPercent As Decimal

    Private mvarLag As Integer

    Protected mvarSmartPanelGrouper As SmartPanelGrouper

    Protected mvarID As String

    Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
#End Region

#Region " Constructors "

    Sub New()
        MyBase.New()
        mvarComponents = New System.ComponentModel.Container
        SetStyle(ControlStyles.AllPaintingInWmPaint, True) 'ensure clean paint - stops flicker when sizing
        SetStyle(ControlStyles.UserPaint, True) 'improves paint performance - throughput increase
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True) 'improves paint performance - throughput increase
        Me.ColorSchema = ColorSchema

        mvarPanelDirection = PanelDirectionEnum.Horizontal
        mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Default
        mvarDrawBorder = False
        mvarInitialising = False
        mvarRecalculate = False

        mvarDrawBorderColor = Color.Black
        mvarControlTopOffset = 0
        mvarControlLeftOffset = 0
        mvarControlRightOffset = 0
        mvarControlBottomOffset = 0

        mvarLag = 0

        ' Default splitter bar thickness, in pixels, between panels.
        mvarSplitterbarSize = 4

        ' The viewer passes itself to the collection, and the handlers attached here let it react
        ' before and after each clear, insert and remove.
        mvarSmartPanels = New SmartPanels(Me)
        AddHandler mvarSmartPanels.Clearing, AddressOf OnClearingPanels
        AddHandler mvarSmartPanels.Cleared, AddressOf OnClearedPanels
        AddHandler mvarSmartPanels.Inserting, AddressOf OnInsertingPanel
        AddHandler mvarSmartPanels.Inserted, AddressOf OnInsertedPanel
        AddHandler mvarSmartPanels.Removing, AddressOf OnRemovingPanel
        AddHandler mvarSmartPanels.Removed, AddressOf OnRemovedPanel
        ' Lays out the panes once before the control is first shown.
        ResetPanes(False)

        ' The ID is the full type name, an underscore, and the current tick count, e.g.
        ' "Cydalio.Win.Controls.SmartPanelViewer_" followed by the digits of
        ' DateTime.Now.Ticks.
        mvarID = Me.GetType.FullName() + "_" + DateTime.Now.Ticks.ToString()

    End Sub

#End Region

#Region " Disposal "

    ''' <summary>
    ''' The Try/Finally makes sure the base control is disposed even if clearing the panels or
    ''' disposing the container throws.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not mvarSmartPanels Is Nothing Then
                    ' Handlers come off before Clear, so clearing during disposal never reaches
                    ' OnClearingPanels or OnClearedPanels.
                    RemoveHandler mvarSmartPanels.Clearing, AddressOf OnClearingPanels
                    RemoveHandler mvarSmartPanels.Cleared, AddressOf OnClearedPanels
                    RemoveHandler mvarSmartPanels.Inserting, AddressOf OnInsertingPanel
                    RemoveHandler mvarSmartPanels.Inserted, AddressOf OnInsertedPanel
                    RemoveHandler mvarSmartPanels.Removing, AddressOf OnRemovingPanel
                    RemoveHandler mvarSmartPanels.Removed, AddressOf OnRemovedPanel
                    If mvarSmartPanels.Count > 0 Then
                        mvarSmartPanels.Clear()
                    End If
                End If
                If Not (mvarComponents Is Nothing) Then
                    mvarComponents.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region " Override Control Methods "

    ''' <summary>
    ''' Hidden from designer serialization, so the Controls collection is not written to designer
    ''' code; SmartPanels, marked Content, is serialized instead.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Controls() As Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    ''' <summary>
    ''' Returns the base CreateParams unchanged; no window style is added.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim result As CreateParams = MyBase.CreateParams
            Return result
        End Get
    End Property

    Protected Overloads Overrides ReadOnly Property DefaultImeMode() As System.Windows.Forms.ImeMode
        Get
            Return ImeMode.Inherit
        End Get
    End Property

    Protected Overloads Overrides ReadOnly Property DefaultSize() As Size
        Get
            ' A new instance dropped on a form starts at 200 by 100 pixels.
            Return New Size(200, 100)
        End Get
    End Property

    Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim objPen As Pen
        Dim objBrush As SolidBrush

        MyBase.OnPaint(e) 'required to ensure proper registration of the event
        objBrush = New SolidBrush(Me.BackColor)
        If Not (objBrush Is Nothing) Then
            ' The fill is drawn before the border so the border stays on top.
            e.Graphics.FillRectangle(objBrush, mvarPanelAreaRect)
            objBrush.Dispose()
        End If

        If mvarDrawBorder Then
            objPen = New Pen(mvarDrawBorderColor)
            If Not (objPen Is Nothing) Then
                ' Width - 1 and Height - 1 keep the one-pixel outline inside the client area: at
                ' the default 200 by 100 the rectangle runs from 0,0 to 199,99, and those are the
                ' last visible pixel columns and rows.
                e.Graphics.DrawRectangle(objPen, 0, 0, Me.Width - 1, Me.Height - 1)
                objPen.Dispose()
            End If
        End If
    End Sub

    Protected Overloads Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' True from CalculateAdjustments means the layout must be rebuilt; False means only a
        ' repaint is needed.
        Dim blnAdjust As Boolean = CalculateAdjustments()
        If Not blnAdjust Then
            Invalidate()
        Else
            ResetPanes(False)
        End If
        ' Update paints any invalidated area at once, so the control does not wait for a later
        ' paint message during a drag resize.
        Update()
    End Sub

    Protected Overloads Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        Dim blnAdjust As Boolean = CalculateAdjustments()
        If Not blnAdjust Then
            Invalidate()
        Else
            ResetPanes(False)
        End If
        Update()
        ' The base call comes last, so SizeChanged subscribers see the adjusted layout; in Windows
        ' Forms the base OnSizeChanged also calls OnResize, so the adjustment logic runs again
        ' there.
        MyBase.OnSizeChanged(e)
    End Sub

#End Region

#Region " Properties "

#Region " Collections "

    <Category("Smart Panel Viewer"), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property SmartPanels() As SmartPanels
        Get
            ' Recreates the collection on demand with the same six handlers as the constructor, so
            ' a caller never gets Nothing from this property.
            Dim blnNoneCollection As Boolean = (mvarSmartPanels Is Nothing)
            If blnNoneCollection Then
                mvarSmartPanels = New SmartPanels(Me)
                AddHandler mvarSmartPanels.Clearing, AddressOf OnClearingPanels
                AddHandler mvarSmartPanels.Cleared, AddressOf OnClearedPanels
                AddHandler mvarSmartPanels.Inserting, AddressOf OnInsertingPanel
                AddHandler mvarSmartPanels.Inserted, AddressOf OnInsertedPanel
                AddHandler mvarSmartPanels.Removing, AddressOf OnRemovingPanel
                AddHandler mvarSmartPanels.Removed, AddressOf OnRemovedPanel
            End If
            Return mvarSmartPanels
        End Get
    End Property

#End Region

#Region " Other Properties "

    <Browsable(False)> _
    Public ReadOnly Property Initialising() As Boolean
        Get
            Return mvarInitialising
        End Get
    End Property

    <Category("Smart Panel Viewer")> _
    Public Property PanelDirection() As PanelDirectionEnum
        Get
            Return mvarPanelDirection
        End Get
        Set(ByVal Value As PanelDirectionEnum)
            Dim blnRefresh As Boolean
            ' Setting the current direction again does nothing, so no layout or repaint happens.
            If mvarPanelDirection <> Value Then
                mvarPanelDirection = Value
                ' A True result rebuilds the panes for the new direction; a False result only
                ' repaints the control.
                blnRefresh = CalculateAdjustments()
                If blnRefresh Then
                    ResetPanes(False)
                Else
                    Me.Invalidate()
                End If
            End If
        End Set
    End Property

    <Category("Smart Panel Viewer")> _
    Public Property SplitterbarSize() As Integer
        Get
            Return mvarSplitterbarSize
        End Get
        Set(ByVal Value As Integer)
            ' A new bar size only triggers a repaint, without calling CalculateAdjustments or
            ' ResetPanes.
            If mvarSplitterbarSize <> Value Then
                mvarSplitterbarSize = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property PanelPercent() As Decimal
        Get
            Return mvarPanelPercent
        End Get
        Set(ByVal Value As Decimal)
            ' Stored as given, with no range check and no repaint.
            mvarPanelPercent = Value
        End Set
    End Property
    <Browsable(False)> _
    Public Property Lag() As Integer
        Get
            Return mvarLag
        End Get
        Set(ByVal Value As Integer)
            ' Stored as given; starts at 0 from the constructor, and setting it does not repaint.
            mvarLag = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property SmartPanelGrouper() As SmartPanelGrouper
        Get
            Return mvarSmartPanelGrouper
        End Get
        Set(ByVal Value As SmartPanelGrouper)
            ' Stored as a plain reference; no event wiring or repaint is done here.
            mvarSmartPanelGrouper = Value
        End Set
    End Property
#End Region

#End Region

End Class
