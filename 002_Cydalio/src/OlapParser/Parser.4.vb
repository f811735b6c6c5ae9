' Rebuilds the parser's hierarchy collection without losing the functions attached to it, and
' turns calculated members among the parser objects into WITH MEMBER expressions. Rebuild
' snapshots the hierarchies, clears and re-extracts them, restores display mode from the snapshot
' and re-attaches cloned functions by unique name. ExtractCalculatedMembers resets the accumulated
' WITH SET text, builds an expression for each calculated member and stores it on a matching or
' new ParserMember of that member's hierarchy. Relative calculation types also register one total
' set per hierarchy, whose definition is appended to mvarWithSet.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Namespace OlapParser

    Partial Public Class Parser

#Region " MDX Parsing classes "

#End Region

        Private Sub Rebuild()

            Dim LHierarchies As ParserHierarchies = Nothing

            ' The snapshot is taken before Clear so functions and display settings can be restored
            ' afterwards; it stays Nothing when the collection is empty.
            If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
                LHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
            End If

            Me.ParserHierarchies.Clear()

            Me.ExtractParserObjects()

            ' When extraction yields no hierarchies, the method leaves before UpdateDisplayMode
            ' runs and before any functions are restored.
            If Me.ParserHierarchies Is Nothing OrElse Me.ParserHierarchies.Count <= 0 Then
                Exit Sub
            End If

            Me.UpdateDisplayMode(LHierarchies)

            Dim Hi As ParserHierarchy
            Dim Ha As ParserHierarchy

            Dim LParserFunction As ParserFunction
            Dim LParserFunctions As List(Of ParserFunction)

            ' Functions are carried over only when the snapshot is flagged IsFunctionDefined.
            If Not LHierarchies Is Nothing AndAlso LHierarchies.Count > 0 AndAlso LHierarchies.IsFunctionDefined Then

                For Each Hi In LHierarchies

                    ' Old and new hierarchies are matched by UniqueName, so a hierarchy missing
                    ' after extraction gets Ha = Nothing and its functions are dropped.
                    Ha = Me.ParserHierarchies.Item(Hi.UniqueName)

                    If Hi.ParserFunctions.Count > 0 And (Not Ha Is Nothing) Then

                        LParserFunctions = Hi.ParserFunctions

                        For Each LParserFunction In LParserFunctions

                            ' Clones are added, so the rebuilt hierarchies never hold the
                            ' snapshot's function objects.
                            Ha.ParserFunctions.Add(LParserFunction.Clone)

                        Next

                    End If

                Next

            End If

        End Sub

        Private Sub ExtractCalculatedMembers()

            If Me.mvarParserHierarchies Is Nothing Then
                Exit Sub
            End If

            If Me.mvarParserHierarchies.Count <= 0 Then
                Exit Sub
            End If

            Dim LParserHierarchy As ParserHierarchy
            Dim LCuurentParserHierarchy As ParserHierarchy
            Dim LCalculatedSets As CalculatedSets
            Dim LParserName As String

            Dim LOk As Boolean
            Dim LParserMemberExists As Boolean

            Dim LParserHierarchy1 As ParserHierarchy
            Dim LParserMember1 As ParserMember

            ' Cleared first so total sets from a previous call are not emitted twice.
            Me.mvarWithSet = String.Empty

            LParserHierarchy = Nothing

            LParserName = String.Empty

            ' After this loop LParserHierarchy is the last hierarchy that has a server Hierarchy;
            ' it serves as the reference hierarchy for every relative calculated member below.
            For Each LCuurentParserHierarchy In mvarParserHierarchies

                If Not IsNothing(LCuurentParserHierarchy.Hierarchy) Then

                    LParserHierarchy = LCuurentParserHierarchy

                    If Not String.IsNullOrEmpty(LParserName) Then
                        LParserName = LParserName & ","
                    End If

                    LParserName = LParserName & LCuurentParserHierarchy.Hierarchy.UniqueName & ".CurrentMember"

                End If

            Next

            LCalculatedSets = Nothing

            For Each LParserObject As ParserObject In Me.mvarParserObjects

                ' Objects without a hierarchy, or whose hierarchy is not in the collection, are
                ' skipped.
                LOk = Not LParserObject Is Nothing AndAlso Not LParserObject.ParserHierarchy Is Nothing

                If LOk Then

                    LParserHierarchy1 = Me.mvarParserHierarchies.Item(LParserObject.ParserHierarchy.UniqueName)

                    LOk = Not LParserHierarchy1 Is Nothing

                    If LOk Then

                        Dim LDim As String = ""
                        Dim LMem As String = ""
                        Dim LObjectType As ParserObjectEnum = ParserObjectEnum.Undefined
                        Dim LMemExp As String = String.Empty
                        Dim LParserMember As ParserMember = Nothing
                        Dim LParserMemberFound As Boolean = False

                        LDim = LParserObject.ParserHierarchy.Dimension.UniqueName
                        LMem = LParserObject.Caption

                        If LParserObject.Type = ParserObjectEnum.CalculatedMember Then

                            LObjectType = ParserObjectEnum.CalculatedMember

                            ' GetType Is requires the exact CalculatedMember type, so a derived
                            ' type is not handled here.
                            If Not LParserObject.ServerObject Is Nothing AndAlso LParserObject.ServerObject.GetType Is GetType(CalculatedMember) Then

                                Dim LMember1 As CalculatedMember = LParserObject.ServerObject

                                Select Case LMember1.Type

                                    Case CalculatedMemberType.Custom, CalculatedMemberType.Percent

                                        ' Custom and Percent members need no reference hierarchy;
                                        ' the current pivot axis is passed straight through.
                                        LMemExp = LMember1.WithMemberExpression(Nothing, "", "", mvarPivotAxisIndex)
                                        LParserMemberFound = Not String.IsNullOrEmpty(LMemExp)

                                    Case CalculatedMemberType.Delta, CalculatedMemberType.Growth, CalculatedMemberType.Index, CalculatedMemberType.PercentOfTotal

                                        ' With no reference hierarchy the expression stays empty,
                                        ' so the member is not added.
                                        If LParserHierarchy Is Nothing Then
                                        ElseIf LParserHierarchy.Hierarchy Is Nothing Then

                                        Else

                                            Dim LAxisText As String = String.Empty

                                            ' For example, on the column axis with reference
                                            ' hierarchy "[Product].[Category]" the text becomes
                                            ' "Extract ( Axis(0) , [Product].[Category])|".
                                            If (mvarPivotAxisIndex = PivotAxisIndex.AxisIndexColumn) Then

                                                LAxisText = LAxisText & "Extract ( Axis(0) , " & LParserHierarchy.UniqueName & ")|"

                                            ElseIf (mvarPivotAxisIndex = PivotAxisIndex.AxisIndexRow) Then

                                                LAxisText = LAxisText & "Extract ( Axis(1) , " & LParserHierarchy.UniqueName & ")|"

                                            End If

                                            ' Any axis other than row or column leaves no axis
                                            ' text, so no expression is built.
                                            If String.IsNullOrEmpty(LAxisText) Then
                                                Exit Select
                                            End If

                                            ' Created lazily, once per call, on the reference
                                            ' hierarchy.
                                            If LCalculatedSets Is Nothing Then
                                                LCalculatedSets = New CalculatedSets(LParserHierarchy.Hierarchy)
                                            End If

                                            Dim LCalculatedSet As CalculatedSet = Nothing

                                            LCalculatedSet = LCalculatedSets.Item(LParserHierarchy.Name)
                                            ' A set is added at most once per hierarchy name, so
                                            ' its WITH SET text is appended once even when several
                                            ' members share it.
                                            If LCalculatedSet Is Nothing Then
                                                LCalculatedSet = LParserHierarchy.TotalSet(LAxisText)
                                                LCalculatedSets.Add(LCalculatedSet)
                                                mvarWithSet = mvarWithSet & LCalculatedSet.WithMemberExpression
                                            End If

                                            LCalculatedSet = LCalculatedSets.Item(LParserHierarchy.Name)

                                            If Not LCalculatedSet Is Nothing Then
                                                ' The axis is passed as undefined here because the
                                                ' axis already lives in the total set's definition.
                                                LMemExp = LMember1.WithMemberExpression(LParserHierarchy.Hierarchy, LCalculatedSet.UniqueName, "", PivotAxisIndex.AxisIndexUndefined)
                                            End If

                                            LParserMemberFound = Not String.IsNullOrEmpty(LMemExp)

                                        End If

                                End Select

                            End If

                        End If

                        ' Only calculated members with a non-empty expression get this far.
                        If LParserMemberFound Then

                            LParserMemberExists = False

                            If LParserHierarchy1.ParserMembers.Count > 0 Then

                                For Each LParserMember1 In LParserHierarchy1.ParserMembers

                                    ' String.Equals is ordinal and case-sensitive, so unique names
                                    ' must match exactly.
                                    If String.Equals(LParserMember1.UniqueName, LParserObject.UniqueName) Then

                                        LParserMember = LParserMember1
                                        LParserMemberExists = True
                                        Exit For

                                    End If

                                Next

                            End If

                            If LParserMember Is Nothing Then
                                LParserMember = New ParserMember(LDim, LMem, LObjectType, False)
                            End If

                            If Not String.IsNullOrEmpty(LMemExp) Then
                                LParserMember.WithMemberExpression = LMemExp
                            End If

                            ' LParserMemberFound is always True at this point, so matched members
                            ' are switched back on.
                            LParserMember.Include = LParserMemberFound

                            ' An existing member is updated in place; only a new one is added to
                            ' the hierarchy.
                            If Not LParserMemberExists Then
                                LParserHierarchy1.ParserMembers.Add(LParserMember)
                            End If

                        End If

                    End If

                End If

            Next

        End Sub


    End Class

End Namespace
