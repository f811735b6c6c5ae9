' Describes one label in a pivot chart: display text in Value, an identifying Key, two integer
' indexes and an arbitrary Tag object. Value and Key never return Nothing from their getters.
' Caption has no setter in this class, and both constructors set it to an empty string.
Namespace Olap.Data
Public Class PivotGraphLabel
	Public Sub New()
		mvarValue = ""
		mvarKey = ""
		mvarIndex = 0
		mvarIndex2 = 0
		mvarTag = Nothing
		mvarCaption = ""
	End Sub

	'copies Value Key Index and Tag to the new instance of Label
	Public Sub New(MyValue As String, MyKey As String, MyIndex As Integer, Optional MyTag As Object = Nothing,
	               Optional MyIndex2 As Integer = 0)
		mvarValue = MyValue
		mvarKey = MyKey
		mvarIndex = MyIndex
		mvarIndex2 = MyIndex2
		mvarTag = MyTag
		mvarCaption = ""
	End Sub

	Private mvarValue As String
	Public Property Value As String
		Get
			' Both Nothing and "" come back as String.Empty, so callers can compare Value without
			' checking for Nothing. The field itself is left unchanged.
			If String.IsNullOrEmpty(mvarValue) Then
				Return String.Empty
			End If
			Return mvarValue
		End Get
		Set(ByVal value As String)
			mvarValue = value
		End Set
	End Property
	Private mvarKey As String
	Public Property Key As String
		Get
			' Key follows the same rule as Value.
			If String.IsNullOrEmpty(mvarKey) Then
				Return String.Empty
			End If
			Return mvarKey
		End Get
		Set(ByVal value As String)
			mvarKey = value
		End Set
	End Property
	Private mvarIndex As Integer
	Public Property Index As Integer
		Get
			Return mvarIndex
		End Get
		Set(ByVal value As Integer)
			mvarIndex = value
		End Set
	End Property
	Private mvarIndex2 As Integer
	Public Property Index2 As Integer
		Get
			Return mvarIndex2
		End Get
		Set(ByVal value As Integer)
			mvarIndex2 = value
		End Set
	End Property
	Private mvarTag As Object
	Public Property Tag As Object
		Get
			Return mvarTag
		End Get
		Set(ByVal value As Object)
			mvarTag = value
		End Set
	End Property

	'--------- AUX. FIELDS --------
	Public ReadOnly Property Caption As String
		Get
			Return mvarCaption
		End Get
	End Property
	Private mvarShortToolTip As String
	Private mvarCaption As String

End Class
End Namespace
