' Keeps the start page's sizes and drawing in step with changes to its colours, levels and nodes.
' Gradient colour or mode changes, level insertion and removal, and some node events call
' DefineNodeSize to recompute the node font and image padding. They then invalidate either the
' whole control or only the affected bounds. Levels are hooked when inserted and unhooked before
' removal or clearing, and each node announced through a level's NodeInserted event gets its own
' handler, so its later changes reach OnNodePropertyChanged.
Option Strict On
Option Explicit On

Imports Cydalio.Common.Structures
Imports Cydalio.Win.Controls.Editors
Imports System.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D

Partial Public Class StartPage
  Inherits ScrollableControl
  Implements Cydalio.Common.IColorSchema

#Region "Colors"

  Public Property BackColor2() As Color
    Get
      Return Me.mvarBackColour2
    End Get
    Set(ByVal value As Color)
      ' The setter acts only on a real change, so assigning the same colour skips the size pass
      ' and the full repaint; Invalidate(True) also repaints child controls.
      Dim tmpValueChanged As Boolean = Not Me.mvarBackColour2.Equals(value)
      If tmpValueChanged Then
        Me.mvarBackColour2 = value
        Me.DefineNodeSize()
        Me.Invalidate(True)
      End If
    End Set
  End Property

  Public Property GradientMode() As SuperLinearGradientMode
    Get
      Return Me.mvarGradientMode
    End Get
    Set(ByVal value As SuperLinearGradientMode)
      Dim tmpValueChanged As Boolean = Me.mvarGradientMode <> value
      If tmpValueChanged Then
        Me.mvarGradientMode = value
        Me.DefineNodeSize()
        Me.Invalidate(True)
      End If
    End Set
  End Property
#End Region

#Region "Event Handling"

#Region "On... Events"
  Protected Overridable Sub OnClearingLevels()
    ' Each level is unhooked with index -1 because a clear passes no position; the size pass and
    ' repaint are left to OnClearedLevels so they run once rather than once per level.
    If Me.mvarSuperLevels.Count() > 0 Then
      For Each tmpLevel As StartPageLevel In Me.mvarSuperLevels
        Me.OnRemovingLevel(-1, tmpLevel)
      Next
    End If
  End Sub

  Protected Overridable Sub OnClearedLevels()
    Me.DefineNodeSize()
    Me.Invalidate(True)
  End Sub

  Protected Overridable Sub OnInsertingLevel(ByVal MyIndex As Integer, ByVal MyLevel As StartPageLevel)
    'Nothing to do here. We just listen.
    If MyLevel Is Nothing Then Exit Sub
  End Sub

  Protected Overridable Sub OnInsertedLevel(ByVal MyIndex As Integer, ByVal MyLevel As StartPageLevel)
    If Not MyLevel Is Nothing Then
      ' Subscribing here lets OnLevelPropertyChanged hear about nodes added to this level later.
      AddHandler MyLevel.PropertyChanged, AddressOf Me.OnLevelPropertyChanged
      Me.AddNodeHandlers(MyLevel)

      Me.DefineNodeSize()
      Me.Invalidate(True)
    End If
  End Sub

  Protected Overridable Sub OnRemovingLevel(ByVal MyIndex As Integer, ByVal MyLevel As StartPageLevel)
    If Not MyLevel Is Nothing Then
      ' Handlers are removed before the level leaves the collection, so a detached level no longer
      ' causes size passes or repaints on this control.
      RemoveHandler MyLevel.PropertyChanged, AddressOf Me.OnLevelPropertyChanged
      Me.RemoveNodeHandlers(MyLevel)
    End If
  End Sub

  Protected Overridable Sub OnRemovedLevel(ByVal MyIndex As Integer, ByVal MyLevel As StartPageLevel)
    If Not MyLevel Is Nothing Then
      Me.DefineNodeSize()
      Me.Invalidate(True)
    End If
  End Sub

  Protected Overridable Sub OnNodePropertyChanged(ByVal MyNode As StartPageNode, ByVal MyProperty As StartPageNode.Property, ByVal MyValue As Object)
    ' Caption, foreground colour and image changes only repaint the node's own rectangle on the
    ' container; a font change also recomputes sizes first, since text height drives the image
    ' padding. BackColor1 matches a case with no statements, so it changes nothing.
    Select Case MyProperty
      Case StartPageNode.Property.Caption
        Me.StartPageContainer.Invalidate(MyNode.Bounds, True)
      Case StartPageNode.Property.ForeColor
        Me.StartPageContainer.Invalidate(MyNode.Bounds, True)
      Case StartPageNode.Property.Image
        Me.StartPageContainer.Invalidate(MyNode.Bounds, True)
      Case StartPageNode.Property.BackColor1
      Case StartPageNode.Property.Font
        Me.DefineNodeSize()
        Me.StartPageContainer.Invalidate(MyNode.Bounds, True)
    End Select
  End Sub

  ''' <summary>
  ''' This overload repaints just the node's rectangle and recomputes sizes only on request, while
  ''' the parameterless overload recalculates by default and repaints the whole control.
  ''' </summary>
  Public Sub Redraw(ByVal MyNode As StartPageNode, Optional ByVal MyRecalculate As Boolean = False)
    If MyRecalculate Then
      Me.DefineNodeSize()
    End If
    Me.StartPageContainer.Invalidate(MyNode.Bounds, True)
  End Sub

  Public Sub Redraw(Optional ByVal MyRecalculate As Boolean = True)
    If MyRecalculate Then
      Me.DefineNodeSize()
    End If
    Me.Invalidate(True)
  End Sub

  Protected Overridable Sub OnLevelPropertyChanged(ByVal MyLevel As StartPageLevel, ByVal MyProperty As StartPageLevel.Property, ByVal MyValue As Object)
    If MyLevel Is Nothing Then Exit Sub
    Select Case MyProperty
      Case StartPageLevel.Property.NodeInserted
        ' The type check needs exactly StartPageNode, so a subclass instance is ignored.
        If MyValue Is Nothing OrElse MyValue.GetType() IsNot GetType(StartPageNode) Then Exit Sub
        Dim tmpSuperTab As StartPageNode = DirectCast(MyValue, StartPageNode)

        AddHandler tmpSuperTab.PropertyChanged, AddressOf Me.OnNodePropertyChanged
        Me.DefineNodeSize()
        ' The new node is placed in its level, so it is drawn and hit where it stands.
        Me.Recalculate()
        ' Only the level's rectangle is repainted once the new node has been placed.
        Me.StartPageContainer.Invalidate(MyLevel.Bounds, True)
    End Select
  End Sub
#End Region

#End Region

#Region "Helper functions"

  ''' <summary>
  ''' Sets the control's own back colour and makes the container and both gradient colour fields
  ''' transparent; unlike the BackColor2 setter, it runs no size pass or repaint.
  ''' </summary>
  Protected Overridable Sub DefineBackColor(ByVal MyBackColor As Color)
    MyBase.BackColor = MyBackColor
    Me.StartPageContainer.BackColor = Color.Transparent

    Me.mvarBackColour1 = Color.Transparent
    Me.mvarBackColour2 = Color.Transparent
  End Sub

  Protected Overridable Sub DefineNodeSize()
    ' Every size yields a bold font in points: medium keeps the control's font size, large adds 2
    ' points, and any other size value keeps this initial bold font.
    Dim tmpFont As Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold, GraphicsUnit.Point)

    Select Case Me.mvarSuperNodeSize
      Case SPNodeSizeEnum.NodeSizeMedium
        tmpFont = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold, GraphicsUnit.Point)
      Case SPNodeSizeEnum.NodeSizeLarge
        tmpFont = New Font(Me.Font.FontFamily, Me.Font.Size + 2.0F, FontStyle.Bold, GraphicsUnit.Point)
    End Select

    Dim hasTabs As Boolean = tmpFont IsNot Nothing

    If hasTabs Then
      Me.NodeFont = tmpFont
    Else
      tmpFont = Me.Font
    End If

    'Define the tallest item with current font size
    Me.mvarTextHeight = tmpFont.Height

    ' Padding centres a shorter image against the text. Text height 19 and image height 16 give a
    ' difference of 3, so CInt(1.5) puts 2 at the top and 1 at the bottom. A difference of 1 gives
    ' CInt(0.5) = 0 at the top, because CInt rounds halves to even, and 1 at the bottom.
    If Me.mvarImageHeight >= Me.mvarTextHeight Then
      Me.mvarImageGapTopExtra = 0
      Me.mvarImageGapBottomExtra = 0
    Else
      Dim tmpImageTextHeightDifference As Integer = Me.mvarTextHeight - Me.mvarImageHeight
      Me.mvarImageGapTopExtra = CInt(tmpImageTextHeightDifference / 2)
      Me.mvarImageGapBottomExtra = tmpImageTextHeightDifference - Me.mvarImageGapTopExtra
    End If

    'No need to redraw. These values are used several execution steps before a redraw occurs.
  End Sub

#End Region

End Class
