' Builds the MDX slicer text and the WITH definitions for the parser's query from the members
' selected in each hierarchy. PrepareWhereMdx walks the hierarchies in order. A hierarchy with one
' member becomes a plain tuple entry, and one with several members becomes a calculated member.
' Each entry is recorded as a ParserFilterMember, and the WHERE text is stored in mvarSelectMdx.
' GetFilterWithCommand later joins the definitions gathered by GetWithExpression with the
' expressions of those filter members. All text is assembled as pipe-separated pieces and passed
' through FormatMdxSyntax before it is stored or returned.
Imports Cydalio.Common

Namespace OlapParser
Partial Public Class Parser

	''' <summary>
	''' Returns False when there are no hierarchies or no hierarchy has members; mvarSelectMdx then
	''' stays empty and the filter collection stays cleared. Otherwise it returns True. With
	''' MyIncludeWhereClause False, only the comma list is produced, without WHERE and the
	''' parentheses.
	''' </summary>
	Public Function PrepareWhereMdx(Optional ByVal MyIncludeWhereClause As Boolean = True) As Boolean
		Dim MyBooleanGlobal As Boolean
		Dim MyBooleanGlobal1 As Boolean
		Dim MyBooleanGlobal2 As Boolean
		Dim MyWhere As String
		Dim MyDimensionMembers() As String
		Dim MyFilterDimension() As String
		Dim MyMdxCommand As String
		Dim MyString As String
		Dim MyAlias As String
		Dim MyMember As ParserMember
		Dim MyFilterMember As ParserFilterMember
		Dim FilterMember As ParserFilterMember
		Dim i As Integer

		MyWhere = String.Empty
		MyDimensionMembers = Nothing
		MyFilterDimension = Nothing
		MyMdxCommand = String.Empty
		MyString = String.Empty


		' Both outputs are reset before any early return, so a failing or repeated call never
		' leaves results from an earlier run behind.
		Me.mvarSelectMdx = String.Empty
		Me.mvarParserFilterMembers = New ParserFilterMembers()

		MyBooleanGlobal1 = mvarParserHierarchies Is Nothing
		If MyBooleanGlobal1 Then
			MyBooleanGlobal = False
			Return MyBooleanGlobal
		End If

		MyBooleanGlobal1 = mvarParserHierarchies.Count <= 0
		If MyBooleanGlobal1 Then
			MyBooleanGlobal = False
			Return MyBooleanGlobal
		End If

		MyBooleanGlobal1 = MyIncludeWhereClause
		If MyBooleanGlobal1 Then
			MyWhere = MyWhere & "WHERE |"
			MyWhere = MyWhere & "(|"
		End If

		For Each MyHierarchy As ParserHierarchy In mvarParserHierarchies
			MyBooleanGlobal1 = (MyHierarchy.ParserMembers IsNot Nothing) AndAlso (MyHierarchy.ParserMembers.Count > 0)
			If MyBooleanGlobal1 Then
				' Ends up holding the caption of the last member, which is used as the alias only
				' when the hierarchy has a single member.
				MyAlias = String.Empty
				For Each MyMember In MyHierarchy.ParserMembers
					MyBooleanGlobal1 = MyDimensionMembers Is Nothing
					If MyBooleanGlobal1 Then
						ReDim MyDimensionMembers(0)
					Else
						ReDim Preserve MyDimensionMembers(UBound(MyDimensionMembers) + 1)
					End If
					MyDimensionMembers(UBound(MyDimensionMembers)) = MyMember.UniqueName
					MyAlias = MyMember.Caption
				Next
				'set filter
				MyBooleanGlobal1 = (MyDimensionMembers IsNot Nothing) AndAlso (MyDimensionMembers.Length > 0)
				If MyBooleanGlobal1 Then
					MyBooleanGlobal2 = (MyFilterDimension Is Nothing)
					If (MyBooleanGlobal2) Then
						ReDim MyFilterDimension(0)
					Else
						ReDim Preserve MyFilterDimension(UBound(MyFilterDimension) + 1)
					End If

					' A single member goes into the slicer by its unique name and gets an empty
					' expression, so it adds no definition.
					MyBooleanGlobal2 = MyDimensionMembers.Length = 1
					If (MyBooleanGlobal2) Then
						MyFilterDimension(UBound(MyFilterDimension)) = MyDimensionMembers(0)
						MyFilterMember = New ParserFilterMember(MyHierarchy, MyDimensionMembers(0), MyAlias, String.Empty)
						Me.mvarParserFilterMembers.Add(MyFilterMember)
					Else
						' The calculated member name comes from the hierarchy name with its
						' brackets removed, for example [Product] gives [Product].[MM-Product].
						MyMdxCommand = MyHierarchy.Name
						MyMdxCommand = Replace(MyMdxCommand, "[", "")
						MyMdxCommand = Replace(MyMdxCommand, "]", "")
						MyMdxCommand = MyHierarchy.Name & ".[MM-" & MyMdxCommand & "]"

						MyString = ""
						MyString = MyString & "MEMBER|"
						MyString = MyString & MyMdxCommand & "|"
						MyString = MyString & "AS|"
						MyString = MyString & "'|"
						' Only an exact match on [Measures] uses SUM; every other hierarchy uses
						' Aggregate.
						MyBooleanGlobal2 = String.Equals(MyHierarchy.Name, "[Measures]")
						If MyBooleanGlobal2 Then
							MyString = MyString & "SUM" + vbNewLine + "(|"
						Else
							MyString = MyString & "Aggregate" + vbNewLine + "(|"
						End If
						MyString = MyString & "{|"
						' Members are separated with " ,|" and the last one ends with " |". Two
						' members give MEMBER|[Product].[MM-Product]|AS|'|Aggregate
						' (|{|[Product].[A] ,|[Product].[B] |}|)|'|.
						For i = LBound(MyDimensionMembers) To UBound(MyDimensionMembers)
							MyBooleanGlobal2 = i < UBound(MyDimensionMembers)
							If MyBooleanGlobal2 Then
								MyString = MyString & MyDimensionMembers(i) & " ,|"
							Else
								MyString = MyString & MyDimensionMembers(i) & " |"
							End If
						Next
						MyString = MyString & "}|"
						MyString = MyString & ")|"
						MyString = MyString & "'|"

						' The alias wraps the full calculated name in [MM-...] once more, and
						' MyString is kept as the member's definition.
						FilterMember = New ParserFilterMember(MyHierarchy, MyMdxCommand, "[MM-" & MyMdxCommand & "]", MyString)
						Me.mvarParserFilterMembers.Add(FilterMember)

						'set curent dimention
						MyFilterDimension(UBound(MyFilterDimension)) = MyMdxCommand
					End If

					' Clearing the array makes the next hierarchy start a fresh list; without it,
					' members of different hierarchies would be merged into one set.
					MyDimensionMembers = Nothing
					MyDimensionMembers = Nothing
				End If
			End If
		Next

		MyBooleanGlobal2 = (MyFilterDimension IsNot Nothing) AndAlso (MyFilterDimension.Length > 0)
		If Not MyBooleanGlobal2 Then
			MyBooleanGlobal = False
			Return MyBooleanGlobal
		End If

		' One-member [Store] plus two-member [Product] gives WHERE |(|[Store].[A]
		' ,|[Product].[MM-Product] |)|.
		For i = LBound(MyFilterDimension) To UBound(MyFilterDimension)
			MyBooleanGlobal1 = i < UBound(MyFilterDimension)
			If MyBooleanGlobal1 Then
				MyWhere = MyWhere & MyFilterDimension(i) & " ,|"
			Else
				MyWhere = MyWhere & MyFilterDimension(i) & " |"
			End If
		Next
		MyFilterDimension = Nothing

		MyBooleanGlobal2 = MyIncludeWhereClause
		If MyBooleanGlobal2 Then
			MyWhere = MyWhere & ")|"
		End If

		Me.mvarSelectMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyWhere)
		MyBooleanGlobal = True

		Return MyBooleanGlobal
	End Function

	''' <summary>
	''' Returns the WITH section: GetWithExpression output followed by the expressions of the filter
	''' members, formatted once more as a whole. PrepareWhereMdx rebuilds mvarParserFilterMembers,
	''' so it has to run first for the calculated members to appear.
	''' </summary>
	Public Function GetFilterWithCommand() As String
		Dim MyString As String

		Dim MyFilterMember As ParserFilterMember

		Dim MyBoolean As Boolean
		Dim MyBooleanLoop As Boolean
		MyString = String.Empty
		MyString = MyString & Me.GetWithExpression() & "|"

		MyBoolean = (Me.ParserFilterMembers IsNot Nothing) AndAlso (Me.ParserFilterMembers.Count > 0)
		If MyBoolean Then
			' Entries whose IsMultiMember is false add nothing here.
			For Each MyFilterMember In Me.ParserFilterMembers
				MyBooleanLoop = MyFilterMember.IsMultiMember

				If MyBooleanLoop Then
					MyString = MyString & MyFilterMember.Expression & " |"
				End If
			Next
		End If

		If Not (Me.ParserObjects Is Nothing) AndAlso (Me.ParserObjects.Count > 0) Then
			MyBooleanLoop = True
		Else
			MyBooleanLoop = False
		End If

		MyString = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyString)
		Return MyString
	End Function

	''' <summary>
	''' Returns an empty string when there are no hierarchies. Otherwise it concatenates definitions
	''' grouped by kind: member WithMemberExpression, then function WithExpression, then member
	''' WithExpression, then member WithSetExpression. Separate passes keep each kind together in
	''' that order.
	''' </summary>
	Private Function GetWithExpression() As String
		Dim MyString As String = String.Empty
		Dim MyBoolean As Boolean
		Dim MyBooleanLoop As Boolean

		MyBoolean = (Me.ParserHierarchies Is Nothing)
		If MyBoolean Then
			Return MyString
		End If

		MyBoolean = Me.ParserHierarchies.Count <= 0
		If MyBoolean Then
			Return MyString
		End If

		For Each MyDimension As ParserHierarchy In Me.ParserHierarchies
			' Hierarchies that are Nothing, or that have no members, are skipped in every pass.
			If (MyDimension IsNot Nothing) AndAlso (MyDimension.ParserMembers IsNot Nothing) AndAlso (MyDimension.ParserMembers.Count > 0) Then
				For Each MyMember As ParserMember In MyDimension.ParserMembers
					MyBooleanLoop = Not String.Equals(MyMember.WithMemberExpression, String.Empty)

					If MyBooleanLoop Then
						MyString = MyString + MyMember.WithMemberExpression
					End If
				Next
			End If
		Next

		MyBoolean = (Me.ParserFunctions IsNot Nothing) AndAlso (mvarParserFunctions.Count > 0)
		If MyBoolean Then
			' Function definitions come after all member WithMemberExpression text and before the
			' member WithExpression text.
			For Each MyFunction As ParserFunction In mvarParserFunctions
				MyBoolean = MyFunction.WithExpression <> ""
				If MyBoolean Then
					MyString = MyString + MyFunction.WithExpression
				End If
			Next
		End If

		' Second pass over the same members, now taking WithExpression.
		For Each MyDimension As ParserHierarchy In Me.ParserHierarchies
			If (MyDimension IsNot Nothing) AndAlso (MyDimension.ParserMembers IsNot Nothing) AndAlso (MyDimension.ParserMembers.Count > 0) Then
				For Each MyMember As ParserMember In MyDimension.ParserMembers
					MyBoolean = Not String.Equals(MyMember.WithExpression, String.Empty)

					If MyBoolean Then
						MyString = MyString + MyMember.WithExpression
					End If
				Next
			End If
		Next

		' Third pass; set definitions come last.
		For Each MyDimension As ParserHierarchy In Me.ParserHierarchies
			If (MyDimension IsNot Nothing) AndAlso (MyDimension.ParserMembers IsNot Nothing) AndAlso (MyDimension.ParserMembers.Count > 0) Then
				For Each MyMember As ParserMember In MyDimension.ParserMembers
					MyBoolean = Not String.Equals(MyMember.WithSetExpression, String.Empty)

					If MyBoolean Then
						MyString = MyString + MyMember.WithSetExpression
					End If
				Next
			End If
		Next

		MyString = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyString)

		Return MyString

	End Function
End Class
End Namespace
