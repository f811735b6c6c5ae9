' Wraps a Connectors.Olap.Level with an axis position, a member count and Parent/Child links to
' neighbouring levels, forming a doubly linked chain. The chain-walking properties follow those
' links until they reach Nothing. A level counts as present once its MemberCount is above zero,
' and GetTokenSpace turns the presence of ancestors into an indent string. Clone copies the whole
' chain reachable through the Parent and Child links.
Namespace Olap.Data
	Public Class PivotLevel

		Private mvarLevel As Connectors.Olap.Level
		Private mvarTableAxis As PivotAxisIndex
		Private mvarIndex As Integer
		Private mvarParent As PivotLevel
		Private mvarChild As PivotLevel

		Private mvarPivotHierarchy As PivotHierarchy

		Private mvarPivotRanges As PivotRanges

		Private mvarMemberCount As Integer

		Public Sub New(ByRef MyLevel As Connectors.Olap.Level, MyPivotAxisIndex As PivotAxisIndex)

			Me.mvarLevel = MyLevel
			Me.mvarTableAxis = MyPivotAxisIndex
			' Index starts at -1 here, which makes GetTokenSpace return an empty string until
			' Index is set.
			Me.mvarIndex = -1
			Me.mvarMemberCount = 0

		End Sub

		''' <summary>
		''' This constructor leaves Index at the Integer default of 0, so GetTokenSpace returns an
		''' empty string for such a level until Index is assigned.
		''' </summary>
		Public Sub New(ByRef MyLevel As Connectors.Olap.Level)

			Me.mvarLevel = MyLevel
			Me.mvarTableAxis = PivotAxisIndex.AxisIndexUndefined
			Me.mvarMemberCount = 0

		End Sub

		Friend Function Clone() As PivotLevel

			' The Connectors level and the axis are shared with the copy. Only the Parent and
			' Child chains are cloned, each by a recursive copy that links back to the level it came from.
			Return Me.CloneFrom(Nothing, Nothing)

		End Function

		''' <summary>
		''' MyFrom is the original level the recursion arrived from and MyFromCopy is its copy. A
		''' link pointing back to MyFrom is wired to MyFromCopy instead of being cloned again, which
		''' stops the walk from bouncing between Parent and Child. Example: in the chain A-B-C,
		''' cloning B makes B', clones A with (B, B') so A'.Child is B', and clones C with (B, B')
		''' so C'.Parent is B'.
		''' </summary>
		Private Function CloneFrom(MyFrom As PivotLevel, MyFromCopy As PivotLevel) As PivotLevel

			Dim NewOlapLevel As New PivotLevel(Me.mvarLevel, Me.mvarTableAxis)
			' Only MemberCount and Index are carried over. PivotHierarchy and PivotRanges are not,
			' so the PivotRanges getter on the copy creates a new empty instance.
			NewOlapLevel.MemberCount = Me.mvarMemberCount
			NewOlapLevel.Index = Me.mvarIndex

			If Me.mvarParent Is MyFrom Then
				NewOlapLevel.Parent = MyFromCopy
			ElseIf Not Me.mvarParent Is Nothing Then
				NewOlapLevel.Parent = Me.mvarParent.CloneFrom(Me, NewOlapLevel)
			End If

			If Me.mvarChild Is MyFrom Then
				NewOlapLevel.Child = MyFromCopy
			ElseIf Not Me.mvarChild Is Nothing Then
				NewOlapLevel.Child = Me.mvarChild.CloneFrom(Me, NewOlapLevel)
			End If

			Return NewOlapLevel

		End Function

		Public ReadOnly Property Level As Connectors.Olap.Level
			Get
				Return Me.mvarLevel
			End Get
		End Property

		Public ReadOnly Property Depth() As Integer
			Get
				Return Me.mvarLevel.Depth
			End Get
		End Property

		Public ReadOnly Property TableAxis As PivotAxisIndex
			Get
				Return Me.mvarTableAxis
			End Get
		End Property

		Public Property Index As Integer
			Get
				Return Me.mvarIndex
			End Get
			Set(value As Integer)
				Me.mvarIndex = value
			End Set
		End Property

		Public Property MemberCount As Integer
			Get
				Return Me.mvarMemberCount
			End Get
			Set(value As Integer)
				Me.mvarMemberCount = value
			End Set
		End Property

		Public Property Parent As PivotLevel
			Get
				Return Me.mvarParent
			End Get
			Set(ByVal value As PivotLevel)
				Me.mvarParent = value
			End Set
		End Property

		Public ReadOnly Property IsMeasureLevel As Boolean
			Get
				If Not Me.mvarLevel Is Nothing Then
					Return Me.mvarLevel.IsMeasureLevel
				Else
					Return False
				End If
			End Get
		End Property

		Public Property Child As PivotLevel
			Get
				Return Me.mvarChild
			End Get
			Set(ByVal value As PivotLevel)
				Me.mvarChild = value
			End Set
		End Property

		Public ReadOnly Property Children As List(Of PivotLevel)
			Get
				Dim oLevel As PivotLevel

				Dim Result As New List(Of PivotLevel)
				' Walks the Child links downward and returns the levels nearest first. It returns
				' an empty list when there is no child.
				If Me.Child Is Nothing Then Return Result
				oLevel = Me.Child
				Result.Add(oLevel)
				Do While Not oLevel Is Nothing
					If Not oLevel.Child Is Nothing Then
						oLevel = oLevel.Child
						Result.Add(oLevel)
					Else
						oLevel = Nothing
					End If
				Loop
				Return Result
			End Get
		End Property

		Public ReadOnly Property Parents As List(Of PivotLevel)
			Get
				Dim oLevel As PivotLevel

				Dim Result As New List(Of PivotLevel)
				' Walks the Parent links upward and returns the levels nearest first, so the last
				' entry is the top of the chain.
				If Me.Parent Is Nothing Then Return Result
				oLevel = Me.Parent
				Result.Add(oLevel)
				Do While Not oLevel Is Nothing
					If Not oLevel.Parent Is Nothing Then
						oLevel = oLevel.Parent
						Result.Add(oLevel)
					Else
						oLevel = Nothing
					End If
				Loop
				Return Result
			End Get
		End Property

		Public ReadOnly Property ChildCount As Integer
			Get
				Dim oLevel As PivotLevel
				Dim LevelCount As Integer

				' Gives the same number as Children.Count without building the list.
				If Me.Child Is Nothing Then Return 0
				oLevel = Me.Child
				LevelCount = 1
				Do While Not oLevel Is Nothing
					If Not oLevel.Child Is Nothing Then
						oLevel = oLevel.Child
						LevelCount += 1
					Else
						oLevel = Nothing
					End If
				Loop

				Return LevelCount
			End Get
		End Property

		Public ReadOnly Property ParentCount As Integer
			Get
				Dim oLevel As PivotLevel
				Dim LevelCount As Integer

				' Gives the same number as Parents.Count without building the list.
				If Me.Parent Is Nothing Then Return 0
				oLevel = Me.Parent
				LevelCount = 1
				Do While Not oLevel Is Nothing
					If Not oLevel.Parent Is Nothing Then
						oLevel = oLevel.Parent
						LevelCount += 1
					Else
						oLevel = Nothing
					End If
				Loop

				Return LevelCount
			End Get
		End Property

		Public Property PivotHierarchy As PivotHierarchy
			Get
				Return Me.mvarPivotHierarchy
			End Get
			Friend Set(ByVal value As PivotHierarchy)
				Me.mvarPivotHierarchy = value
			End Set
		End Property

		Public ReadOnly Property IsPresent As Boolean
			Get
				' A level with a MemberCount of zero or below is treated as absent.
				Return (Me.MemberCount > 0)
			End Get
		End Property

		Public ReadOnly Property IsAncestorPresent As Boolean
			Get
				' Returns True as soon as any level up the chain has members, and False when there
				' is no parent at all.
				For Each oLevel In Me.Parents
					If oLevel.MemberCount > 0 Then
						Return True
					End If
				Next
				Return False
			End Get
		End Property

		Public Property PivotRanges As PivotRanges
			Get
				Dim WasNothing As Boolean

				' The ranges are created lazily, so the getter never returns Nothing. Setting
				' Nothing makes the next read create a fresh empty instance.
				WasNothing = (Me.mvarPivotRanges Is Nothing)
				If WasNothing Then
					Me.mvarPivotRanges = New PivotRanges
				End If

				Return Me.mvarPivotRanges

			End Get
			Set(ByVal value As PivotRanges)
				Me.mvarPivotRanges = value
			End Set
		End Property

		Public Function GetTokenSpace(Optional MyDelimiter As String = " ") As String

			Dim Result As String
			Dim Duplicate As String
			Dim oLevel As PivotLevel

			Duplicate = String.Empty

			' The result holds one delimiter per present ancestor. Example: a level with Index 2
			' whose parents have MemberCount values of 3 and 0 gets a single " ".
			If Me.Index = 0 Then
				Result = String.Empty
				Return Result
			End If

			' A level with Index 1 and no parent also gets no indent.
			If Me.Index = 1 AndAlso Me.Parent Is Nothing Then
				Result = String.Empty
				Return Result
			End If

			' A negative Index, such as the -1 set by the axis constructor, skips this loop and
			' yields an empty string.
			If Me.Index > 0 AndAlso Not Me.Parent Is Nothing Then
				For Each oLevel In Me.Parents
					If oLevel.IsPresent Then
						Duplicate = CStr(Duplicate & MyDelimiter)
					End If
				Next
			End If

			Result = Duplicate

			Return Result

		End Function

	End Class
End Namespace
