' Rebuilds a CVMember from a saved XML node by reading the elements of the node's first child. An
' "Owner" text names the kind of object to resolve (hierarchy, level, member or member range), and
' unique-name texts are resolved through Me.Metadata. If nothing resolves, the result is Nothing
' and no option elements are read. Once a member exists, a "MemberOption" element can replace its
' option. That option then decides which extra element is read and attached: a descendant level or
' an inner function.
Imports System.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' MyParentNode must have at least one child node, because every element is looked up under
    ''' ChildNodes(0); a childless node makes the first lookup dereference Nothing.
    ''' </summary>
    Private Function ExtractCVMember(ByVal MyParentNode As XmlNode) As CVMember
        Dim RetVal As CVMember
        Dim OwnerNode As XmlElement, HierarchyNode As XmlElement
        Dim OwnerHierarchy As Hierarchy
        Dim LevelNode As XmlElement
        Dim OwnerLevel As Level
        Dim UniqueNameNode As XmlElement
        Dim OwnerMember As Member
        Dim RangeChildNode As XmlElement
        Dim EndMember As Member, StartMember As Member
        Dim RangeMember As CVRangeMember
        Dim ParallelPeriodNode As XmlElement
        Dim ParallelPeriod As CVParallelPeriod
        Dim OptionNode As XmlElement
        Dim DescLevel As Level
        Dim ParsedFunction As CVInnerFunction
        Dim sOwnerType As String

        RetVal = Nothing
        OwnerNode = MyParentNode.ChildNodes(0).Item("Owner")
        If OwnerNode Is Nothing Then
            Return RetVal
        End If
        ' An Owner element that is present but empty is treated the same as a missing one.
        If String.IsNullOrEmpty(OwnerNode.InnerText) Then
            Return RetVal
        End If
        sOwnerType = OwnerNode.InnerText

        ' The owner text is matched against the type's Name, so a saved "Level" picks the level
        ' branch. Text matching none of the four types leaves RetVal Nothing.
        If sOwnerType = GetType(Hierarchy).Name Then
            HierarchyNode = MyParentNode.ChildNodes(0).Item("UniqueName")
            If Not HierarchyNode Is Nothing AndAlso Not String.IsNullOrEmpty(HierarchyNode.InnerText) Then
                OwnerHierarchy = Me.Metadata.GetHierarchy(HierarchyNode.InnerText)
                If Not OwnerHierarchy Is Nothing Then
                    RetVal = New CVMember(OwnerHierarchy)
                End If
            End If
        ElseIf sOwnerType = GetType(Level).Name Then
            LevelNode = MyParentNode.ChildNodes(0).Item("UniqueName")
            If Not LevelNode Is Nothing AndAlso Not String.IsNullOrEmpty(LevelNode.InnerText) Then
                OwnerLevel = Me.Metadata.GetLevel(LevelNode.InnerText)
                If Not OwnerLevel Is Nothing Then
                    RetVal = New CVMember(OwnerLevel)
                End If
            End If
        ElseIf sOwnerType = GetType(Member).Name Then
            UniqueNameNode = MyParentNode.ChildNodes(0).Item("UniqueName")
            If Not UniqueNameNode Is Nothing AndAlso Not String.IsNullOrEmpty(UniqueNameNode.InnerText) Then
                OwnerMember = Me.Metadata.GetMember(UniqueNameNode.InnerText)
                If Not OwnerMember Is Nothing Then
                    ' Only the member branch passes IsMember to the constructor; the hierarchy and
                    ' level branches take whatever option their constructors set.
                    RetVal = New CVMember(OwnerMember, MemberOption.IsMember)
                End If
            End If
        ElseIf sOwnerType = GetType(CVRangeMember).Name Then
            StartMember = Nothing
            EndMember = Nothing
            RangeChildNode = MyParentNode.ChildNodes(0).Item("StartUniqueName")
            If Not RangeChildNode Is Nothing AndAlso Not String.IsNullOrEmpty(RangeChildNode.InnerText) Then
                StartMember = Me.Metadata.GetMember(RangeChildNode.InnerText)
            End If
            RangeChildNode = MyParentNode.ChildNodes(0).Item("EndUniqueName")
            If Not RangeChildNode Is Nothing AndAlso Not String.IsNullOrEmpty(RangeChildNode.InnerText) Then
                EndMember = Me.Metadata.GetMember(RangeChildNode.InnerText)
            End If
            ' A range is built only when both ends resolve in the metadata. An unknown or missing
            ' start or end yields no member at all, not a half-open range.
            If Not StartMember Is Nothing AndAlso Not EndMember Is Nothing Then
                RangeMember = New CVRangeMember(StartMember, EndMember)
                ' An invalid range also returns Nothing, so parallel periods and UseGenerate are
                ' read only for ranges that pass IsValidRange.
                If RangeMember.IsValidRange Then
                    RangeChildNode = MyParentNode.ChildNodes(0).Item(GetType(CVParallelPeriods).Name)
                    If Not RangeChildNode Is Nothing AndAlso Not RangeChildNode.ChildNodes Is Nothing AndAlso RangeChildNode.ChildNodes.Count > 0 Then
                        For Each ParallelPeriodNode In RangeChildNode.ChildNodes
                            ' Children with any other element name are skipped, and parallel
                            ' periods that CreateInstance cannot build are dropped without failing
                            ' the range.
                            If String.Equals(ParallelPeriodNode.Name, GetType(CVParallelPeriod).Name) Then
                                ParallelPeriod = CVParallelPeriod.CreateInstance(ParallelPeriodNode, RangeMember)
                                If Not ParallelPeriod Is Nothing Then
                                    RangeMember.ParallelPeriods.Add(ParallelPeriod)
                                End If
                            End If
                        Next
                    End If
                    RangeChildNode = MyParentNode.ChildNodes(0).Item("UseGenerate")
                    If Not RangeChildNode Is Nothing AndAlso Not String.IsNullOrEmpty(RangeChildNode.InnerText) Then
                        ' CBool accepts "True"/"False" in any case or numeric text, so "1" gives
                        ' True and "0" gives False; other text throws InvalidCastException.
                        RangeMember.UseGenerate = CBool(RangeChildNode.InnerText)
                    End If
                    RetVal = New CVMember(RangeMember, MemberOption.IsMember)
                End If
            End If
        End If

        ' Returning here skips the option elements, which only make sense once a member exists.
        If RetVal Is Nothing Then
            Return RetVal
        End If

        ' The option is stored as integer text and cast straight to the enum; non-numeric text
        ' makes CInt throw.
        OptionNode = MyParentNode.ChildNodes(0).Item("MemberOption")
        If Not OptionNode Is Nothing AndAlso Not String.IsNullOrEmpty(OptionNode.InnerText) Then
            RetVal.MemberOption = CType(CInt(OptionNode.InnerText), MemberOption)
        End If

        ' The option read above, or the constructor default when absent, chooses the extra
        ' element. A level or function that fails to resolve leaves the member's existing value in
        ' place.
        Select Case RetVal.MemberOption
            Case MemberOption.IsDescendantLevel
                OptionNode = MyParentNode.ChildNodes(0).Item("DescendantLevel")
                If Not OptionNode Is Nothing AndAlso Not String.IsNullOrEmpty(OptionNode.InnerText) Then
                    DescLevel = Me.Metadata.GetLevel(OptionNode.InnerText)
                    If Not DescLevel Is Nothing Then
                        RetVal.DescendantLevel = DescLevel
                    End If
                End If
            Case MemberOption.IsInnerFunction
                OptionNode = MyParentNode.ChildNodes(0).Item("InnerFunction")
                If Not OptionNode Is Nothing Then
                    ' The whole InnerFunction element is handed to CreateInstance; a Nothing
                    ' result leaves InnerFunction unchanged.
                    ParsedFunction = CVInnerFunction.CreateInstance(OptionNode)
                    If Not ParsedFunction Is Nothing Then
                        RetVal.InnerFunction = ParsedFunction
                    End If
                End If
            Case MemberOption.SearchConditions
                OptionNode = MyParentNode.ChildNodes(0).Item(GetType(SearchConditions).Name)
                If Not OptionNode Is Nothing AndAlso OptionNode.ChildNodes.Count > 0 Then
                End If
        End Select
        Return RetVal
    End Function

End Class
