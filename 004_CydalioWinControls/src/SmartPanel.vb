' Defines a header-control panel that sits inside a SmartPanelViewer, asks that viewer for its
' neighbouring panels, and fills its panel rectangle with the child controls it holds. Adding or
' removing a child, or inserting a header, reruns Recalculate and repaints, so the layout follows
' every change to the contents. Changes to the color schema and to the active state both lead to
' PrepareHeaderSchema. The viewer is stored only after the schema constructor has run.
Option Explicit On

Imports Cydalio.Win.Controls.Editors
Imports System.Windows.Forms
Imports C1.Win.C1SuperTooltip

Partial Public Class SmartPanel
	Inherits CPHeaderControl
	Implements ISmartPanel

	Public Event PanelChanged As EventHandler

#Region " System Implementation "
     ''' <summary>
     ''' Chains to the schema constructor first, so the panel already carries the viewer's colors
     ''' when the viewer reference is stored.
     ''' </summary>
     Public Sub New(ByVal MySmartPanelViewer As SmartPanelViewer)
        Me.New(MySmartPanelViewer.ColorSchema)
        mvarSmartPanelViewer = MySmartPanelViewer
     End Sub
     Public Sub New()
        MyBase.New()
     End Sub
     ''' <summary>
     ''' If MyColorSchema equals the value the field already holds, the ColorSchema setter returns
     ''' early and BackColor keeps its inherited value.
     ''' </summary>
     Public Sub New(ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()
        Me.ColorSchema = MyColorSchema
     End Sub
     ''' <summary>
     ''' The share of the viewer this panel asks for, in percent; ArrangePanels applies the
     ''' shares when together they make about 100.
     ''' </summary>
     <System.ComponentModel.Browsable(False)> _
     Public Property Satellite_W() As Integer
     ''' <summary>
     ''' Backing field for SmartPanelViewer; while it is Nothing, the navigation properties below
     ''' return this panel itself.
     ''' </summary>
     Private mvarSmartPanelViewer As SmartPanelViewer
     <System.ComponentModel.Browsable(False)> _
     Public Property SmartPanelViewer() As SmartPanelViewer
        Get
           Return mvarSmartPanelViewer
        End Get
        Set(ByVal value As SmartPanelViewer)
           mvarSmartPanelViewer = value
        End Set
     End Property
#End Region

     Private mvarPanelPercent As Decimal
     <System.ComponentModel.Browsable(False)> _
     Public Property PanelPercent() As Decimal
        Get
           Return mvarPanelPercent
        End Get
        Set(ByVal value As Decimal)
           mvarPanelPercent = value
        End Set
     End Property

     Private mvarLag As Integer
     <System.ComponentModel.Browsable(False)> _
     Public Property Lag() As Integer
        Get
           Return mvarLag
        End Get
        Set(ByVal value As Integer)
           mvarLag = value
        End Set
     End Property

     Public ReadOnly Property First() As SmartPanel
        Get
           If Me.SmartPanelViewer Is Nothing Then Return Me
           Return Me.SmartPanelViewer.FirstPanel
        End Get
     End Property
     Public ReadOnly Property Last() As SmartPanel
        Get
           If Me.SmartPanelViewer Is Nothing Then Return Me
           Return Me.SmartPanelViewer.LastPanel
        End Get
     End Property
     Public ReadOnly Property [Next]() As SmartPanel
        Get
           If Me.SmartPanelViewer Is Nothing Then Return Me
           ' Uses the viewer's default indexed member, keyed by this panel.
           Return Me.SmartPanelViewer(Me)
        End Get
     End Property
     Public ReadOnly Property Previous() As SmartPanel
        Get
           If Me.SmartPanelViewer Is Nothing Then Return Me
           Return Me.SmartPanelViewer.PreviousPanel(Me)
        End Get
     End Property

     Public Overrides Property IsActive() As Boolean
        Get
           Return mvarIsActive
        End Get
        Set(ByVal value As Boolean)
           ' The header schema is re-applied only on a real change, so setting the same state
           ' twice does not restyle the headers again.
           Dim Flag As Boolean = mvarIsActive <> value
           If Not Flag Then Exit Property
           mvarIsActive = value
			Me.PrepareHeaderSchema()
        End Set
     End Property

	Public Overrides Sub OnPanelChanged() Implements ISmartPanel.OnPanelChanged
		' Handlers receive Nothing as the event argument, not EventArgs.Empty.
		RaiseEvent PanelChanged(Me, Nothing)
	End Sub

     Protected Friend Overrides Sub Recalculate()
		MyBase.Recalculate()
		Dim MySize As New Size(Me.mvarPanelRect.Width, Me.mvarPanelRect.Height)
		If Me.Controls.Count > 0 Then
			Dim MyPoint As New Point(Me.mvarPanelRect.Left, Me.mvarPanelRect.Top)
			Dim MyControl As Control
			' Each child is undocked and given the whole panel rectangle, so the children overlap.
			' For a rectangle at (0, 24) sized 200 by 100, each child lands at (0, 24) with size
			' 200 by 100. Dock is cleared first because docking would otherwise override the
			' Location and Size set here.
			For Each MyControl In Me.Controls
				MyControl.Dock = DockStyle.None
				MyControl.Location = MyPoint
				MyControl.Size = MySize
			Next
		End If
	End Sub

#Region " TCPSconderHeader Methods "

	Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
		MyBase.OnControlAdded(e)
		' Keeps a newly added child stretched over the panel rectangle.
		Me.Recalculate()
		Me.Invalidate()
	End Sub

	Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
		MyBase.OnControlRemoved(e)
		Me.Recalculate()
		Me.Invalidate()
	End Sub


#End Region

	Protected Overrides Sub OnHeaderInserted(ByVal MyIndex As Integer, ByVal MyHeader As CPHeader)
		' A Nothing header is ignored entirely. Otherwise the panel subscribes to the header's
		' property changes before adding it, then lays out and repaints.
		If MyHeader Is Nothing Then Exit Sub
		AddHandler MyHeader.PropertyChanged, AddressOf OnPagePropertyChanged
		Me.PrepareHeaderSchema()
		Me.AddHeader(MyHeader)
		Me.Recalculate()
		Me.Invalidate()
	End Sub

     Public Overrides Property [ColorSchema]() As Cydalio.Common.Constants.ColorSchemaEnum
		Get
			Return mvarColorSchema
		End Get
		Set(ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
			' An unchanged schema exits without touching BackColor or the header schema.
			Dim Flag As Boolean = Not mvarColorSchema.Equals(value)

			If Not Flag Then Exit Property

			mvarColorSchema = value

			' A schema outside these six keeps the current BackColor but still restyles the
			' headers below.
			Select Case Me.ColorSchema
				Case Cydalio.Common.Constants.ColorSchemaEnum.Blue2007
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
				Case Cydalio.Common.Constants.ColorSchemaEnum.Silver2007
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
				Case Cydalio.Common.Constants.ColorSchemaEnum.Black2007
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2007
				Case Cydalio.Common.Constants.ColorSchemaEnum.Blue2010
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010
				Case Cydalio.Common.Constants.ColorSchemaEnum.Silver2010
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010
				Case Cydalio.Common.Constants.ColorSchemaEnum.Black2010
					Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2010
			End Select

			Me.PrepareHeaderSchema()
		End Set
	End Property
End Class
