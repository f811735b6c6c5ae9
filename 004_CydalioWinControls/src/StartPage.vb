' StartPage is a scrollable control that hosts a StartPageContainer docked to fill it and keeps
' its layout and colour settings in protected fields. It also owns a StartPageLevels collection
' that is created on first access to the StartPageLevels property, which attaches the collection's
' change handlers at that point. Dispose detaches those handlers again. The setters shown store a
' new value only when it differs, then call UpdateStartPageControl(Me) and invalidate the control
' tree so the container redraws.
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Collections
Imports Cydalio.Common
Imports System.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports Cydalio.Win.Controls.Design

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StartPage
    Inherits System.Windows.Forms.ScrollableControl
    Implements IColorSchema
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to the container's events. The designer code creates
    ''' the container and sizes it to the same 329 by 315 as the host.
    ''' </summary>
    Protected Friend WithEvents StartPageContainerControl As StartPageContainer
    Public Event PropertyChanged As PropertyChangeHandler
    Protected mvarBackColour1 As System.Drawing.Color
    Protected mvarBackColour2 As System.Drawing.Color
    Protected mvarGradientMode As SuperLinearGradientMode
    Protected mvarTextHeight As Integer
    Protected mvarImageHeight As Integer
    Protected mvarImageWidth As Integer
    Protected mvarImageGapTopExtra As Integer
    Protected mvarImageGapBottomExtra As Integer
    Protected mvarImageGapLeftExtra As Integer
    Protected mvarImageGapRightExtra As Integer
    Protected mvarLevelHeight As Integer
    Protected mvarNodeHeight As Integer
    Protected mvarNodeWidth As Integer
    Protected mvarNodeHSpace As Integer
    Protected mvarNodeVSpace As Integer
    Protected mvarNodeShadowDepth As Integer
    Protected mvarSuperNodeSize As SPNodeSizeEnum
    Protected mvarSuperLevels As StartPageLevels
    Protected mvarRecalculate As Boolean
    Protected mvarIncludeShadow As Boolean
    Protected mvarFormatString As String
    Protected mvarStartLevel As Integer
    Protected mvarEndLevel As Integer
    Public Event SuperNodeClick As SuperNodeClickEventHandler
    Private mvarAbsoluteDrawRect As System.Drawing.Rectangle
    Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
    Public Event SuperNodeMouseDown As SuperNodeMouseDownEventHandler
    Public Event SuperNodeMouseUp As SuperNodeMouseUpEventHandler
    Public Event SuperNodeMouseMove As SuperNodeMouseMoveEventHandler
    Public Event SuperNodeDragOver As SuperNodeDragOverEventHandler
    Public Event SuperNodeDragDrop As SuperNodeDragDropEventHandler
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StartPageContainerControl = New StartPageContainer
        Me.SuspendLayout()
        '
        'StartPageContainerControl
        '
        Me.StartPageContainerControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.StartPageContainerControl.BackgroundImage = Nothing
        Me.StartPageContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartPageContainerControl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartPageContainerControl.Location = New System.Drawing.Point(0, 0)
        Me.StartPageContainerControl.Name = "StartPageContainerControl"
        Me.StartPageContainerControl.Size = New System.Drawing.Size(329, 315)
        Me.StartPageContainerControl.TabIndex = 1
        '
        'StartPage
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.Controls.Add(Me.StartPageContainerControl)
        Me.Name = "StartPage"
        Me.Size = New System.Drawing.Size(329, 315)
        Me.ResumeLayout(False)

    End Sub
#End Region
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Any exception raised during cleanup is caught and ignored. The Finally block makes sure
        ' base disposal still runs.
        Try
            If disposing Then
                ' This is guarded because the container reference may be Nothing if disposal
                ' happens before or without initialization.
                If Not Me.StartPageContainer Is Nothing Then
                    RemoveHandler Me.StartPageContainer.Paint, AddressOf OnStartPageContainerPaint
                End If
                ' Clear runs while the handlers are still attached, so OnClearingLevels and
                ' OnClearedLevels still see the collection being emptied during disposal.
                If Not mvarSuperLevels Is Nothing Then
                    If mvarSuperLevels.Count > 0 Then
                        mvarSuperLevels.Clear()
                    End If
                    RemoveHandler mvarSuperLevels.Clearing, AddressOf OnClearingLevels
                    RemoveHandler mvarSuperLevels.Cleared, AddressOf OnClearedLevels
                    RemoveHandler mvarSuperLevels.Inserting, AddressOf OnInsertingLevel
                    RemoveHandler mvarSuperLevels.Inserted, AddressOf OnInsertedLevel
                    RemoveHandler mvarSuperLevels.Removing, AddressOf OnRemovingLevel
                    RemoveHandler mvarSuperLevels.Removed, AddressOf OnRemovedLevel
                End If
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Properties"
    Public ReadOnly Property FormatString() As String
        Get
            Return mvarFormatString
        End Get
    End Property
    ''' <summary>
    ''' Content visibility makes the designer serialize the items in the collection rather than the
    ''' property itself, which suits a read-only property.
    ''' </summary>
    <Category("StartPage")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property StartPageLevels() As StartPageLevels
        Get
            ' The collection is created lazily with this control as its owner. Because the
            ' handlers are attached only inside this branch, each handler is added exactly once.
            If mvarSuperLevels Is Nothing Then
                mvarSuperLevels = New StartPageLevels(Me)
                AddHandler mvarSuperLevels.Clearing, AddressOf OnClearingLevels
                AddHandler mvarSuperLevels.Cleared, AddressOf OnClearedLevels
                AddHandler mvarSuperLevels.Inserting, AddressOf OnInsertingLevel
                AddHandler mvarSuperLevels.Inserted, AddressOf OnInsertedLevel
                AddHandler mvarSuperLevels.Removing, AddressOf OnRemovingLevel
                AddHandler mvarSuperLevels.Removed, AddressOf OnRemovedLevel
            End If

            Return mvarSuperLevels
        End Get
    End Property
    Public Overridable Property SPNodeSize() As SPNodeSizeEnum
        Get
            Return mvarSuperNodeSize
        End Get
        Set(ByVal Value As SPNodeSizeEnum)
            Dim bChange As Boolean
            ' Assigning the current size again leaves bChange False, so no relayout or repaint
            ' happens.
            If mvarSuperNodeSize <> Value Then
                bChange = True
            End If
            If bChange Then
                mvarSuperNodeSize = Value
                ' Layout is recomputed before invalidating, so the repaint uses the new node size.
                UpdateStartPageControl(Me)
                ' Passing True also invalidates child controls, including the docked container
                ' that covers this control.
                Me.Invalidate(True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is hidden from the property grid. It returns the same instance as
    ''' StartPageContainerControl.
    ''' </summary>
    <Browsable(False)> ReadOnly Property StartPageContainer() As StartPageContainer
        Get
            Return Me.StartPageContainerControl
        End Get
    End Property
    Public Property BackColor1() As System.Drawing.Color
        Get
            ' Assigning to the property name sets the Get's return value.
            BackColor1 = mvarBackColour1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim bChange As Boolean

            ' Color.Equals also compares named-colour state. For example, Color.Red and
            ' Color.FromArgb(255, 0, 0) differ here, so swapping one for the other still triggers
            ' an update.
            bChange = Not mvarBackColour1.Equals(Value)
            If bChange Then
                mvarBackColour1 = Value
                UpdateStartPageControl(Me)
                Me.Invalidate(True)
            End If
        End Set
    End Property
#End Region
End Class
