' Builds the parser's hierarchy and member model from its parser objects. ExtractParserObjects
' files each parser object under a ParserHierarchy, looked up by unique name, and attaches a
' ParserMember. That member carries visibility and any WITH expression taken from the underlying
' server object. Calculated members of a non-Normal type are hidden there and handed on to
' ExtractCalculatedMembers. OrganizeHierarchies snapshots the current hierarchies, re-clones the
' parser objects against a list of hierarchies and reruns the extraction. It then carries display
' mode and parser functions from the snapshot over to the rebuilt hierarchies.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Data.LogicalOperatorEnum
Imports Cydalio.Cvwith.OtherFunctions
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data.ParallelPeriodOption

Namespace OlapParser
Partial Public Class Parser

    ''' <summary>
    ''' Adds to mvarParserHierarchies but never clears it, so calling it twice without a Clear in
    ''' between, as OrganizeHierarchies does, stacks members onto existing hierarchies.
    ''' </summary>
    Friend Sub ExtractParserObjects()

        ' The cached MDX strings are blanked before the early exits, so they are empty even when
        ' there is nothing to extract.
        mvarSelectMdx = String.Empty
        mvarWithMdx = String.Empty
        mvarWithSet = String.Empty

        ' With no parser objects, the method returns before ExtractCalculatedMembers can run.
        If Me.ParserObjects Is Nothing OrElse Me.ParserObjects.Count <= 0 Then Exit Sub
        If mvarParserObjects Is Nothing OrElse mvarParserObjects.Count <= 0 Then Exit Sub


        Dim MyHierarchy As Hierarchy
        Dim MyNonFlattenedHierarchy As ParserHierarchy

        Dim MyParserObject As ParserObject
        Dim MyHierarchyItemText As String
        Dim MyHierarchyName As String
        Dim MyParserObjectType As ParserObjectEnum
        Dim MyFunction As String
        Dim MySwitch As Boolean
        Dim MySwitch1 As Boolean
        Dim IsMemberVisible As Boolean
        Dim MyMember As ParserMember

        ' Set once in the loop and never reset there, so a single non-Normal calculated member is
        ' enough to trigger ExtractCalculatedMembers after the loop.
        MySwitch1 = False

        For Each MyParserObject In mvarParserObjects
            If MyParserObject Is Nothing OrElse MyParserObject.ParserHierarchy Is Nothing Then Continue For
            ' The hierarchy is added and then read back by unique name, so the member attaches to
            ' whichever hierarchy the collection holds under that name. If that lookup gives
            ' Nothing, the object is skipped.
            mvarParserHierarchies.Add(MyParserObject.ParserHierarchy)
            MyNonFlattenedHierarchy = mvarParserHierarchies(MyParserObject.ParserHierarchy.UniqueName)
            If MyNonFlattenedHierarchy Is Nothing Then Continue For
            MyHierarchyItemText = ""

            MyHierarchyName = ""
            MyParserObjectType = ParserObjectEnum.Undefined

            MyFunction = String.Empty
            IsMemberVisible = True

            MyHierarchyItemText = MyParserObject.UniqueName
            MyHierarchyName = MyParserObject.Caption
            ' Only the listed types are copied, and any other type leaves MyParserObjectType as
            ' Undefined. The GetType() Is tests below match the exact runtime type, so a subclass
            ' of Measure, CalculatedMember and the like gets no expression.
            Select Case MyParserObject.Type
                Case ParserObjectEnum.Hierarchy
                    MyParserObjectType = ParserObjectEnum.Hierarchy
                Case ParserObjectEnum.Level
                    MyParserObjectType = ParserObjectEnum.Level
                Case ParserObjectEnum.Member
                    MyParserObjectType = ParserObjectEnum.Member
                Case ParserObjectEnum.Measure
                    MyParserObjectType = ParserObjectEnum.Measure
                    If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(Measure) Then
                        ' Only user-defined measures contribute a WITH MEMBER expression; other
                        ' measures keep MyFunction empty.
                        MySwitch = ((CType(MyParserObject.ServerObject, Measure)).Scope = MeasureScopeEnum.UserDefined)
                        If MySwitch Then MyFunction = CType(MyParserObject.ServerObject, Measure).WithMemberExpression
                    End If
                Case ParserObjectEnum.MeasureGroup
                    MyParserObjectType = ParserObjectEnum.MeasureGroup
                Case ParserObjectEnum.KPIMember
                    MyParserObjectType = ParserObjectEnum.KPIMember
                Case ParserObjectEnum.PivotMember
                    MyParserObjectType = ParserObjectEnum.PivotMember
                Case ParserObjectEnum.CVMember
                    MyParserObjectType = ParserObjectEnum.CVMember
                Case ParserObjectEnum.PivotMeasure
                    MyParserObjectType = ParserObjectEnum.PivotMeasure
                Case ParserObjectEnum.CalculatedMember
                    MyParserObjectType = ParserObjectEnum.CalculatedMember
                    If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(CalculatedMember) Then
                        ' Non-Normal calculated members are always hidden here and left to
                        ' ExtractCalculatedMembers. Normal ones take their own visibility and an
                        ' expression built with no axis.
                        MySwitch = Not ((CType(MyParserObject.ServerObject, CalculatedMember)).Type = CalculatedMemberType.Normal)
                        If MySwitch Then
                            IsMemberVisible = False
                            MySwitch1 = True
                        Else

                            IsMemberVisible = CType(MyParserObject.ServerObject, CalculatedMember).Visible

                            MyFunction = CType(MyParserObject.ServerObject, CalculatedMember).WithMemberExpression(Nothing, "", "", Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)

                        End If


                    End If

                Case ParserObjectEnum.CalculatedSet
                    MyParserObjectType = ParserObjectEnum.CalculatedSet
                    If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(CalculatedSet) Then
                        MyFunction = CType(MyParserObject.ServerObject, CalculatedSet).WithMemberExpression
                        IsMemberVisible = CType(MyParserObject.ServerObject, CalculatedSet).Visible
                    End If
                Case ParserObjectEnum.CVRangeMember
                    MyParserObjectType = ParserObjectEnum.CVRangeMember
                    If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(CVRangeMember) Then
                        MyFunction = CType(MyParserObject.ServerObject, CVRangeMember).WithMemberExpression
                    End If
                Case ParserObjectEnum.CVTimeMember
                    MyParserObjectType = ParserObjectEnum.CVTimeMember
                    If MyParserObject.ServerObject Is Nothing Then Exit Select
                    If MyParserObject.ServerObject.GetType IsNot GetType(CVTimeMember) Then Exit Select
                    Dim MyCVTimeMember As CVTimeMember
                    MyCVTimeMember = MyParserObject.ServerObject
                    ' An expression is produced only when the option is PP_Aggregate. Parallel
                    ' periods take priority: for example, 2 parallel periods plus 1
                    ' periods-to-date entry yields PPWithMemberExpression. PTDWithMemberExpression
                    ' is used only when there are no parallel periods.
                    If MyCVTimeMember.CVParallelPeriods.Count > 0 AndAlso MyCVTimeMember.CVPeriodsToDates.Count > 0 Then
                        If MyCVTimeMember.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate Then
                            MyFunction = MyCVTimeMember.PPWithMemberExpression
                        End If
                    ElseIf MyCVTimeMember.CVParallelPeriods.Count > 0 Then
                        If MyCVTimeMember.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate Then
                            MyFunction = MyCVTimeMember.PPWithMemberExpression
                        End If
                    ElseIf MyCVTimeMember.CVPeriodsToDates.Count > 0 Then
                        If MyCVTimeMember.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate Then
                            MyFunction = MyCVTimeMember.PTDWithMemberExpression
                        End If
                    End If
                Case ParserObjectEnum.CVMdxMember
                    MyParserObjectType = ParserObjectEnum.CVMdxMember
                Case ParserObjectEnum.NamedSet
                    MyParserObjectType = ParserObjectEnum.NamedSet
                    If MyParserObject.ServerObject IsNot Nothing AndAlso MyParserObject.ServerObject.GetType() Is GetType(NamedSet) Then
                        Dim MyNamedSet As NamedSet
                        MyNamedSet = MyParserObject.ServerObject
                        ' A named set spanning more than one hierarchy also registers a
                        ' ParserHierarchy for each hierarchy whose unique name differs from the
                        ' one it is filed under. The member itself is still added only to that one
                        ' hierarchy.
                        If MyNamedSet.Heirarchies.Count > 1 Then
                            For Each MyHierarchy In MyNamedSet.Heirarchies
                                MySwitch = Not String.Equals(MyHierarchy.UniqueName, MyNonFlattenedHierarchy.Hierarchy.UniqueName)
                                If MySwitch Then mvarParserHierarchies.Add(New ParserHierarchy(MyHierarchy))
                            Next
                        End If

                        ' Global named sets get no WITH SET text; any other scope supplies
                        ' WithSetExpression.
                        MySwitch = Not (MyNamedSet.SetScope = NamedSetScopeType.Global)
                        If MySwitch Then MyFunction = MyNamedSet.WithSetExpression
                    End If
                Case Else

            End Select

            MyMember = New ParserMember(MyHierarchyItemText, MyHierarchyName, MyParserObjectType, False)

            MyMember.Include = MyParserObject.IsValidObject

            MyMember.Include = IsMemberVisible
            ' Blank or whitespace-only expressions are not assigned, so WithExpression keeps
            ' whatever the ParserMember constructor gave it.
            MySwitch = Not String.IsNullOrWhiteSpace(MyFunction)

            'Single Member CalculatedMember, CalculatedSet, NamedSet
            If MySwitch Then MyMember.WithExpression = MyFunction

            ' Members are appended in parser-object order, which sets their order inside each
            ' hierarchy.
            MyNonFlattenedHierarchy.ParserMembers.Add(MyMember)
        Next

        ' With no hierarchies collected, ExtractCalculatedMembers is not called even if MySwitch1
        ' is set.
        If mvarParserHierarchies Is Nothing Then Exit Sub
        If mvarParserHierarchies.Count <= 0 Then Exit Sub

        If MySwitch1 Then Me.ExtractCalculatedMembers()

    End Sub

    ''' <summary>
    ''' Rebuilds the hierarchies from parser objects re-cloned against MyHierarchies. State from the
    ''' previous hierarchies is restored onto the new ones by matching unique names.
    ''' </summary>
    Public Sub OrganizeHierarchies(ByVal MyHierarchies As Cydalio.Common.Strings.CVStrings)
        Dim MyTempParserHierarchies As ParserHierarchies
        Dim MyParserHierarchyItem As ParserFunction
        Dim MySwitch As Boolean

        MyTempParserHierarchies = Nothing
        MySwitch = Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0
        ' The snapshot must be taken before the Clear below, because the extraction creates
        ' hierarchies without the parser functions the old ones held. When there were no
        ' hierarchies, the snapshot stays Nothing.
        If MySwitch Then MyTempParserHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)

        mvarParserObjects = mvarParserObjects.Clone(MyHierarchies)
        Me.ParserHierarchies.Clear()
        ' Repopulates ParserHierarchies from the re-cloned parser objects and also resets the
        ' cached MDX strings.
        Me.ExtractParserObjects()

        MySwitch = Me.ParserHierarchies IsNot Nothing AndAlso Me.ParserHierarchies.Count > 0
        ' If the rebuild produced no hierarchies, neither display mode nor functions are restored.
        If Not MySwitch Then Exit Sub

        ' Receives the snapshot, which can be Nothing when there were no hierarchies before the
        ' rebuild.
        Me.UpdateDisplayMode(MyTempParserHierarchies)

        ' Functions are copied only when the snapshot reports IsFunctionDefined.
        MySwitch = MyTempParserHierarchies IsNot Nothing AndAlso MyTempParserHierarchies.Count > 0 AndAlso MyTempParserHierarchies.IsFunctionDefined
        If Not MySwitch Then Exit Sub

        ' Each function is cloned onto the rebuilt hierarchy with the same unique name, so the new
        ' model shares no function objects with the snapshot. A hierarchy missing after the
        ' rebuild has its functions dropped.
        For Each MyParserHierarchy As ParserHierarchy In MyTempParserHierarchies
            If MyParserHierarchy.ParserFunctions.Count > 0 Then
                If Not Me.ParserHierarchies(MyParserHierarchy.UniqueName) Is Nothing Then


                    For Each MyParserHierarchyItem In MyParserHierarchy.ParserFunctions
                        Me.ParserHierarchies(MyParserHierarchy.UniqueName).ParserFunctions.Add(CType(MyParserHierarchyItem.Clone(), ParserFunction))
                    Next
                End If
            End If
        Next

    End Sub

End Class
End Namespace
