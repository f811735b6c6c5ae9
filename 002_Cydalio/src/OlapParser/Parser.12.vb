' Edits the parsed object list of an MDX statement and then rebuilds the hierarchy list to match
' it. The AddHierarchy overloads insert new parser objects next to the first object that belongs
' to a given hierarchy. The four-argument overloads first insert a source object there and then
' pass the replacement on to AddHierarchy. RemoveCalculatedMember drops the object that holds a
' given calculated member. Each edit that reaches the rebuild follows the same steps: snapshot the
' current hierarchies with their functions, clear them, call ExtractParserObjects, call
' UpdateDisplayMode with the snapshot, and copy the snapshot's functions onto the new hierarchies
' of the same name.
#Region " Imports "

Imports Cydalio.Common
Imports c = Cydalio.Connectors.Olap

#End Region

Namespace OlapParser

	Partial Public Class Parser

#Region " Declarations "

#End Region

#Region " Methods "

#Region " Public "

		''' <summary>
		''' Inserts MyReplaceObject beside the first parser object whose hierarchy, looked up by
		''' name in mvarParserHierarchies, has MyHierarchy's name. For example, a match at index 3
		''' with MyAddBefore True inserts at 3, which pushes the matched object to 3 plus the count
		''' inserted, while False inserts at 4. If nothing matches, nothing is inserted, but the
		''' hierarchies are still rebuilt.
		''' </summary>
		Public Sub AddHierarchy(ByVal MyHierarchy As c.Hierarchy, ByVal MyReplaceObject As ParserObjects, Optional ByVal MyAddBefore As Boolean = True)

			Dim HierarchyName As String = String.Empty
			Dim Counter As Integer
			Dim MyPH As ParserHierarchy
			Dim MyParserFunction As ParserFunction
			Dim SearchParserHierarchies As ParserHierarchies

			'Insert the replacement objects before or after the ParserHierarchy that matches MyHierarchy
			For Counter = 0 To mvarParserObjects.Count - 1

				If mvarParserObjects.Item(Counter).ParserHierarchy IsNot Nothing Then

					MyPH = mvarParserHierarchies(mvarParserObjects.Item(Counter).ParserHierarchy.Name)

					If MyPH IsNot Nothing AndAlso MyPH.Name = MyHierarchy.Name Then

						If Not MyAddBefore Then

							mvarParserObjects.InsertRange(Counter + 1, MyReplaceObject)

						Else

							mvarParserObjects.InsertRange(Counter, MyReplaceObject)

						End If

						HierarchyName = MyPH.Name

						' Only the first matching position receives the insert.
						Exit For

					End If

				End If

			Next

			'Keep a copy of the current hierarchies before the MDX statement is parsed again
			SearchParserHierarchies = Nothing

			' The snapshot must be taken before the Clear below, or the functions attached to the
			' old hierarchies would be lost. It stays Nothing when there are no hierarchies, and
			' UpdateDisplayMode then receives Nothing.
			If Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

				SearchParserHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)

			End If

			' ExtractParserObjects rebuilds ParserHierarchies from the edited object list, so this
			' must run after the insert above.
			Me.ParserHierarchies.Clear()
			Me.ExtractParserObjects()

			If Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

				Me.UpdateDisplayMode(SearchParserHierarchies)

				If SearchParserHierarchies IsNot Nothing AndAlso SearchParserHierarchies.Count > 0 AndAlso SearchParserHierarchies.IsFunctionDefined Then

					'Copy the functions of the previous hierarchies to the new ones
					For Each MyParserHierarchy As ParserHierarchy In SearchParserHierarchies

						If MyParserHierarchy.ParserFunctions.Count > 0 Then

							' Old hierarchies with no same-named hierarchy after the rebuild are
							' skipped, so their functions are dropped. The kept functions are
							' cloned rather than shared with the snapshot.
							If Me.ParserHierarchies(MyParserHierarchy.Name) IsNot Nothing Then

								For Each MyParserFunction In MyParserHierarchy.ParserFunctions
									Me.ParserHierarchies(MyParserHierarchy.Name).ParserFunctions.Add(DirectCast(MyParserFunction.Clone(), ParserFunction))
								Next

							End If

						End If

					Next

				End If

			End If

		End Sub

		''' <summary>
		''' Inserts MySourceObject just before the first object of the matching hierarchy. It then
		''' replaces mvarParserObjects with the result of Clone(MySourceObject) and hands
		''' MyReplaceObject to AddHierarchy, which does the second insert and the rebuild. If no
		''' hierarchy matches, the source object is not inserted, but the Clone and the hand-off
		''' still run.
		''' </summary>
		Public Sub AddHierarchy(ByVal MyHierarchy As c.Hierarchy, ByVal MySourceObject As ParserObject, ByVal MyReplaceObject As ParserObject, Optional ByVal MyAddBefore As Boolean = True)

			Dim Location As Integer						  'Position in mvarParserObjects
			Dim MyPH As ParserHierarchy					 'MyPH that matches MyHierarchy

			'Insert the source object before the ParserHierarchy that matches MyHierarchy
			For Location = 0 To mvarParserObjects.Count - 1

				If mvarParserObjects.Item(Location).ParserHierarchy IsNot Nothing Then

					MyPH = mvarParserHierarchies(mvarParserObjects.Item(Location).ParserHierarchy.Name)

					If MyPH IsNot Nothing AndAlso MyPH.Name = MyHierarchy.Name Then

						mvarParserObjects.Insert(Location, MySourceObject)

						Exit For

					End If

				End If

			Next

			mvarParserObjects = mvarParserObjects.Clone(MySourceObject)

			Me.AddHierarchy(MyHierarchy, MyReplaceObject, MyAddBefore)

		End Sub

		''' <summary>
		''' Works like the overload above, but passes a whole collection of replacement objects on
		''' to AddHierarchy.
		''' </summary>
		Public Sub AddHierarchy(ByVal MyHierarchy As c.Hierarchy, ByVal MySourceObject As ParserObject, ByVal MyReplaceObjects As ParserObjects, Optional ByVal MyAddBefore As Boolean = True)

			Dim Location As Integer
			Dim MyPH As ParserHierarchy

			'Insert the source object before the ParserHierarchy that matches MyHierarchy
			For Location = 0 To mvarParserObjects.Count - 1

				If mvarParserObjects.Item(Location).ParserHierarchy IsNot Nothing Then

					MyPH = mvarParserHierarchies(mvarParserObjects.Item(Location).ParserHierarchy.Name)

					If MyPH IsNot Nothing AndAlso MyPH.Name = MyHierarchy.Name Then

						mvarParserObjects.Insert(Location, MySourceObject)

						Exit For

					End If

				End If

			Next

			mvarParserObjects = mvarParserObjects.Clone(MySourceObject)

			Me.AddHierarchy(MyHierarchy, MyReplaceObjects, MyAddBefore)

		End Sub

		''' <summary>
		''' Removes the first parser object holding a calculated member with the same name in the
		''' same hierarchy, then rebuilds the hierarchies while keeping their functions.
		''' </summary>
		Public Sub RemoveCalculatedMember(ByVal MyCalculatedMember As c.CalculatedMember)

			Dim FoundCalculatedMember As Boolean = False
			Dim MyParserObject As ParserObject = Nothing		'Used to Loop thru ParserObjects
			Dim MyParserHierarchies As ParserHierarchies
			Dim MyParserFunction As ParserFunction

			'Find the ParserObject that holds MyCalculatedMember
			For Each MyParserObject In mvarParserObjects

				' The exact-type test means an object of a subclass of CalculatedMember does not
				' match. The hierarchy is compared by UniqueName, and the member is compared by
				' Name.
				If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(c.CalculatedMember) AndAlso MyParserObject.ParserHierarchy IsNot Nothing AndAlso MyParserObject.ParserHierarchy.UniqueName = MyCalculatedMember.Hierarchy.UniqueName Then

					If DirectCast(MyParserObject.ServerObject, c.CalculatedMember).Name = MyCalculatedMember.Name Then

						FoundCalculatedMember = True

						Exit For

					End If

				End If

			Next

			' A For Each that ends without Exit For leaves MyParserObject holding the last item.
			' The flag keeps an unmatched call from removing that item, so when nothing is found
			' the method changes nothing.
			If FoundCalculatedMember AndAlso MyParserObject IsNot Nothing Then

				'Keep a copy of the current hierarchies before the MDX statement is parsed again
				MyParserHierarchies = Nothing

				If Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

					MyParserHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)

				End If

				' The removal comes after the snapshot, so the previous hierarchies' functions can
				' be copied back after the rebuild.
				mvarParserObjects.Remove(MyParserObject)

				Me.ParserHierarchies.Clear()
				Me.ExtractParserObjects()

				If Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

					Me.UpdateDisplayMode(MyParserHierarchies)

					If MyParserHierarchies IsNot Nothing AndAlso MyParserHierarchies.Count > 0 AndAlso MyParserHierarchies.IsFunctionDefined Then

						'Copy the functions of the previous hierarchies to the new ones
						For Each MyParserHierarchy As ParserHierarchy In MyParserHierarchies

							Dim MyPH As ParserHierarchy = Me.ParserHierarchies(MyParserHierarchy.Name)

							If MyParserHierarchy.ParserFunctions.Count > 0 And MyPH IsNot Nothing Then

								For Each MyParserFunction In MyParserHierarchy.ParserFunctions
									MyPH.ParserFunctions.Add(DirectCast(MyParserFunction.Clone(), ParserFunction))
								Next

							End If

						Next

					End If

				End If

			End If

		End Sub

#End Region

#End Region

	End Class
End Namespace
