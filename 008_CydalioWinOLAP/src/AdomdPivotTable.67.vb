' Rebuilds a CVMember from its saved XML form and resolves each stored unique name back to an
' object of the pivot table's Cube. ExtractCVMember reads every field from the first child of the
' given node. The Owner text picks whether to rebuild a hierarchy, a level, a single member or a
' member range. The member option and any extras tied to the member type are then applied. A
' missing or unresolvable core field yields Nothing, while optional extras that cannot be read are
' skipped.
Imports System.Xml

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Callers must handle a Nothing result, which stands for a saved member that no longer matches
    ''' the cube or lacks its Owner.
    ''' </summary>
    Private Function ExtractCVMember(ByVal MyParentNode As XmlNode) As CVMember

        Dim MyCVMember As CVMember
        Dim MyOwnerNode As XmlElement
        Dim MyHierarchyNode As XmlElement
        Dim MyHierarchy As Hierarchy
        Dim MyLevelNode As XmlElement
        Dim MyLevel As Level
        Dim MyMemberNode As XmlElement
        Dim MyMember As Member
        Dim MyRangeNode As XmlElement
        Dim MyStartMember As Member
        Dim MyEndMember As Member
        Dim MyRangeMember As CVRangeMember
        Dim MyPeriodNode As XmlElement
        Dim MyParallelPeriod As CVParallelPeriod
        Dim MyFunctionNode As XmlElement
        Dim MyDescendantLevel As Level
        Dim MyInnerFunction As CVInnerFunction
        Dim MyOwnerName As String

        ' Every failing path leaves this Nothing in place, so the single Return at the end serves
        ' all of them.
        MyCVMember = Nothing
        '
        'Get owner Name
        '
        MyOwnerNode = MyParentNode.ChildNodes(0).SelectSingleNode("Owner")
        ' Without an Owner element or its text, the kind of member to rebuild cannot be chosen.
        If MyOwnerNode Is Nothing Then
            Return MyCVMember
        End If
        If String.IsNullOrEmpty(MyOwnerNode.InnerXml) Then
            Return MyCVMember
        End If
        MyOwnerName = MyOwnerNode.InnerXml

        ' Owner is compared with the simple type name, so the text "Level" selects the level
        ' branch. An Owner that matches none of the four names leaves the result Nothing.
        If MyOwnerName = GetType(Hierarchy).Name Then
            '
            'Hierarchy
            '
            MyHierarchyNode = MyParentNode.ChildNodes(0).SelectSingleNode("UniqueName")
            If MyHierarchyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyHierarchyNode.InnerXml) Then
                ' A hierarchy that has been removed from the cube comes back as Nothing and no
                ' member is built.
                MyHierarchy = Me.Cube.GetHierarchy(MyHierarchyNode.InnerXml)
                If MyHierarchy IsNot Nothing Then
                    MyCVMember = New CVMember(MyHierarchy)
                End If
            End If
        ElseIf MyOwnerName = GetType(Level).Name Then
            '
            'Level
            '
            MyLevelNode = MyParentNode.ChildNodes(0).SelectSingleNode("UniqueName")
            If MyLevelNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyLevelNode.InnerXml) Then
                MyLevel = Me.Cube.GetLevel(MyLevelNode.InnerXml)
                If MyLevel IsNot Nothing Then
                    MyCVMember = New CVMember(MyLevel)
                End If
            End If
        ElseIf MyOwnerName = GetType(Member).Name Then
            '
            'Member
            '
            MyMemberNode = MyParentNode.ChildNodes(0).SelectSingleNode("UniqueName")
            If MyMemberNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyMemberNode.InnerXml) Then
                MyMember = Me.Cube.GetMember(MyMemberNode.InnerXml)
                If MyMember IsNot Nothing Then
                    ' A single member starts with MemberOption.None, and any stored option
                    ' replaces it further down.
                    MyCVMember = New CVMember(MyMember, MemberOption.None)
                End If
            End If
        ElseIf MyOwnerName = GetType(CVRangeMember).Name Then
            '
            'Range of members
            '
            MyStartMember = Nothing
            ' Both ends start as Nothing so that an absent StartUniqueName or EndUniqueName
            ' element fails the check below.
            MyEndMember = Nothing
            MyRangeNode = MyParentNode.ChildNodes(0).SelectSingleNode("StartUniqueName")
            If MyRangeNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyRangeNode.InnerXml) Then
                MyStartMember = Me.Cube.GetMember(MyRangeNode.InnerXml)
            End If
            MyRangeNode = MyParentNode.ChildNodes(0).SelectSingleNode("EndUniqueName")
            If MyRangeNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyRangeNode.InnerXml) Then
                MyEndMember = Me.Cube.GetMember(MyRangeNode.InnerXml)
            End If
            ' Both ends must resolve. A range with either end missing from the cube is dropped
            ' entirely rather than kept half-open.
            If MyStartMember IsNot Nothing AndAlso MyEndMember IsNot Nothing Then
                MyRangeMember = New CVRangeMember(MyStartMember, MyEndMember)
                ' Parallel periods and UseGenerate are attached only to a range that passes its
                ' own validity check.
                If MyRangeMember.IsValid Then
                    '
                    'Parallel periods
                    '
                    MyRangeNode = MyParentNode.ChildNodes(0).SelectSingleNode(GetType(CVParallelPeriods).Name)
                    If MyRangeNode IsNot Nothing AndAlso MyRangeNode.ChildNodes IsNot Nothing AndAlso MyRangeNode.ChildNodes.Count > 0 Then
                        For Each MyPeriodNode In MyRangeNode.ChildNodes
                            ' Only children named after the CVParallelPeriod type are read, and
                            ' any other child is ignored. Each period is created against this
                            ' range, and one that fails to build is skipped.
                            If MyPeriodNode.Name.Equals(GetType(CVParallelPeriod).Name) Then
                                MyParallelPeriod = CVParallelPeriod.CreateInstance(MyPeriodNode, MyRangeMember)
                                If MyParallelPeriod IsNot Nothing Then
                                    MyRangeMember.ParallelPeriods.Add(MyParallelPeriod)
                                End If
                            End If
                        Next
                    End If
                    MyRangeNode = MyParentNode.ChildNodes(0).SelectSingleNode("UseGenerate")
                    If MyRangeNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyRangeNode.InnerXml) Then
                        ' CBool accepts text such as "True" or "False".
                        MyRangeMember.UseGenerate = CBool(MyRangeNode.InnerXml)
                    End If
                    MyCVMember = New CVMember(MyRangeMember, MemberOption.None)
                End If
            End If
        End If

        ' The option and extras run only after construction, so a stored option overrides the None
        ' given to the constructors.
        If MyCVMember IsNot Nothing Then
            '
            'Member option
            '
            MyFunctionNode = MyParentNode.ChildNodes(0).SelectSingleNode("MemberOption")
            If MyFunctionNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyFunctionNode.InnerXml) Then
                ' A VB conversion from String to an enum goes through the enum's underlying
                ' number, so the stored text has to convert to that number.
                MyCVMember.MemberOption = CType(MyFunctionNode.InnerXml, MemberOption)
            End If

            ' The member type decides which extra element is read, and a member of any other type
            ' gets no extras.
            Select Case MyCVMember.MemberType
                Case CVMemberType.Descendants
                    MyFunctionNode = MyParentNode.ChildNodes(0).SelectSingleNode("DescendantLevel")
                    If MyFunctionNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyFunctionNode.InnerXml) Then
                        MyDescendantLevel = Me.Cube.GetLevel(MyFunctionNode.InnerXml)
                        If MyDescendantLevel IsNot Nothing Then
                            ' A descendant level that cannot be resolved leaves DescendantLevel as
                            ' it was, and the member is still returned.
                            MyCVMember.DescendantLevel = MyDescendantLevel
                        End If
                    End If
                Case CVMemberType.InnerFunction
                    MyFunctionNode = MyParentNode.ChildNodes(0).SelectSingleNode("InnerFunction")
                    If MyFunctionNode IsNot Nothing Then
                        ' The inner function is assigned only when CreateInstance builds one from
                        ' the element.
                        MyInnerFunction = CVInnerFunction.CreateInstance(MyFunctionNode)
                        If MyInnerFunction IsNot Nothing Then
                            MyCVMember.InnerFunction = MyInnerFunction
                        End If
                    End If
                Case CVMemberType.SearchConditions
                    MyFunctionNode = MyParentNode.ChildNodes(0).SelectSingleNode(GetType(SearchConditions).Name)
                    If MyFunctionNode IsNot Nothing AndAlso MyFunctionNode.ChildNodes.Count > 0 Then
                    End If
            End Select
        End If

        Return MyCVMember
    End Function

End Class
