' Removes or inserts parser objects and then rebuilds the parser's hierarchy state from the
' changed object list. Each public method follows the same order. It snapshots the current
' hierarchies, changes mvarParserObjects, clears Me.ParserHierarchies and calls
' ExtractParserObjects to rebuild them. It then passes the snapshot to UpdateDisplayMode and
' re-adds clones of the functions the snapshot held to the rebuilt hierarchies with the same
' unique name. Without the snapshot, the functions attached to hierarchies would be lost by the
' Clear.
Imports Cydalio.Connectors.Olap

Namespace OlapParser
    Partial Public Class Parser

        ''' <summary>
        ''' Removes at most one parser object, the first whose server object is a CalculatedSet with
        ''' the given name on the given set's hierarchy; if none matches, nothing is changed or
        ''' rebuilt.
        ''' </summary>
        Public Sub RemoveCalculatedSet(ByVal MyCalculatedMember As CalculatedSet)
            ' The flag is needed because MyObject still holds the last element after the loop runs
            ' out without a match.
            Dim MyFound As Boolean = False
            Dim MyObject As ParserObject = Nothing
            Dim MyParserFunction As ParserFunction

            For Each MyObject In mvarParserObjects
                ' GetType Is checks the exact type, so objects of a type derived from
                ' CalculatedSet are not matched; the hierarchy is compared by unique name before
                ' the cheaper name test below.
                If MyObject.ServerObject Is Nothing = False AndAlso MyObject.ServerObject.GetType Is GetType(CalculatedSet) AndAlso MyObject.ParserHierarchy Is Nothing = False AndAlso MyObject.ParserHierarchy.UniqueName = MyCalculatedMember.Heirarchy.UniqueName Then
                    If CType(MyObject.ServerObject, CalculatedSet).Name = MyCalculatedMember.Name Then
                        MyFound = True
                        Exit For
                    End If
                End If
            Next
            If MyFound AndAlso MyObject Is Nothing = False Then
                Dim MyNewHierarchies As ParserHierarchies = Nothing
                If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                    ' The snapshot is taken before the removal and Clear; it stays Nothing when
                    ' there were no hierarchies, and then no functions are restored further down.
                    MyNewHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
                End If
                mvarParserObjects.Remove(MyObject)
                Me.ParserHierarchies.Clear()
                ' Rebuilds Me.ParserHierarchies from the objects that remain after the removal.
                Call ExtractParserObjects()

                If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                    Call UpdateDisplayMode(MyNewHierarchies)

                    If MyNewHierarchies Is Nothing = False AndAlso MyNewHierarchies.Count > 0 AndAlso MyNewHierarchies.IsFunctionDefined Then
                        For Each MyParserHierarchy As ParserHierarchy In MyNewHierarchies
                            ' Snapshot hierarchies are matched to rebuilt ones by unique name; a
                            ' hierarchy that no longer exists after the removal gets Nothing here
                            ' and its functions are dropped.
                            Dim MyTargetHierarchy As ParserHierarchy = Me.ParserHierarchies(MyParserHierarchy.UniqueName)
                            If MyParserHierarchy.ParserFunctions.Count > 0 And MyTargetHierarchy Is Nothing = False Then
                                For Each MyParserFunction In MyParserHierarchy.ParserFunctions
                                    ' Each function is added through its Clone rather than as the
                                    ' snapshot's own instance.
                                    MyTargetHierarchy.ParserFunctions.Add(MyParserFunction.Clone)
                                Next MyParserFunction
                            End If
                        Next
                    End If
                End If
            End If

        End Sub
        ''' <summary>
        ''' Inserts MyReplaceObject in front of the first object on the given hierarchy, rebuilds
        ''' the object list through Clone with the replacement, then re-extracts hierarchies. If no
        ''' object is on that hierarchy, nothing is inserted but the rebuild still runs.
        ''' </summary>
        Public Sub ReplaceParserObject(ByVal MyHierarchy As Hierarchy, ByVal MyReplaceObject As ParserObject)
            Dim MyIndex As Integer = 0
            Dim MyCopyParserHierarchy As ParserHierarchy
            Dim MyParserFunction As ParserFunction
            Dim MyCol As Integer

            For MyCol = 0 To mvarParserObjects.Count - 1
                If mvarParserObjects.Item(MyCol).ParserHierarchy Is Nothing = False Then
                    ' The object's hierarchy is looked up by unique name in mvarParserHierarchies,
                    ' and objects with no hierarchy are skipped. Example: for objects A(h1),
                    ' B(h2), C(h2) and hierarchy h2, the match is at index 1 and the list becomes
                    ' A, R, B, C.
                    MyCopyParserHierarchy = mvarParserHierarchies(mvarParserObjects.Item(MyCol).ParserHierarchy.UniqueName)
                    If MyCopyParserHierarchy Is Nothing = False AndAlso MyCopyParserHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        mvarParserObjects.Insert(MyCol, MyReplaceObject)
                        Exit For
                    End If
                End If
            Next

            Dim MyNewHierarchies As ParserHierarchies = Nothing
            If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                MyNewHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
            End If
            ' The rebuilt collection replaces the field, so the list from the insert above is no
            ' longer referenced by it.
            mvarParserObjects = mvarParserObjects.Clone(MyReplaceObject)
            Me.ParserHierarchies.Clear()
            Call ExtractParserObjects()

            If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                Call UpdateDisplayMode(MyNewHierarchies)

                If MyNewHierarchies Is Nothing = False AndAlso MyNewHierarchies.Count > 0 AndAlso MyNewHierarchies.IsFunctionDefined Then
                    For Each MyParserHierarchy As ParserHierarchy In MyNewHierarchies
                        ' Functions of the hierarchy being replaced are not restored, so it keeps
                        ' only what ExtractParserObjects gives it; other hierarchies get their
                        ' earlier functions back.
                        If MyParserHierarchy.ParserFunctions.Count > 0 And MyParserHierarchy.UniqueName <> MyHierarchy.UniqueName Then
                            If Me.ParserHierarchies(MyParserHierarchy.UniqueName) Is Nothing = False Then
                                For Each MyParserFunction In MyParserHierarchy.ParserFunctions
                                    Me.ParserHierarchies(MyParserHierarchy.UniqueName).ParserFunctions.Add(MyParserFunction.Clone)
                                Next MyParserFunction
                            End If
                        End If
                    Next MyParserHierarchy
                End If
            End If

        End Sub
        ''' <summary>
        ''' Works like ReplaceParserObject but inserts a whole collection at the first matching
        ''' position, keeping the order of MyReplaceObjects. Clone then receives the whole
        ''' collection rather than a single object.
        ''' </summary>
        Public Sub ReplaceParserObjects(ByVal MyHierarchy As Hierarchy, ByVal MyReplaceObjects As ParserObjects)
            Dim MyNumberReplaced As Integer = 0
            Dim MyCopyParserHierarchy As ParserHierarchy
            Dim MyParserFunction As ParserFunction
            Dim MyCol As Integer

            For MyCol = 0 To mvarParserObjects.Count - 1
                If mvarParserObjects.Item(MyCol).ParserHierarchy Is Nothing = False Then
                    MyCopyParserHierarchy = mvarParserHierarchies(mvarParserObjects.Item(MyCol).ParserHierarchy.UniqueName)
                    If MyCopyParserHierarchy Is Nothing = False AndAlso MyCopyParserHierarchy.UniqueName = MyHierarchy.UniqueName Then
                        mvarParserObjects.InsertRange(MyCol, MyReplaceObjects)
                        Exit For
                    End If
                End If
            Next

            Dim MyNewHierarchies As ParserHierarchies = Nothing
            If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                MyNewHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
            End If
            mvarParserObjects = mvarParserObjects.Clone(MyReplaceObjects)
            Me.ParserHierarchies.Clear()
            Call ExtractParserObjects()

            If Me.ParserHierarchies Is Nothing = False AndAlso Me.ParserHierarchies.Count > 0 Then
                Call UpdateDisplayMode(MyNewHierarchies)

                If MyNewHierarchies Is Nothing = False AndAlso MyNewHierarchies.Count > 0 AndAlso MyNewHierarchies.IsFunctionDefined Then
                    For Each MyParserHierarchy As ParserHierarchy In MyNewHierarchies
                        ' As in ReplaceParserObject, the replaced hierarchy is skipped so its
                        ' earlier functions are not copied back.
                        If MyParserHierarchy.ParserFunctions.Count > 0 And MyParserHierarchy.UniqueName <> MyHierarchy.UniqueName Then
                            If Me.ParserHierarchies(MyParserHierarchy.UniqueName) Is Nothing = False Then
                                For Each MyParserFunction In MyParserHierarchy.ParserFunctions
                                    Me.ParserHierarchies(MyParserHierarchy.UniqueName).ParserFunctions.Add(MyParserFunction.Clone)
                                Next MyParserFunction
                            End If
                        End If
                    Next MyParserHierarchy
                End If
            End If

        End Sub

    End Class
End Namespace
