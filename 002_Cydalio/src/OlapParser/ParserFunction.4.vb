' Rebuilds a ParserFunction from a serialized XML node so a saved pivot operation can be restored
' against a live cube. The first pass reads each child element into the function's scalar
' properties and builds its parameter list from Parameters/Parameter elements. It only sets aside
' the Tag element. After that pass, and only once FunctionName is known, the Tag is resolved
' against the cube and attached as a PivotMember, which may carry a nested inner function, a Level
' or a PivotLevel. Inner functions are rebuilt by calling this same method recursively.
Option Strict On

Imports System.Xml
Imports Cydalio.Olap.Data

Namespace OlapParser
Partial Public Class ParserFunction

    ''' <summary>
    ''' Returns Nothing when MyParentNode has no child nodes. Otherwise it returns a new function,
    ''' even if none of the children were recognised. MyCube resolves every unique name read from
    ''' the Tag, and MyPivotAxisIndex is passed into each PivotMember and PivotLevel built here.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyParentNode As XmlNode, ByVal MyCube As Cydalio.Connectors.Olap.Cube, ByVal MyPivotAxisIndex As PivotAxisIndex) As ParserFunction
        Dim MyPivotFunction As ParserFunction
        Dim MyTagNode As XmlNode
        Dim MyParameter As ParserFunctionParameter
        Dim MyPivotMemberNode As XmlNode
        Dim MyUniqueNameNode As XmlNode
        Dim MyMember As Cydalio.Connectors.Olap.Member
        Dim MyPivotMember As PivotMember
        Dim MyInnerFunctionNode As XmlNode
        Dim MyInnerFunction As ParserFunction
        Dim MyDescendantLevelNode As XmlNode
        Dim MyPivotLevelNode As XmlNode
        Dim MyLevel As Cydalio.Connectors.Olap.Level

        ' Both variables are tested together after the loop, so they must start as Nothing for a
        ' node with no children or no Tag element.
        MyPivotFunction = Nothing
        MyTagNode = Nothing

        ' An empty parent yields Nothing rather than an empty function, and callers treat that as
        ' nothing to restore.
        If MyParentNode.ChildNodes IsNot Nothing AndAlso MyParentNode.ChildNodes.Count > 0 Then
            MyPivotFunction = New ParserFunction

            ' Element names are matched exactly and case-sensitively, and unknown names are
            ' ignored. If an element appears twice, the later one overwrites the earlier value.
            ' Empty text leaves the property at whatever the constructor set.
            For Each MyFunctionNode As XmlNode In MyParentNode.ChildNodes
                Select Case MyFunctionNode.Name
                    Case "IsLocal"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            ' Text that CBool cannot convert throws here, which abandons the whole
                            ' rebuild rather than skipping the one element.
                            MyPivotFunction.FunctionIsLocal = CBool(MyFunctionNode.InnerText)
                        End If
                    Case "IsSort"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            MyPivotFunction.FunctionIsSort = CBool(MyFunctionNode.InnerText)
                        End If
                    Case "ItemName"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            MyPivotFunction.FunctionItemName = MyFunctionNode.InnerText
                        End If
                    Case "Name"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            MyPivotFunction.FunctionName = MyFunctionNode.InnerText
                        End If
                    Case "StandardOrder"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            MyPivotFunction.FunctionStandardOrder = CBool(MyFunctionNode.InnerText)
                        End If
                    Case "Expression"
                        If Not String.IsNullOrEmpty(MyFunctionNode.InnerText) Then
                            MyPivotFunction.FunctionExpression = MyFunctionNode.InnerText
                        End If
                    Case "Tag"
                        ' Only the node is kept, because how it is read depends on FunctionName,
                        ' which may come after Tag in the document. When several Tag elements
                        ' exist, the last one wins.
                        MyTagNode = MyFunctionNode
                    Case "Parameters"
                        If MyFunctionNode.ChildNodes IsNot Nothing AndAlso MyFunctionNode.ChildNodes.Count > 0 Then
                            For Each MyParameterNode As XmlNode In MyFunctionNode.ChildNodes
                                ' Only elements named Parameter that have children become
                                ' parameters. Empty Parameter elements and other names inside
                                ' Parameters are skipped.
                                If String.Equals(MyParameterNode.Name, "Parameter") AndAlso MyParameterNode.ChildNodes IsNot Nothing AndAlso MyParameterNode.ChildNodes.Count > 0 Then
                                    MyParameter = New ParserFunctionParameter
                                    For Each MyKeyValueNode As XmlNode In MyParameterNode.ChildNodes
                                        Select Case MyKeyValueNode.Name
                                            Case "Connector"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    ' The text is converted with CInt and then cast to
                                                    ' the enum. Nothing checks that the number matches a
                                                    ' defined enum member.
                                                    MyParameter.Connector = CType(CInt(MyKeyValueNode.InnerText), Cydalio.Connectors.Olap.CVFunctionConnector)
                                                End If
                                            Case "Expression"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    MyParameter.Expression = MyKeyValueNode.InnerText
                                                End If
                                            Case "IsNumeric"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    MyParameter.IsNumeric = CBool(MyKeyValueNode.InnerText)
                                                End If
                                            Case "Operator"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    ' Operator goes through CShort rather than CInt
                                                    ' before the cast, so its text must fit in a 16-bit
                                                    ' integer or the conversion throws.
                                                    MyParameter.[Operator] = CType(CShort(MyKeyValueNode.InnerText), Cydalio.Connectors.Olap.CVFunctionOperator)
                                                End If
                                            Case "ValueNumeric"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    ' CDbl parses the string with the current culture's
                                                    ' number format, so a value like "1.5" depends on
                                                    ' the decimal separator in effect.
                                                    MyParameter.ValueNumeric = CDbl(MyKeyValueNode.InnerText)
                                                End If
                                            Case "ValueExpression"
                                                If Not String.IsNullOrEmpty(MyKeyValueNode.InnerText) Then
                                                    MyParameter.ValueExpression = MyKeyValueNode.InnerText
                                                End If
                                        End Select
                                    Next MyKeyValueNode
                                    ' Parameters are appended in document order, so their order in
                                    ' FunctionParameters matches their order in the XML.
                                    If MyParameter IsNot Nothing Then
                                        MyPivotFunction.FunctionParameters.Add(MyParameter)
                                    End If
                                End If
                            Next MyParameterNode
                        End If
                End Select
            Next MyFunctionNode
        End If

        ' Tag resolution runs only when a Tag element was seen. A FunctionName that matches none
        ' of the cases below leaves the function's Tag unset.
        If MyPivotFunction IsNot Nothing AndAlso MyTagNode IsNot Nothing Then
            Select Case MyPivotFunction.FunctionName
                ' Top and bottom drilldowns need a member and may also carry a nested function
                ' stored under the member.
                Case "DrilldownMemberTop", "DrilldownMemberTopWithFilter", "DrilldownMemberBottom", "DrilldownMemberBottomWithFilter"
                    ' Every branch follows the same chain: a PivotMember child with children, a
                    ' non-empty UniqueName, and a member the cube can find. If any link fails, the
                    ' function's Tag stays unset without error, but the function is still
                    ' returned.
                    MyPivotMemberNode = MyTagNode.SelectSingleNode("PivotMember")
                    If MyPivotMemberNode IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes.Count > 0 Then
                        MyUniqueNameNode = MyPivotMemberNode.SelectSingleNode("UniqueName")
                        If MyUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyUniqueNameNode.InnerText) Then
                            MyMember = MyCube.MemberFromUniqueName(MyUniqueNameNode.InnerText)
                            If MyMember IsNot Nothing Then
                                ' Caption and level come from the cube member, not from the XML,
                                ' so the restored member reflects the cube's current metadata.
                                MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, MyPivotAxisIndex, MyMember.Level)
                                MyInnerFunctionNode = MyPivotMemberNode.SelectSingleNode("InnerFunction")
                                If MyInnerFunctionNode IsNot Nothing Then
                                    ' Recursion uses the InnerFunction node as the new parent and
                                    ' the member's own cube. Nesting depth is bounded only by the
                                    ' XML. An InnerFunction with no children returns Nothing here,
                                    ' and then no inner function is attached.
                                    MyInnerFunction = CreateInstance(MyInnerFunctionNode, MyMember.Cube, MyPivotAxisIndex)
                                    If MyInnerFunction IsNot Nothing Then
                                        MyPivotMember.Tag = MyInnerFunction
                                    End If
                                End If
                                ' The member is attached whether or not an inner function was
                                ' found.
                                MyPivotFunction.Tag = MyPivotMember
                            End If
                        End If
                    End If

                ' These drilldowns need only the resolved member, with nothing extra stored under
                ' it.
                Case "DrilldownMember", "DrilldownMemberWithFilter", "DrilldownLevel", "DrilldownLevelWithFilter", "DrilldownSet", "DrilldownSetWithFilter"
                    MyPivotMemberNode = MyTagNode.SelectSingleNode("PivotMember")
                    If MyPivotMemberNode IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes.Count > 0 Then
                        MyUniqueNameNode = MyPivotMemberNode.SelectSingleNode("UniqueName")
                        If MyUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyUniqueNameNode.InnerText) Then
                            MyMember = MyCube.MemberFromUniqueName(MyUniqueNameNode.InnerText)
                            If MyMember IsNot Nothing Then
                                MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, MyPivotAxisIndex, MyMember.Level)
                                MyPivotFunction.Tag = MyPivotMember
                            End If
                        End If
                    End If

                Case "DescendantMember", "DescendantMemberWithFilter", "DescendantSet", "DescendantSetWithFilter", _
                    "DescendantLevel", "DescendantLevelWithFilter", "DescendantLevelExt", "DescendantLevelWithFilterExt"
                    MyPivotMemberNode = MyTagNode.SelectSingleNode("PivotMember")
                    If MyPivotMemberNode IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes.Count > 0 Then
                        MyUniqueNameNode = MyPivotMemberNode.SelectSingleNode("UniqueName")
                        If MyUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyUniqueNameNode.InnerText) Then
                            MyMember = MyCube.MemberFromUniqueName(MyUniqueNameNode.InnerText)
                            If MyMember IsNot Nothing Then
                                MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, MyPivotAxisIndex, MyMember.Level)
                                ' An optional DescendantLevel names a level by unique name, looked
                                ' up in the same cube that resolved the member.
                                MyDescendantLevelNode = MyPivotMemberNode.SelectSingleNode("DescendantLevel")
                                If MyDescendantLevelNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyDescendantLevelNode.InnerText) Then
                                    MyLevel = MyCube.LevelFromUniqueName(MyDescendantLevelNode.InnerText)
                                    If MyLevel IsNot Nothing Then
                                        ' The raw Level object is stored as the member's Tag. If
                                        ' the lookup fails, the member is still attached with no
                                        ' level.
                                        MyPivotMember.Tag = MyLevel
                                    End If
                                End If
                                MyPivotFunction.Tag = MyPivotMember
                            End If
                        End If
                    End If

                Case "DrillUpMember", "IsolateMember"
                    MyPivotMemberNode = MyTagNode.SelectSingleNode("PivotMember")
                    If MyPivotMemberNode IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes.Count > 0 Then
                        MyUniqueNameNode = MyPivotMemberNode.SelectSingleNode("UniqueName")
                        If MyUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyUniqueNameNode.InnerText) Then
                            MyMember = MyCube.MemberFromUniqueName(MyUniqueNameNode.InnerText)
                            If MyMember IsNot Nothing Then
                                MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, MyPivotAxisIndex, MyMember.Level)
                                ' An optional PivotLevel element is read the same way as
                                ' DescendantLevel, but its result is wrapped differently below.
                                MyPivotLevelNode = MyPivotMemberNode.SelectSingleNode("PivotLevel")
                                If MyPivotLevelNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyPivotLevelNode.InnerText) Then
                                    MyLevel = MyCube.LevelFromUniqueName(MyPivotLevelNode.InnerText)
                                    If MyLevel IsNot Nothing Then
                                        ' Unlike the descendant branch, the level is wrapped in a
                                        ' PivotLevel that also records the axis index.
                                        MyPivotMember.Tag = New PivotLevel(MyLevel, MyPivotAxisIndex)
                                    End If
                                End If
                                MyPivotFunction.Tag = MyPivotMember
                            End If
                        End If
                    End If

                ' Removal needs only the resolved member, the same as the plain drilldown cases.
                Case "RemoveMember"
                    MyPivotMemberNode = MyTagNode.SelectSingleNode("PivotMember")
                    If MyPivotMemberNode IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes IsNot Nothing AndAlso MyPivotMemberNode.ChildNodes.Count > 0 Then
                        MyUniqueNameNode = MyPivotMemberNode.SelectSingleNode("UniqueName")
                        If MyUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyUniqueNameNode.InnerText) Then
                            MyMember = MyCube.MemberFromUniqueName(MyUniqueNameNode.InnerText)
                            If MyMember IsNot Nothing Then
                                MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, MyPivotAxisIndex, MyMember.Level)
                                MyPivotFunction.Tag = MyPivotMember
                            End If
                        End If
                    End If
            End Select
        End If

        ' Returns Nothing only for an empty parent node. In every other case a function is
        ' returned, even if its Tag could not be resolved.
        Return MyPivotFunction
    End Function

End Class
End Namespace
