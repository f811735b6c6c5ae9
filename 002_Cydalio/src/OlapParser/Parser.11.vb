' Adds parser objects to the parser and rebuilds its hierarchy collection from them. The
' ParserObject, ParserObjects and positional overloads first change the shared mvarParserObjects
' list. They then snapshot ParserHierarchies with Clone, clear it, and call ExtractParserObjects
' to regenerate it from that list. After that they pass the snapshot to UpdateDisplayMode and copy
' cloned functions from the snapshot into rebuilt hierarchies with the same UniqueName. Functions
' on a hierarchy that the rebuild does not recreate are not carried over.
Namespace OlapParser
Partial Public Class Parser

#Region "Properties"

#End Region

#Region "Add Methods"

    'Consolidate All Parsed Hierarchy Content into a node of the higher hierarchy
    Public Sub AddHierarchy(ByVal MyParserObject As Cydalio.OlapParser.ParserHierarchies)

        ' Holds the pre-rebuild copy of ParserHierarchies, which stays Nothing when the collection
        ' is empty.
        Dim MyCompoundHierarchy As Cydalio.OlapParser.ParserHierarchies = Nothing

        If Not MyParserObject Is Nothing AndAlso MyParserObject.Count > 0 Then
            ' Each member is passed back into AddHierarchy, and the call goes to whichever
            ' overload matches ParserHierarchy.
            For Each MyHierarchy As Cydalio.OlapParser.ParserHierarchy In MyParserObject
                Call AddHierarchy(MyHierarchy)
            Next
        End If

        MyCompoundHierarchy = Nothing

        Dim HierarchyExists As Boolean

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            ' The snapshot must be taken before Clear, because it is the only place the current
            ' functions survive the rebuild.
            MyCompoundHierarchy = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
        End If

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            'Add parse objects to hierarchy
            If Not MyCompoundHierarchy Is Nothing AndAlso MyCompoundHierarchy.Count > 0 AndAlso MyCompoundHierarchy.IsFunctionDefined Then
                For Each MyHierarchy As Cydalio.OlapParser.ParserHierarchy In MyCompoundHierarchy
                    If MyHierarchy.ParserFunctions.Count > 0 Then
                        HierarchyExists = Not (Me.ParserHierarchies.Item(MyHierarchy.UniqueName) Is Nothing)
                        If HierarchyExists Then
                            For Each MyFunction As Cydalio.OlapParser.ParserFunction In MyHierarchy.ParserFunctions
                                Me.ParserHierarchies.Item(MyHierarchy.UniqueName).ParserFunctions.Add(MyFunction.Clone())
                            Next
                        End If
                    End If
                Next
            End If
        End If

        ' In this overload the function copy above runs before the clear, so the rebuilt
        ' hierarchies start only with what ExtractParserObjects creates.
        Me.ParserHierarchies.Clear()

        ' Regenerates ParserHierarchies from the objects held in mvarParserObjects.
        Call ExtractParserObjects()

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            ' Runs only when the rebuild produced at least one hierarchy, and may receive Nothing
            ' if there were none before the rebuild.
            Call UpdateDisplayMode(MyCompoundHierarchy)
        End If

    End Sub

    'Overload of above for Type Item
    Public Sub AddHierarchy(ByVal MyParserObject As Cydalio.OlapParser.ParserObject)

        ' The object is appended, so it is processed last by the rebuild that follows.
        mvarParserObjects.Add(MyParserObject)

        Dim MyCompoundHierarchy As Cydalio.OlapParser.ParserHierarchies = Nothing

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            ' The snapshot is taken after the append but before the clear, so it reflects the
            ' hierarchies as they were before this object was added.
            MyCompoundHierarchy = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
        End If

        ' Clear is called without a Nothing check, so ParserHierarchies must already exist.
        Me.ParserHierarchies.Clear()

        Call ExtractParserObjects()

        Dim HierarchyExists As Boolean

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

            ' Display settings are reapplied from the snapshot before the functions are copied
            ' back.
            Call UpdateDisplayMode(MyCompoundHierarchy)

            'Add parse objects to hierarchy
            If Not MyCompoundHierarchy Is Nothing AndAlso MyCompoundHierarchy.Count > 0 AndAlso MyCompoundHierarchy.IsFunctionDefined Then
                For Each MyHierarchy As Cydalio.OlapParser.ParserHierarchy In MyCompoundHierarchy

                    If MyHierarchy.ParserFunctions.Count > 0 Then
                        ' Matching is by UniqueName only. A snapshot hierarchy with no rebuilt
                        ' counterpart is skipped, and its functions are dropped.
                        HierarchyExists = Not (Me.ParserHierarchies.Item(MyHierarchy.UniqueName) Is Nothing)
                        If HierarchyExists Then
                            For Each MyFunction As Cydalio.OlapParser.ParserFunction In MyHierarchy.ParserFunctions
                                ' Clones are added, so the snapshot and the live hierarchy never
                                ' share function objects.
                                Me.ParserHierarchies.Item(MyHierarchy.UniqueName).ParserFunctions.Add(MyFunction.Clone())
                            Next
                        End If

                    End If

                Next
            End If

        End If

    End Sub

    'Overload of above for Collection of Parse Objects
    Public Sub AddHierarchy(ByVal MyParserObject As Cydalio.OlapParser.ParserObjects)

        ' Appends the whole collection in its existing order, after all current objects.
        mvarParserObjects.AddRange(MyParserObject)

        Dim MyCompoundHierarchy As Cydalio.OlapParser.ParserHierarchies = Nothing

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            MyCompoundHierarchy = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
        End If

        Me.ParserHierarchies.Clear()

        Call ExtractParserObjects()

        Dim HierarchyExists As Boolean

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

            Call UpdateDisplayMode(MyCompoundHierarchy)

            'Add parse objects to hierarchy
            If Not MyCompoundHierarchy Is Nothing AndAlso MyCompoundHierarchy.Count > 0 AndAlso MyCompoundHierarchy.IsFunctionDefined Then
                For Each MyHierarchy As Cydalio.OlapParser.ParserHierarchy In MyCompoundHierarchy

                    If MyHierarchy.ParserFunctions.Count > 0 Then
                        HierarchyExists = Not (Me.ParserHierarchies.Item(MyHierarchy.UniqueName) Is Nothing)
                        If HierarchyExists Then
                            For Each MyFunction As Cydalio.OlapParser.ParserFunction In MyHierarchy.ParserFunctions
                                Me.ParserHierarchies.Item(MyHierarchy.UniqueName).ParserFunctions.Add(MyFunction.Clone())
                            Next
                        End If
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Inserts MyReplaceObject next to the first parser object whose hierarchy has MyHierarchy's
    ''' UniqueName: before it by default, or after it when MyAddBefore is False. It then rebuilds as
    ''' the other overloads do. If no object matches, nothing is inserted, but the rebuild still
    ''' runs.
    ''' </summary>
    Public Sub AddHierarchy(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyReplaceObject As Cydalio.OlapParser.ParserObject, Optional ByVal MyAddBefore As Boolean = True)

        Dim MyCompoundHierarchy As Cydalio.OlapParser.ParserHierarchies = Nothing

        Dim MyParserObjectIndex As Integer
        Dim MyHierarchyName As String
        Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy = Nothing
        Dim MyHierarchyExists As Boolean

        MyHierarchyName = String.Empty

        For MyParserObjectIndex = 0 To mvarParserObjects.Count - 1

            If Not mvarParserObjects.Item(MyParserObjectIndex).ParserHierarchy Is Nothing Then

                ' The object's hierarchy is looked up by name in mvarParserHierarchies, and the
                ' result can be Nothing when that name is not registered.
                MyParserHierarchy = mvarParserHierarchies.Item(mvarParserObjects.Item(MyParserObjectIndex).ParserHierarchy.UniqueName)

                If Not MyParserHierarchy Is Nothing AndAlso MyParserHierarchy.UniqueName = MyHierarchy.UniqueName Then

                    If Not MyAddBefore Then
                        ' When placing after the match, the new object goes to index + 1. For a
                        ' match at index 2 it lands at 3.
                        mvarParserObjects.Insert(MyParserObjectIndex + 1, MyReplaceObject)
                    Else
                        ' When placing before the match, the new object takes the matched index.
                        ' For a match at 2 it lands at 2, and the match moves to 3.
                        mvarParserObjects.Insert(MyParserObjectIndex, MyReplaceObject)
                    End If

                    MyHierarchyName = MyParserHierarchy.UniqueName
                    ' The loop bound was fixed before the insert. Without this exit, in the before
                    ' case the shifted match at index 3 would be found again and the object
                    ' inserted repeatedly.
                    Exit For

                End If

            End If

        Next

        MyCompoundHierarchy = Nothing

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            MyCompoundHierarchy = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
        End If

        Me.ParserHierarchies.Clear()

        Call ExtractParserObjects()

        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then

            Call UpdateDisplayMode(MyCompoundHierarchy)

            ' Functions are copied back only when the snapshot exists, is non-empty and reports
            ' IsFunctionDefined.
            If Not MyCompoundHierarchy Is Nothing AndAlso MyCompoundHierarchy.Count > 0 AndAlso MyCompoundHierarchy.IsFunctionDefined Then

                'Add parse objects to hierarchy
                For Each MyClonedHierarchy As Cydalio.OlapParser.ParserHierarchy In MyCompoundHierarchy

                    If MyClonedHierarchy.ParserFunctions.Count > 0 Then

                        ' Hierarchies removed by the rebuild are skipped here rather than
                        ' recreated.
                        MyHierarchyExists = Not (Me.ParserHierarchies.Item(MyClonedHierarchy.UniqueName) Is Nothing)

                        If MyHierarchyExists Then

                            For Each MyFunction As Cydalio.OlapParser.ParserFunction In MyClonedHierarchy.ParserFunctions
                                Me.ParserHierarchies.Item(MyClonedHierarchy.UniqueName).ParserFunctions.Add(MyFunction.Clone())
                            Next

                        End If

                    End If

                Next

            End If

        End If

    End Sub

#End Region

End Class
End Namespace
