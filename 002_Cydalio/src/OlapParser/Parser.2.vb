' Reads and edits the parser's list of parsed objects. CalculatedSets and
' IsAvancedCalculatedMember scan mvarParserObjects, filtering by object type and by the exact
' runtime type of ServerObject. The AddParserObject overloads put valid objects into ParserObjects
' and then, by default, call ExtractParserObjects to reprocess the list. The ExtractParserObjects
' overload that takes a list swaps that list in before the same call.
Imports Cydalio.Connectors.Olap

Namespace OlapParser

Partial Public Class Parser


#Region " Properties and Variables "


	Public ReadOnly Property CalculatedSets(ByVal MyParserHierarchy As ParserHierarchy) As Cydalio.Connectors.Olap.CalculatedSets

		Get

			' The collection is built before any checks, so a missing or empty list yields an
			' empty collection for the hierarchy, not Nothing.
			Dim myReturn As New Cydalio.Connectors.Olap.CalculatedSets(MyParserHierarchy.Hierarchy)

			If mvarParserObjects Is Nothing Then Return myReturn
			If mvarParserObjects.Count <= 0 Then Return myReturn

			For Each Obj As ParserObject In mvarParserObjects
				' Hierarchies are matched by UniqueName text, not by object reference.
				If Obj IsNot Nothing AndAlso Obj.ParserHierarchy IsNot Nothing AndAlso Obj.ParserHierarchy.UniqueName = MyParserHierarchy.UniqueName Then
					If Obj.Type = ParserObjectEnum.CalculatedSet Then
						' The exact-type test skips objects whose ServerObject is a subclass of
						' CalculatedSet.
						If Obj.ServerObject IsNot Nothing AndAlso Obj.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
							myReturn.Add(CType(Obj.ServerObject, Cydalio.Connectors.Olap.CalculatedSet))
						End If
					End If
				End If
			Next

			Return myReturn

		End Get

	End Property


    Public Sub AddParserObject(ByVal MyObject As ParserObject, Optional ByVal MyExtract As Boolean = True)

        Dim myCondition As Boolean

        If MyObject Is Nothing Then Exit Sub

        myCondition = Not MyObject.IsValidObject
        If myCondition Then Exit Sub

        ParserObjects.Add(MyObject)

        ' Passing False lets a caller add several objects and run the extraction once at the end.
        If MyExtract Then Call ExtractParserObjects()

    End Sub


    Public Sub AddParserObject(ByVal MyReferenceUniqueName As String, ByVal MyObject As ParserObject, Optional ByVal MyExtract As Boolean = True)

        Dim C As Integer

        Dim myCondition As Boolean

        If MyObject Is Nothing Then Exit Sub

        myCondition = Not MyObject.IsValidObject
        If myCondition Then Exit Sub

        If ParserObjects.Count > 0 Then

            C = 0

            For Each myObject1 As ParserObject In ParserObjects

                If Not (myObject1.ServerObject Is Nothing) Then
                    If myObject1.UniqueName = MyReferenceUniqueName Then
                        ' The new object goes right after the first match with a ServerObject; a
                        ' match at index 2 puts it at index 3. With no match, nothing is inserted,
                        ' but extraction still runs.
                        ParserObjects.Insert(C + 1, MyObject)
                        Exit For
                    End If
                End If

                ' C counts every item, including those skipped for a missing ServerObject, so it
                ' stays equal to the list index.
                C = C + 1

            Next

        End If

        If MyExtract Then Call ExtractParserObjects()

    End Sub

#End Region

#Region " From Factories "

	Public Sub ExtractParserObjects(ByRef MyParserObjects As ParserObjects)

		Me.mvarParserObjects = MyParserObjects

		Call ExtractParserObjects()

	End Sub

#End Region

#Region " Common "

#Region " Search Functions "

    Public ReadOnly Property IsAvancedCalculatedMember() As Boolean

        Get

            If ParserObjects Is Nothing Then Return False
            If ParserObjects.Count <= 0 Then Return False
            If mvarParserObjects Is Nothing Then Return False
            If mvarParserObjects.Count <= 0 Then Return False

            For Each Obj As ParserObject In mvarParserObjects
                If Obj IsNot Nothing AndAlso Obj.ParserHierarchy IsNot Nothing Then
                    If Obj.Type = ParserObjectEnum.CalculatedMember Then
                        If Obj.ServerObject IsNot Nothing AndAlso Obj.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            ' Returns True at the first calculated member whose Type is anything
                            ' other than Normal.
                            If Not (CType(Obj.ServerObject, Cydalio.Connectors.Olap.CalculatedMember).Type = Cydalio.Connectors.Olap.CalculatedMemberType.Normal) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next

            Return False

        End Get

    End Property

#End Region

#End Region

End Class

End Namespace
