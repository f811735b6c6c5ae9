' A list of PivotWithMember entries keyed by UniqueName, where adding a name that already exists
' (ignoring case) returns the existing position instead of appending it again. The string indexer
' tries a case-insensitive exact match first, then retries with square brackets removed from both
' sides. The Type-based views build a new collection or answer a yes/no by scanning every member's
' Type.
Namespace Olap.Data
	Public Class PivotWithMembers
		Inherits List(Of PivotWithMember)
		''' <summary>
		''' Shadows hides List.Add only for calls made through a PivotWithMembers reference; a call
		''' through a List(Of PivotWithMember) reference appends without this check.
		''' </summary>
		Public Shadows Function Add(ByVal MyCategory As PivotWithMember) As Integer
			Dim MyIndex As Integer
			If (Me.CheckingExistingItem(MyCategory.UniqueName) = False) Then
				Me.Insert(Me.Count, MyCategory)
				MyIndex = Me.Count - 1
			Else
				' The duplicate test and the indexer's first pass use the same case-insensitive
				' comparison, so this returns the index of the first matching entry.
				MyIndex = Me.IndexOf(Me.Item(MyCategory.UniqueName))
			End If
			Return MyIndex
		End Function

		''' <summary>
		''' Passing False appends unconditionally, so duplicate names can enter the list; passing
		''' True behaves like the one-argument Add.
		''' </summary>
		Public Shadows Function Add(ByVal MyCategory As PivotWithMember, ByVal MyCheck As Boolean) As Integer
			Dim MyIndex As Integer
			Dim MyCheck2 As Boolean
			Dim MyCheck3 As Boolean
			MyCheck2 = MyCheck
			If (MyCheck2 = False) Then
				Me.Insert(Me.Count, MyCategory)
				Return Me.Count - 1
			Else
				MyCheck3 = (Me.CheckingExistingItem(MyCategory.UniqueName) = False)
				If (MyCheck3 = True) Then
					Me.Insert(Me.Count, MyCategory)
					MyIndex = Me.Count - 1
				Else
					MyIndex = Me.IndexOf(Me.Item(MyCategory.UniqueName))
				End If
			End If
			Return MyIndex
		End Function
		Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotWithMember
			Get
				Dim MyCategory As PivotWithMember
				Dim MyKeyO As String
				Dim MyKeyC As String
				Dim MyName As String

				Dim MyCheck As Boolean

				MyCheck = (Me.Count <= 0)
				If (MyCheck = True) Then
					Return Nothing
				End If

				MyCheck = String.IsNullOrEmpty(Mykey)
				If (MyCheck = True) Then
					Return Nothing
				End If

				For Each MyCategory In Me

					MyCheck = (MyCategory.UniqueName.ToUpper.Equals(Mykey.ToUpper))
					If (MyCheck = True) Then
						Return MyCategory
					End If

				Next


				' Example: key "[Sales]" misses UniqueName "Sales" above, but here both become
				' "SALES" and match.
				MyKeyO = Replace(Mykey, "[", "")
				MyKeyC = Replace(MyKeyO, "]", "")


				For Each MyCategory In Me

					MyName = Replace(MyCategory.UniqueName, "[", "")
					MyName = Replace(MyName, "]", "")

					MyCheck = (MyName.ToUpper.Equals(MyKeyC.ToUpper))
					If (MyCheck = True) Then
						Return MyCategory
					End If

				Next


				Return Nothing

			End Get
		End Property
		''' <summary>
		''' No bracket stripping happens here, so Add treats "Sales" and "[Sales]" as different
		''' keys.
		''' </summary>
		Public Function CheckingExistingItem(ByVal Key As String) As Boolean
			Dim MyCheck3 As Boolean
			Dim MyCategory As PivotWithMember
			MyCheck3 = (Me.Count <= 0)
			If MyCheck3 = False Then
				For Each MyCategory In Me
					If (MyCategory.UniqueName.ToUpper.Equals(Key.ToUpper)) Then
						Return True
					End If

				Next
				Return False
			Else
				Return False
			End If
		End Function
		Public ReadOnly Property Items(ByVal MyPivotWithMemberType As PivotWithMemberType) As PivotWithMembers
			Get
				Dim MyCategory As PivotWithMember
				Dim MyCheck3 As Boolean
				Dim MyPivotWithMembers As PivotWithMembers
				MyPivotWithMembers = New PivotWithMembers
				MyCheck3 = (Me.Count <= 0)
				If MyCheck3 = False Then
					For Each MyCategory In Me
						If (MyCategory.Type = MyPivotWithMemberType) Then
							' Because this is the checking Add, members that share a name in the
							' source collapse to the first one in the result.
							MyPivotWithMembers.Add(MyCategory)
						End If

					Next
					Return MyPivotWithMembers
				Else
					Return MyPivotWithMembers
				End If

			End Get
		End Property


		Public ReadOnly Property IsItemsPresent(ByVal MyPivotWithMemberType As PivotWithMemberType) As Boolean
			Get
				Dim MyCategory As PivotWithMember
				Dim MyCheck3 As Boolean

				MyCheck3 = (Me.Count <= 0)
				If MyCheck3 = False Then
					For Each MyCategory In Me
						If (MyCategory.Type = MyPivotWithMemberType) Then
							Return True
						End If

					Next
					Return False
				Else
					Return False
				End If
			End Get
		End Property

	End Class
End Namespace
