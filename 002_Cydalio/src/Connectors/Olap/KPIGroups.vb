' Holds the KPI groups of one cube as a list, with a generated object ID and tooltip values for
' the IBaseCollection interface. Groups come in through two Add overloads. The one-argument Add
' keeps the list ordered by group depth and then by display folder. The two-argument Add appends
' at the end and can skip a name already present. Lookups by name go through the string indexer,
' CheckingExistingItem or Exists.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings
Namespace Connectors.Olap
	Public Class KPIGroups
		Inherits List(Of KPIGroup)

		Implements IBaseCollection


#Region "Declarations"

		Protected mvarObjectID As String
		Protected mvarShortTooltip As String

		Dim mvarCube As Cube
		''' <summary>
		''' Parent group, set to Nothing by the constructor; IsSubgroup reports whether it is set.
		''' </summary>
		Dim mvarKPIGroup As KPIGroup

#End Region

		Public Sub New(ByRef MyCube As Cube)
			'Register collection with cube

			mvarObjectID = GuidHelper.GetGUID(False, True)
			mvarShortTooltip = String.Empty
			mvarCube = MyCube
			mvarKPIGroup = Nothing

		End Sub


#Region "Properties"

		Public ReadOnly Property IsSubgroup() As Boolean
			Get
				If mvarKPIGroup Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
		End Property

		Public ReadOnly Property ParentGroup() As KPIGroup
			Get
				Return mvarKPIGroup
			End Get
		End Property

		Public ReadOnly Property Cube() As Cube
			Get
				'Return cube object
				Return mvarCube
			End Get
		End Property


		Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
			Get
				Return mvarObjectID
			End Get
		End Property

		Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
			Get
				Return ObjectTypeEnum.BaseCollection
			End Get
		End Property

		Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
			Get
				Return String.Empty
			End Get

		End Property

		Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
			Get
				Return mvarShortTooltip
			End Get

		End Property

#End Region


#Region "Procedures"

		Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
		End Sub

		''' <summary>
		''' Returns the insertion index. Example: depths 1, 2, 2, 3 with depth-2 folders "A" and
		''' "C"; adding depth 2 "B" skips the depth-1 item, passes "A", stops at "C" and inserts at
		''' 2. A new group whose folder equals an existing one goes before it.
		''' </summary>
		Public Shadows Function Add(ByVal MyKPIGroup As KPIGroup) As Integer
			'Sort groups ascending by level depth
			Dim I As Integer
			Dim S As Boolean
			I = 0
			If Count > 0 Then
				' Moves past every item that is shallower than the new group.
				Do While I < Count AndAlso Me.Item(I).GroupLevelDepth < MyKPIGroup.GroupLevelDepth
					I = I + 1
				Loop
				If I < Count AndAlso Me.Item(I).GroupLevelDepth = MyKPIGroup.GroupLevelDepth Then
					' With equal depth, this moves past each item whose DisplayFolder sorts before
					' the new one. The loop stops at the first item of another depth.
					Do
						S = Me.Item(I).GroupLevelDepth = MyKPIGroup.GroupLevelDepth AndAlso Me.Item(I).DisplayFolder < MyKPIGroup.DisplayFolder
						If Not S Then Exit Do
						I = I + 1
					Loop Until I >= Count
				End If
			End If
			Insert(I, MyKPIGroup)
			Return I
		End Function

		''' <summary>
		''' This overload always appends at the end and ignores depth order. With MyCheck set, a
		''' case-insensitive name match inserts nothing and returns the existing group's index.
		''' </summary>
		Public Shadows Function Add(ByVal MyCategory As KPIGroup, ByVal MyCheck As Boolean) As Integer
			Dim Idx As Integer
			If (MyCheck) Then
				If Not CheckingExistingItem(MyCategory.Name) Then
					Insert(Count, MyCategory)
					Idx = Count - 1
				Else
					' The index is that of the group already in the list whose name matched.
					Idx = IndexOf(Me.Item(MyCategory.Name))
				End If
			Else
				Insert(Count, MyCategory)
				Idx = Count - 1
			End If
			Return Idx
		End Function

		''' <summary>
		''' Compares upper-cased names, so "Sales" matches "SALES".
		''' </summary>
		Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
			Dim obj As KPIGroup
			Dim Cancel As Boolean

			If Me.Count <= 0 Then
				Cancel = False
			Else
				For Each obj In Me
					If obj.Name.ToUpper.Equals(Key.ToUpper) Then
						Cancel = True
						Return Cancel
					End If
				Next
				Cancel = False
			End If
			Return Cancel
		End Function
#End Region


#Region "Indexers"

		''' <summary>
		''' Returns the first case-insensitive name match, or Nothing when there is none or the list
		''' is empty.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Cydalio.Connectors.Olap.KPIGroup
			Get
				Dim OBj As KPIGroup

				If Me.Count <= 0 Then
					Return Nothing
				End If
				For Each OBj In Me
					If OBj.Name.ToUpper.Equals(Mykey.ToUpper) Then
						Return OBj
					End If

				Next
				Return Nothing

			End Get
		End Property

		''' <summary>
		''' Unlike the indexer, this comparison is case-sensitive, so "Sales" does not match
		''' "SALES".
		''' </summary>
		Public Function Exists(ByVal MyName As String) As Boolean
			Dim obj As KPIGroup
			For Each obj In Me
				If obj.Name.Equals(MyName) Then
					Return True
				End If
			Next
			Return False
		End Function
#End Region

	End Class
End Namespace
