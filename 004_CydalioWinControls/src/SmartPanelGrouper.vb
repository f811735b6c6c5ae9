' Provides a Windows Forms control that owns a SmartPanelGroups collection, routes that
' collection's clearing, inserting and removing events to its own handlers, and paints its own
' background area and an optional border. Resizing, handle creation and a change of panel
' direction all lead to ResetPanes(False) once the window handle exists; before the handle exists
' they only request a layout pass. The six collection handlers are attached in the constructor and
' again by the SmartPanelGroups getter whenever it has to create the collection. Dispose detaches
' them before clearing the collection.
Imports System.Drawing
Imports Cydalio.Common
Imports Cydalio.Win.Controls.Editors
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms

<System.ComponentModel.Designer(GetType(SmartPanelGrouperDesigner))> _
Partial Public Class SmartPanelGrouper
  Inherits Control
  Implements IControlOffset, IDrawBorder, ISupportInitialize, IResizeSource, ILicense, ISuperToolTip, IColorSchema

#Region "Panel Grouper Events"

  Public Event SelectionChanging As EventHandler
  Public Event SelectionChanged As EventHandler

#End Region

#Region "Panel Grouper Declarations"

  ''' <summary>
  ''' Container created in the constructor and disposed in Dispose after the panel collection has
  ''' been cleared.
  ''' </summary>
  Private mvarComponents As System.ComponentModel.IContainer = Nothing
  Protected mvarPanelDirection As PanelDirectionEnum
  Protected mvarDrawBorder As Boolean
  Protected mvarInitialising As Boolean
  Protected mvarRecalculate As Boolean
  Protected mvarDrawBorderColor As Color
  ''' <summary>
  ''' The four offsets all start at zero in the constructor.
  ''' </summary>
  Protected mvarControlTopOffset As Integer
  Protected mvarControlLeftOffset As Integer
  Protected mvarControlRightOffset As Integer
  Protected mvarControlBottomOffset As Integer
  ''' <summary>
  ''' Starts at 4. The SplitterbarSize setter changes it and requests a layout.
  ''' </summary>
  Protected mvarSplitterbarSize As Integer

#End Region

#Region "Smart Panel Groups Declarations"

  ''' <summary>
  ''' Created with this control as its owner. Its Clearing, Cleared, Inserting, Inserted, Removing
  ''' and Removed events are wired to this control's handlers.
  ''' </summary>
  Protected mvarSmartGroups As SmartPanelGroups
  ''' <summary>
  ''' OnPaint fills only this rectangle with BackColor. The rest of the client area gets no fill
  ''' from OnPaint.
  ''' </summary>
  Protected mvarPanelAreaRect As Rectangle
  Protected mvarPanelRect As Rectangle
  Protected mvarDrawRects() As DrawHelperRect
  Protected mvarColorSchema As Constants.ColorSchemaEnum

#End Region

#Region "Panel Grouper Constructor-Destructor"

  Public Sub New()
    MyBase.New()

    mvarComponents = New System.ComponentModel.Container()

    'Set control style for drawing
    MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    ' With UserPaint and AllPaintingInWmPaint together, the background erase message is ignored
    ' and all drawing happens in OnPaint.
    MyBase.SetStyle(ControlStyles.UserPaint, True)
    'NEED THIS TO MAKE CONTROL TEXT SUPER TOOLTIP SHOW
    MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    MyBase.BackColor = SystemColors.Control

    'SMARTPANEL GROUPS DEFAULTS
    mvarColorSchema = Constants.ColorSchemaEnum.ControlColor
    mvarPanelDirection = PanelDirectionEnum.Horizontal
    mvarDrawBorder = False

    'PANEL GROUPER DEFAULTS
    mvarInitialising = False
    mvarRecalculate = False
    mvarDrawBorderColor = SystemColors.InactiveBorder
    mvarControlTopOffset = 0
    mvarControlLeftOffset = 0
    mvarControlRightOffset = 0
    mvarControlBottomOffset = 0

    mvarSplitterbarSize = 4

    ' The collection and its handlers are set up before ResetPanes runs, so that call already sees
    ' a wired collection.
    mvarSmartGroups = New SmartPanelGroups(Me)
    AddHandler mvarSmartGroups.Clearing, AddressOf OnClearingPanels
    AddHandler mvarSmartGroups.Cleared, AddressOf OnClearedPanels
    AddHandler mvarSmartGroups.Inserting, AddressOf OnInsertingPanel
    AddHandler mvarSmartGroups.Inserted, AddressOf OnInsertedPanel
    AddHandler mvarSmartGroups.Removing, AddressOf OnRemovingPanel
    AddHandler mvarSmartGroups.Removed, AddressOf OnRemovedPanel

    ResetPanes(False)

  End Sub

  'Control overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The handlers are detached first, so the Clear call that follows runs without calling back
    ' into this control's panel handlers.
    If disposing Then
      Try
        If Not (mvarSmartGroups Is Nothing) Then
          RemoveHandler mvarSmartGroups.Clearing, AddressOf OnClearingPanels
          RemoveHandler mvarSmartGroups.Cleared, AddressOf OnClearedPanels
          RemoveHandler mvarSmartGroups.Inserting, AddressOf OnInsertingPanel
          RemoveHandler mvarSmartGroups.Inserted, AddressOf OnInsertedPanel
          RemoveHandler mvarSmartGroups.Removing, AddressOf OnRemovingPanel
          RemoveHandler mvarSmartGroups.Removed, AddressOf OnRemovedPanel
          mvarSmartGroups.Clear()
        End If
      Catch ex As Exception
      End Try
      If Not (Me.mvarComponents Is Nothing) Then
        mvarComponents.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

#End Region

#Region "Panel Grouper Overrides"

  ''' <summary>
  ''' The designer does not write child controls through this property; panels are persisted through
  ''' SmartPanelGroups, which is marked Content.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Controls() As Control.ControlCollection
    Get
      Return MyBase.Controls
    End Get
  End Property

  Protected Overloads Overrides ReadOnly Property CreateParams() As CreateParams
    Get
      Return MyBase.CreateParams
    End Get
  End Property

  Protected Overloads Overrides ReadOnly Property DefaultImeMode() As ImeMode
    Get
      Return ImeMode.Inherit
    End Get
  End Property

  Protected Overloads Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
    Get
      ' A newly dropped control is 200 by 100 pixels.
      Return New Size(200, 100)
    End Get
  End Property

  Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    MyBase.OnPaint(e)

    Dim BackBrush As SolidBrush
    Dim BorderPen As Pen

    BackBrush = New SolidBrush(MyBase.BackColor)
    If BackBrush IsNot Nothing Then
      e.Graphics.FillRectangle(BackBrush, mvarPanelAreaRect)
      BackBrush.Dispose()
    End If

    If mvarDrawBorder = True Then
      BorderPen = New Pen(mvarDrawBorderColor)
      If BorderPen IsNot Nothing Then
        ' Width - 1 and Height - 1 keep the one-pixel pen inside the client area. For example, at
        ' Width 200 the right edge lands on x = 199, the last visible column.
        e.Graphics.DrawRectangle(BorderPen, 0, 0, MyBase.Width - 1, MyBase.Height - 1)
        BorderPen.Dispose()
      End If
    End If

  End Sub

  Protected Overloads Overrides Sub OnResize(ByVal e As EventArgs)

    MyBase.OnResize(e)

    ' Once the handle exists, the panes are reset directly. Before that, only a layout pass is
    ' requested.
    Dim Recalculate As Boolean = MyBase.IsHandleCreated
    If Recalculate = True Then
      ResetPanes(False)
    Else
      MyBase.PerformLayout()
    End If
    MyBase.Invalidate()
  End Sub

  Protected Overloads Overrides Sub OnSizeChanged(ByVal e As EventArgs)

    ' Same rule as OnResize. The base call comes last, so SizeChanged subscribers run after the
    ' panes have been reset.
    Dim Recalculate As Boolean = MyBase.IsHandleCreated
    If Recalculate = True Then
      ResetPanes(False)
    Else
      MyBase.PerformLayout()
    End If
    MyBase.Invalidate()

    MyBase.OnSizeChanged(e)
  End Sub

  ''' <summary>
  ''' A sheet that is not shown gets its size before its handle: its panes are laid out when the handle comes.
  ''' </summary>
  Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
    MyBase.OnHandleCreated(e)
    ResetPanes(False)
  End Sub

#End Region

#Region "Smart Panel Groups Properties"

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  <System.ComponentModel.Category("Smart Panel Viewer")> _
  Public ReadOnly Property SmartPanelGroups() As SmartPanelGroups
    Get
      ' If the field is Nothing, a new collection is created and given the same six handlers the
      ' constructor attaches.
      If mvarSmartGroups Is Nothing Then
        'Add the smart panel groups.
        mvarSmartGroups = New SmartPanelGroups(Me)
        'Add event handlers for the collection changes.
        AddHandler mvarSmartGroups.Clearing, AddressOf OnClearingPanels
        AddHandler mvarSmartGroups.Cleared, AddressOf OnClearedPanels
        AddHandler mvarSmartGroups.Inserting, AddressOf OnInsertingPanel
        AddHandler mvarSmartGroups.Inserted, AddressOf OnInsertedPanel
        AddHandler mvarSmartGroups.Removing, AddressOf OnRemovingPanel
        AddHandler mvarSmartGroups.Removed, AddressOf OnRemovedPanel
      End If
      Return mvarSmartGroups
    End Get
  End Property

  ''' <summary>
  ''' Hidden from the property grid. The constructor leaves it False.
  ''' </summary>
  <Browsable(False)> _
  Public ReadOnly Property Initialising() As Boolean
    Get
      Return mvarInitialising
    End Get
  End Property

  <System.ComponentModel.Category("Smart Panel Viewer")> _
  Public Property PanelDirection() As PanelDirectionEnum
    Get
      Return mvarPanelDirection
    End Get
    Set(ByVal value As PanelDirectionEnum)
      Dim bChanged As Boolean
      ' Only a real change triggers work. Setting the current direction again does nothing.
      bChanged = (mvarPanelDirection <> value)
      If bChanged = True Then
        mvarPanelDirection = value
        'notify panel direction has changed.
        If MyBase.IsHandleCreated Then
          ResetPanes(False)
        Else
          MyBase.PerformLayout()
        End If
      End If
    End Set
  End Property

  <System.ComponentModel.Category("Smart Panel Viewer")> _
  Public Property SplitterbarSize() As Integer
    Get
      Return mvarSplitterbarSize
    End Get
    Set(ByVal value As Integer)
      Dim bChanged As Boolean
      ' Any integer, including zero or a negative value, is stored as given. A change only
      ' requests a layout pass and does not call ResetPanes.
      bChanged = (mvarSplitterbarSize <> value)
      If bChanged = True Then
        mvarSplitterbarSize = value
        MyBase.PerformLayout()
      End If
    End Set
  End Property

#End Region

#Region "Float Panel Grouper Properties"

  Public ReadOnly Property FirstGroup() As SmartPanelViewer
    Get
      ' Reads through the property rather than the field, so the collection is created on demand.
      ' An empty collection yields Nothing instead of an index error.
      If (Not (Me.SmartPanelGroups Is Nothing)) AndAlso _
        Me.SmartPanelGroups.Count > 0 Then
        Return Me.SmartPanelGroups.Item(0)
      Else
        Return Nothing
      End If
    End Get
  End Property

#End Region

End Class
