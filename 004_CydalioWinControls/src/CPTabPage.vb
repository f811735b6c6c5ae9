' Holds the state of one tab page (title, visibility, selection, hosted control, image index and
' layout rectangles) for an owning CPTabBase. Each public setter compares the new value with the
' stored one and, only when they differ, stores it and calls OnPropertyChanged. OnPropertyChanged
' raises PropertyChangeEvent with the page, a TabPagePropertyEnum value and the previous value.
' The image list is always read from the owner, so HasImage is only true once an owner is
' assigned.
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports Cydalio.Win.Controls.Editors

Public Class CPTabPage

	''' <summary>
	''' MyProperty carries a TabPagePropertyEnum value as an Integer, and MyOldValue is the boxed
	''' value from before the change.
	''' </summary>
	Public Delegate Sub PropertyChangeDelegate(ByVal MyPage As CPTabPage, ByVal MyProperty As Integer, ByVal MyOldValue As Object)

	Public Event PropertyChangeEvent As PropertyChangeDelegate

	Public Enum TabPagePropertyEnum
		''' <summary>
		''' Numbering starts at 11, so Control is 12, ImageIndex 13, Selected 14 and PageVisible 15,
		''' which are the integers handlers receive.
		''' </summary>
		[Title] = 11
		[Control]
		[ImageIndex]
		[Selected]
		[PageVisible]
	End Enum

	Protected Const PAGE_DEFAULT_TITLE As String = "CPTabPage"

	Protected mvarOwner As CPTabBase
	Protected mvarTitle As String
	Protected mvarPageVisible As Boolean
	Protected mvarSelected As Boolean
	Protected mvarControl As Control
	Protected mvarShown As Boolean
	Protected mvarStartFocus As Control
	Protected mvarClientBounds As Rectangle
	Protected mvarPageVisibleBounds As Rectangle
	Private mvarToolTip As String

	Public Sub New()
		InitializeComponent()
		' Giving the title a value here lets the first Title set call mvarTitle.Equals without a
		' null reference.
		mvarTitle = PAGE_DEFAULT_TITLE
		mvarPageVisible = True
		' -1 is the no-image value that HasImage treats as false.
		mvarImageIndex = -1
	End Sub

#Region " Public properties "
	Public Property Title() As String
		Get
			Return mvarTitle
		End Get
		Set(ByVal Value As String)
			Dim OldValue As String
			' String.Equals is ordinal and case-sensitive, so changing "Tab" to "tab" still stores
			' the value and raises the event.
			If Not mvarTitle.Equals(Value) Then
				OldValue = mvarTitle
				mvarTitle = Value
				' The tab shows the title; the tab control measures and draws the page's Text.
				Me.Text = Value
				OnPropertyChanged(TabPagePropertyEnum.Title, OldValue)
			End If
		End Set
	End Property

	''' <summary>
	''' The list comes from the owner, so it is Nothing until Owner is set, and assignments to it
	''' are ignored.
	''' </summary>
	<Browsable(False)> Public Overrides Property ImageList() As ImageList
		Get
			If Not mvarOwner Is Nothing Then
				Return mvarOwner.ImageList
			Else
				Return Nothing
			End If
		End Get
		Set(ByVal Value As ImageList)
			'don't do anything
		End Set
	End Property

	<Description("Indicates whether the tab page is Visible."), DefaultValue(True)> Public Property PageIsVisible() As Boolean
		Get
			Return mvarPageVisible
		End Get
		Set(ByVal Value As Boolean)
			' Untyped, so the old Boolean reaches handlers boxed as Object.
			Dim OldValue
			If Not mvarPageVisible = Value Then
				OldValue = mvarPageVisible
				mvarPageVisible = Value
				OnPropertyChanged(TabPagePropertyEnum.PageVisible, OldValue)
			End If
		End Set
	End Property

	<Editor(GetType(SuperNodeIconEditor), GetType(UITypeEditor)), DefaultValue(-1), TypeConverter(GetType(ImageIndexConverter))> _
	Public Overrides Property ImageIndex() As Integer
		Get
			Return mvarImageIndex
		End Get
		Set(ByVal Value As Integer)
			Dim OldValue As Integer
			If Not (mvarImageIndex = Value) Then
				OldValue = mvarImageIndex
				mvarImageIndex = Value
				OnPropertyChanged(TabPagePropertyEnum.ImageIndex, OldValue)
			End If
		End Set
	End Property

	<Browsable(False)> Public Property Selected() As Boolean
		Get
			Return mvarSelected
		End Get
		Set(ByVal Value As Boolean)
			Dim OldValue As Boolean
			If Not mvarSelected = Value Then
				OldValue = mvarSelected
				mvarSelected = Value
				OnPropertyChanged(TabPagePropertyEnum.Selected, OldValue)
			End If
		End Set
	End Property

	<Browsable(False)> Public Property Control() As Control
		Get
			Return mvarControl
		End Get
		Set(ByVal Value As Control)
			Dim OldValue As Control
			' This compares references, so assigning the same control raises nothing, while
			' Nothing to a control raises with an old value of Nothing.
			If mvarControl Is Value Then Exit Property
			OldValue = mvarControl
			mvarControl = Value
			OnPropertyChanged(TabPagePropertyEnum.Control, OldValue)
		End Set
	End Property

	''' <summary>
	''' Stored without raising PropertyChangeEvent.
	''' </summary>
	<Browsable(False)> Public Property StartFocus() As Control
		Get
			Return mvarStartFocus
		End Get
		Set(ByVal Value As Control)
			mvarStartFocus = Value
		End Set
	End Property


	''' <summary>
	''' Stored without raising PropertyChangeEvent.
	''' </summary>
	<Browsable(False)> Public Property ToolTip() As String
		Get
			Return mvarToolTip
		End Get
		Set(ByVal Value As String)
			mvarToolTip = Value
		End Set
	End Property
#End Region

#Region " Friend properties "
	Friend Property Owner() As CPTabBase
		Get
			Return mvarOwner
		End Get
		Set(ByVal Value As CPTabBase)
			' A Nothing value is ignored, so once an owner is set this property cannot clear it.
			If Not Value Is Nothing Then
				mvarOwner = Value
			End If
		End Set
	End Property

	Friend Property Shown() As Boolean
		Get
			Return mvarShown
		End Get
		Set(ByVal Value As Boolean)
			mvarShown = Value
		End Set
	End Property

	Friend Property ClientBounds() As Rectangle
		Get
			Return mvarClientBounds
		End Get
		Set(ByVal Value As Rectangle)
			mvarClientBounds = Value
		End Set
	End Property

	Friend Property PageVisibleBounds() As Rectangle
		Get
			Return mvarPageVisibleBounds
		End Get
		Set(ByVal Value As Rectangle)
			mvarPageVisibleBounds = Value
		End Set
	End Property

	' The tab's rectangle in the owner, where it is drawn and hit.
	Friend Property TabRect() As Rectangle

	' The tab is drawn in the highlighted colours.
	Friend Property HasColor() As Boolean

	' Where the owner starts showing the parent chain of the hosted control; Nothing starts at the control.
	Friend Property ParentControl() As Control
#End Region

	''' <summary>
	''' The event is raised synchronously after the new value is stored, so handlers read the new
	''' value from the page and the old one from the argument.
	''' </summary>
	Protected Overrides Sub OnPropertyChanged(ByVal MyProperty As Integer, ByVal MyOldValue As Object)
		RaiseEvent PropertyChangeEvent(Me, MyProperty, MyOldValue)
	End Sub

	Public Overrides Sub DoPaint(ByVal e As PaintEventArgs)
		MyBase.DoPaint(e)
	End Sub


	''' <summary>
	''' Returns True only when the owner supplies an image list and ImageIndex is 0 or more, for
	''' example index 3 with a list gives True, and index -1 gives False.
	''' </summary>
	Friend Function HasImage() As Boolean
		Dim blnReturnValue As Boolean

		If ImageList Is Nothing Then
			blnReturnValue = False
		ElseIf ImageIndex <= -1 Then
			blnReturnValue = False
		ElseIf ImageIndex >= 0 Then
			blnReturnValue = True
		Else
			blnReturnValue = False
		End If

		Return blnReturnValue
	End Function

End Class 'CPTabPage
