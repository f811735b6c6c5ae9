' Rebuilds a CVMember from its saved XML form. Every value is read from elements of the first
' child of the given node. Owner names the kind of object (Hierarchy, Level, Member or
' CVRangeMember), and the stored unique names are resolved against the current cube. Once an
' object is found, an optional MemberOption is applied, then a descendant level or inner function
' depending on that option. A missing Owner, an unknown kind or a name not found in the cube
' yields Nothing.
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports System.Xml

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Private Function ExtractCVMember(ByVal MyParentNode As XmlNode) As CVMember
        Dim result As CVMember = Nothing
        ' MyParentNode must have at least one child node; its first child holds every element read
        ' here.
        Dim OwnerElement As XmlElement = MyParentNode.ChildNodes.Item(0)("Owner")
        If OwnerElement Is Nothing Then
            Return result
        End If
        If String.IsNullOrEmpty(OwnerElement.InnerText) Then
            Return result
        End If
        Dim typeName As String = OwnerElement.InnerText
        ' Owner is compared with class names such as Hierarchy, so its text must match the name
        ' exactly, including case.
        If typeName = GetType(Hierarchy).Name Then
            Dim HierarchyElement As XmlElement = MyParentNode.ChildNodes.Item(0)("UniqueName")
            If HierarchyElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(HierarchyElement.InnerText) Then
                Dim MyHierarchy As Hierarchy = Me.Cube.HierarchyFromUniqueName(HierarchyElement.InnerText)
                If MyHierarchy IsNot Nothing Then
                    result = New CVMember(MyHierarchy)
                End If
            End If
        ElseIf typeName = GetType(Level).Name Then
            Dim LevelUniqueName As XmlElement = MyParentNode.ChildNodes.Item(0)("UniqueName")
            If LevelUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(LevelUniqueName.InnerText) Then
                Dim CurrentLevel As Level = Me.Cube.LevelFromUniqueName(LevelUniqueName.InnerText)
                If CurrentLevel IsNot Nothing Then
                    result = New CVMember(CurrentLevel)
                End If
            End If
        ElseIf typeName = GetType(Member).Name Then
            Dim MemberUniqueName As XmlElement = MyParentNode.ChildNodes.Item(0)("UniqueName")
            If MemberUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(MemberUniqueName.InnerText) Then
                Dim MyMember As Member = Me.Cube.MemberFromUniqueName(MemberUniqueName.InnerText)
                If MyMember IsNot Nothing Then
                    result = New CVMember(MyMember)
                End If
            End If
        ElseIf typeName = GetType(CVRangeMember).Name Then
            Dim StartMember As Member = Nothing
            Dim EndMember As Member = Nothing
            Dim StartUniqueName As XmlElement = MyParentNode.ChildNodes.Item(0)("StartUniqueName")
            If StartUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(StartUniqueName.InnerText) Then
                StartMember = Me.Cube.MemberFromUniqueName(StartUniqueName.InnerText)
            End If
            Dim EndUniqueName As XmlElement = MyParentNode.ChildNodes.Item(0)("EndUniqueName")
            If EndUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(EndUniqueName.InnerText) Then
                EndMember = Me.Cube.MemberFromUniqueName(EndUniqueName.InnerText)
            End If
            ' A range is built only when both endpoints resolve and the resulting CVRangeMember
            ' reports IsValid; otherwise the result stays Nothing.
            If StartMember IsNot Nothing AndAlso EndMember IsNot Nothing Then
                Dim MyNewRangeMember As New CVRangeMember(StartMember, EndMember)
                If MyNewRangeMember.IsValid Then
                    ' Parallel periods sit under an element named after CVParallelPeriods; only
                    ' children named after CVParallelPeriod are used, and any that CreateInstance
                    ' cannot build are skipped.
                    Dim nRange As XmlElement = MyParentNode.ChildNodes.Item(0)(GetType(CVParallelPeriods).Name)
                    If nRange IsNot Nothing AndAlso nRange.ChildNodes IsNot Nothing AndAlso nRange.ChildNodes.Count > 0 Then
                        For Each ParallelPeriodMember As XmlElement In nRange.ChildNodes
                            If ParallelPeriodMember.Name.Equals(GetType(CVParallelPeriod).Name) Then
                                Dim CVPPInstance As CVParallelPeriod = CVParallelPeriod.CreateInstance(ParallelPeriodMember, MyNewRangeMember)
                                If CVPPInstance IsNot Nothing Then
                                    MyNewRangeMember.ParallelPeriods.Add(CVPPInstance)
                                End If
                            End If
                        Next
                    End If
                    Dim UseGenerate As XmlElement = MyParentNode.ChildNodes.Item(0)("UseGenerate")
                    If UseGenerate IsNot Nothing AndAlso Not String.IsNullOrEmpty(UseGenerate.InnerText) Then
                        ' UseGenerate is converted with CBool, so text such as True or False sets
                        ' it; the range keeps its default when the element is absent or empty.
                        MyNewRangeMember.UseGenerate = CBool(UseGenerate.InnerText)
                    End If
                    result = New CVMember(MyNewRangeMember)
                End If
            End If
        End If

        If result IsNot Nothing Then
            Dim OptionElement As XmlElement = MyParentNode.ChildNodes.Item(0)("MemberOption")
            If OptionElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(OptionElement.InnerText) Then
                ' MemberOption is stored as the enum's numeric value in text; CInt parses it and
                ' the cast restores the enum.
                result.MemberOption = CType(CInt(OptionElement.InnerText), MemberOption)
            End If
            ' The option-specific elements are read after MemberOption is set, so without a
            ' MemberOption element the member's default option decides which branch runs.
            Select Case result.MemberOption
                Case MemberOption.Descendants
                    Dim DescendantElement As XmlElement = MyParentNode.ChildNodes.Item(0)("DescendantLevel")
                    If DescendantElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(DescendantElement.InnerText) Then
                        ' The descendant level is looked up with FindLevel rather than by unique
                        ' name, and is left unset if not found.
                        Dim DescendantLevel As Level = Me.Cube.FindLevel(DescendantElement.InnerText)
                        If DescendantLevel IsNot Nothing Then
                            result.DescendantLevel = DescendantLevel
                        End If
                    End If
                Case MemberOption.InnerFunction
                    'Socialize the inner function
                    Dim InnerFunction As XmlElement = MyParentNode.ChildNodes.Item(0)("InnerFunction")
                    If InnerFunction IsNot Nothing Then
                        Dim RankInnerFunction As CVInnerFunction
                        ' The inner function is rebuilt from its own element and applied only if
                        ' CreateInstance returns one.
                        RankInnerFunction = CType(CVInnerFunction.CreateInstance(InnerFunction), CVInnerFunction)
                        If RankInnerFunction IsNot Nothing Then
                            result.ApplyInnerFunction(RankInnerFunction)
                        End If
                    End If
            End Select
        End If
        Return result
    End Function

End Class
