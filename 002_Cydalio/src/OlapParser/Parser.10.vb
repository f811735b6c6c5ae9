' Edits the parser's object list one hierarchy at a time, then rebuilds the hierarchy collection
' from it. Replace and remove follow the same order: change mvarParserObjects, snapshot
' ParserHierarchies with their functions, clear and refill ParserHierarchies through
' ExtractParserObjects, pass the snapshot to UpdateDisplayMode, and copy the snapshot's functions
' back onto the surviving hierarchies other than the one being changed. The snapshot must be taken
' before Clear, because it is what UpdateDisplayMode and the function restore read afterwards.
' AddHierarchy appends a copy of a hierarchy only when its UniqueName is not already present.
Imports Cydalio.Connectors.Olap

Namespace OlapParser
    Partial Public Class Parser

        ''' <summary>
        ''' Puts one object in place of the given hierarchy's objects, then rebuilds the hierarchies
        ''' and keeps the functions of the other hierarchies.
        ''' </summary>
        Public Sub ReplaceHierarchy(ByVal MyHierarchy As Hierarchy, ByVal MyReplaceObject As ParserObject)

            Dim objParserHierarchies As ParserHierarchies
            Dim strParserKey As String
            Dim i As Integer
            Dim objParserHierarchy As ParserHierarchy
            Dim objParserFunction As ParserFunction

            strParserKey = String.Empty
            ' Finds the first object whose hierarchy matches and inserts the replacement there.
            ' For example, with A1, B1, B2, C1 and hierarchy B, the first match is at index 1,
            ' giving A1, R, B1, B2, C1.
            For i = 0 To mvarParserObjects.Count - 1
                If Not mvarParserObjects.Item(i).ParserHierarchy Is Nothing Then
                    ' The lookup goes through mvarParserHierarchies by name, so a match also needs
                    ' the hierarchy to be registered there.
                    objParserHierarchy = mvarParserHierarchies(mvarParserObjects.Item(i).ParserHierarchy.UniqueName)
                    If Not objParserHierarchy Is Nothing AndAlso objParserHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        'Insert the replacement in front of the first object of the hierarchy
                        mvarParserObjects.Insert(i, MyReplaceObject)
                        ' Records the hit. It stays empty when no object matches.
                        strParserKey = objParserHierarchy.UniqueName
                        Exit For
                    End If
                End If
            Next

            ' With no match nothing was inserted and Clone is skipped, but the hierarchies are
            ' still rebuilt below.
            If Not String.IsNullOrEmpty(strParserKey) Then
                ' When the replacement belongs to the same hierarchy, Clone receives the
                ' replacement object. Otherwise it uses the same Clone-by-name call that
                ' RemoveHierarchy uses.
                If MyHierarchy.UniqueName = MyReplaceObject.ParserHierarchy.UniqueName Then
                    mvarParserObjects = mvarParserObjects.Clone(MyReplaceObject)
                Else
                    mvarParserObjects = mvarParserObjects.Clone(strParserKey)
                End If
            End If

            'Keep a copy of the current hierarchies
            objParserHierarchies = Nothing
            If Not ParserHierarchies Is Nothing AndAlso ParserHierarchies.Count > 0 Then
                ' Copies the hierarchies together with their functions, because Clear and
                ' ExtractParserObjects below rebuild them without those functions.
                objParserHierarchies = ParserHierarchies.Clone(ParserHierarchies.IsFunctionDefined, True)
            End If

            'Rebuild the hierarchies
            ParserHierarchies.Clear()
            ' Rebuilds ParserHierarchies from the current mvarParserObjects.
            ExtractParserObjects()

            ' If the rebuild yields no hierarchies, the method exits before UpdateDisplayMode and
            ' before any functions are restored.
            If ParserHierarchies Is Nothing OrElse ParserHierarchies.Count = 0 Then Exit Sub

            UpdateDisplayMode(objParserHierarchies)

            'Restore the functions of the other hierarchies
            If Not objParserHierarchies Is Nothing AndAlso objParserHierarchies.Count > 0 AndAlso objParserHierarchies.IsFunctionDefined Then
                For Each objClonedHierarchy As ParserHierarchy In objParserHierarchies
                    ' Skips the replaced hierarchy so its old functions do not attach to its new
                    ' content. With And, both sides are evaluated.
                    If objClonedHierarchy.ParserFunctions.Count > 0 And Not objClonedHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        ' Hierarchies that did not survive the rebuild get nothing.
                        If Not ParserHierarchies(objClonedHierarchy.UniqueName) Is Nothing Then
                            For Each objParserFunction In objClonedHierarchy.ParserFunctions
                                ' Adds copies rather than the snapshot's own function objects.
                                ParserHierarchies(objClonedHierarchy.UniqueName).ParserFunctions.Add(objParserFunction.Clone())
                            Next
                        End If
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Works like the single-object overload, but InsertRange keeps the replacements in their
        ''' given order at the first matching position.
        ''' </summary>
        Public Sub ReplaceHierarchy(ByVal MyHierarchy As Hierarchy, ByVal MyReplaceObjects As ParserObjects)

            Dim objParserHierarchies As ParserHierarchies
            Dim strParserKey As String
            Dim i As Integer
            Dim objParserHierarchy As ParserHierarchy
            Dim objParserFunction As ParserFunction

            strParserKey = String.Empty
            For i = 0 To mvarParserObjects.Count - 1
                If Not mvarParserObjects.Item(i).ParserHierarchy Is Nothing Then
                    objParserHierarchy = mvarParserHierarchies(mvarParserObjects.Item(i).ParserHierarchy.UniqueName)
                    If Not objParserHierarchy Is Nothing AndAlso objParserHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        'Insert the replacements in front of the first object of the hierarchy
                        mvarParserObjects.InsertRange(i, MyReplaceObjects)
                        strParserKey = objParserHierarchy.UniqueName
                        Exit For
                    End If
                End If
            Next

            If Not String.IsNullOrEmpty(strParserKey) Then
                ' The first replacement's hierarchy decides which Clone overload runs. Whenever a
                ' match was found, MyReplaceObjects must have an item 0 with a ParserHierarchy.
                If MyHierarchy.UniqueName = MyReplaceObjects.Item(0).ParserHierarchy.UniqueName Then
                    mvarParserObjects = mvarParserObjects.Clone(MyReplaceObjects)
                Else
                    mvarParserObjects = mvarParserObjects.Clone(strParserKey)
                End If
            End If

            'Keep a copy of the current hierarchies
            objParserHierarchies = Nothing
            If Not ParserHierarchies Is Nothing AndAlso ParserHierarchies.Count > 0 Then
                objParserHierarchies = ParserHierarchies.Clone(ParserHierarchies.IsFunctionDefined, True)
            End If

            'Rebuild the hierarchies
            ParserHierarchies.Clear()
            ExtractParserObjects()

            If ParserHierarchies Is Nothing OrElse ParserHierarchies.Count = 0 Then Exit Sub

            UpdateDisplayMode(objParserHierarchies)

            'Restore the functions of the other hierarchies
            If Not objParserHierarchies Is Nothing AndAlso objParserHierarchies.Count > 0 AndAlso objParserHierarchies.IsFunctionDefined Then
                For Each objClonedHierarchy As ParserHierarchy In objParserHierarchies
                    If objClonedHierarchy.ParserFunctions.Count > 0 And Not objClonedHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        If Not ParserHierarchies(objClonedHierarchy.UniqueName) Is Nothing Then
                            For Each objParserFunction In objClonedHierarchy.ParserFunctions
                                ParserHierarchies(objClonedHierarchy.UniqueName).ParserFunctions.Add(objParserFunction.Clone())
                            Next
                        End If
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Takes the hierarchy's objects out by calling Clone by name with no prior scan, then runs
        ''' the same snapshot, rebuild and restore sequence as ReplaceHierarchy.
        ''' </summary>
        Public Sub RemoveHierarchy(ByVal MyHierarchy As Hierarchy)

            Dim objParserHierarchies As ParserHierarchies
            Dim objParserFunction As ParserFunction

            'Keep a copy of the current hierarchies
            objParserHierarchies = Nothing
            If Not ParserHierarchies Is Nothing AndAlso ParserHierarchies.Count > 0 Then
                objParserHierarchies = ParserHierarchies.Clone(ParserHierarchies.IsFunctionDefined, True)
            End If

            ' Runs after the snapshot, so the snapshot still holds the removed hierarchy and its
            ' functions.
            mvarParserObjects = mvarParserObjects.Clone(MyHierarchy.UniqueName)

            'Rebuild the hierarchies
            ParserHierarchies.Clear()
            ExtractParserObjects()

            If ParserHierarchies Is Nothing OrElse ParserHierarchies.Count = 0 Then Exit Sub

            UpdateDisplayMode(objParserHierarchies)

            'Restore the functions of the other hierarchies
            If Not objParserHierarchies Is Nothing AndAlso objParserHierarchies.Count > 0 AndAlso objParserHierarchies.IsFunctionDefined Then
                For Each objClonedHierarchy As ParserHierarchy In objParserHierarchies
                    ' The removed hierarchy's functions are never restored, even if a hierarchy
                    ' with that name reappears after the rebuild.
                    If objClonedHierarchy.ParserFunctions.Count > 0 And Not objClonedHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        If Not ParserHierarchies(objClonedHierarchy.UniqueName) Is Nothing Then
                            For Each objParserFunction In objClonedHierarchy.ParserFunctions
                                ParserHierarchies(objClonedHierarchy.UniqueName).ParserFunctions.Add(objParserFunction.Clone())
                            Next
                        End If
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Adds a hierarchy only if no entry with the same UniqueName exists. A duplicate is
        ''' ignored silently.
        ''' </summary>
        Public Sub AddHierarchy(ByVal MyParserObject As ParserHierarchy)

            Dim bExists As Boolean
            Dim objExistingParserObject As ParserHierarchy

            bExists = False
            If Not ParserHierarchies Is Nothing AndAlso ParserHierarchies.Count > 0 Then
                ' A linear scan comparing UniqueName with plain string equality.
                For Each objExistingParserObject In ParserHierarchies
                    If objExistingParserObject.UniqueName = MyParserObject.UniqueName Then
                        bExists = True
                        Exit For
                    End If
                Next
            End If

            If Not bExists Then
                ' Stores a clone, so later changes to MyParserObject do not reach the collection.
                ParserHierarchies.Add(MyParserObject.Clone(True, True))
            End If

        End Sub

    End Class
End Namespace
