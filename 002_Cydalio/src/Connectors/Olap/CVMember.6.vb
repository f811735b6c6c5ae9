' Serializes a member selection based on a given OLAP level into an XML string. With no parent
' list it writes a self-contained <CVMember> element holding the level's names plus a
' MemberOption. When parents exist, it writes a <CVMembers> wrapper instead: the first parent's
' own XMLString comes first, then a <CVMemberParent> element with this member's option. In both
' shapes the option decides the extra content: a descendant level name, a hierarchy fragment from
' another GetXMLString overload, or the search conditions' XML.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
    Partial Public Class CVMember
        Inherits BaseObject

#Region " Get XML String "

        ''' <summary>
        ''' Returns String.Empty for a Nothing level, for a parent list that exists but is empty,
        ''' and whenever the first parent yields no XML.
        ''' </summary>
        Private Overloads Function GetXMLString(ByVal MyMember As Level) As String
            Dim oSb As Text.StringBuilder
            Dim oSearchConditions As SearchConditions
            Dim oSearchCondition As SearchCondition
            Dim oSearchPart As String
            Dim oParents As List(Of CVMember)
            Dim oParentsPart As String
            Dim oHierarchyPart As String

            If MyMember Is Nothing Then
                Return String.Empty
            End If

            ' A Nothing parent list selects the standalone shape, which returns here and never
            ' reaches the parent branch.
            If GetParents() Is Nothing Then
                'Initialize the basic XML for a single member
                oSb = New Text.StringBuilder("<CVMember>")
                ' Values sit inside CDATA so a caption containing < or & needs no escaping.
                ' Replace swaps the single XXX placeholder in each template. Owner records the
                ' runtime type name of the argument, for example "Level".
                oSb.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", MyMember.GetType.Name))
                oSb.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", MyMember.Name))
                oSb.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", MyMember.Caption))
                oSb.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", MyMember.UniqueName))
                ' The Level element repeats the argument's own unique name because the argument
                ' itself is the level.
                oSb.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", MyMember.UniqueName))
                oSb.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", MyMember.Dimension.UniqueName))
                oSb.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", MyMember.Hierarchy.UniqueName))
                ' Enum ToString writes the option's name, for example Descendant, rather than its
                ' numeric value.
                oSb.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))

                ' Options other than the three handled below add no further content.
                Select Case mvarMemberOption

                    Case Global.Cydalio.Olap.Data.MemberOption.Descendant
                        ' mvarDescendantLevel must be set whenever the option is Descendant,
                        ' because its UniqueName is read without a check.
                        oSb.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", mvarDescendantLevel.UniqueName))

                    Case Global.Cydalio.Olap.Data.MemberOption.Member
                        If Hierarchy IsNot Nothing Then
                            oHierarchyPart = String.Empty
                            ' Uses this object's Hierarchy property, not the argument's, and
                            ' resolves to another GetXMLString overload. Its fragment is embedded
                            ' unchanged, and an empty result adds nothing.
                            oHierarchyPart = GetXMLString(Hierarchy)
                            If Not String.IsNullOrEmpty(oHierarchyPart) Then
                                oSb.Append(oHierarchyPart)
                            End If
                        End If

                    Case Global.Cydalio.Olap.Data.MemberOption.Self
                        ' The exact type comparison excludes subclasses, so only a plain
                        ' SearchConditions instance is serialized. An empty collection emits no
                        ' wrapper element at all.
                        If SearchConditions IsNot Nothing AndAlso SearchConditions.GetType Is GetType(SearchConditions) Then
                            oSearchConditions = DirectCast(SearchConditions, SearchConditions)
                            If oSearchConditions IsNot Nothing AndAlso oSearchConditions.Count > 0 Then
                                'Initialize the search conditions
                                oSb.Append("<SearchConditions>")

                                'Concatenate each search condition
                                For Each oSearchCondition In oSearchConditions
                                    oSearchPart = String.Empty
                                    ' Conditions returning empty XML are skipped, so
                                    ' <SearchConditions> can end up with no children if every
                                    ' condition does.
                                    oSearchPart = oSearchCondition.GetXML()
                                    If Not String.IsNullOrEmpty(oSearchPart) Then
                                        oSb.Append(oSearchPart)
                                    End If
                                Next

                                oSb.Append("</SearchConditions>")
                            End If
                        End If

                End Select

                oSb.Append("</CVMember>")
                Return oSb.ToString
            End If

            If GetParents() IsNot Nothing Then
                'Initialize the basic XML for the member and its parents
                oSb = New Text.StringBuilder("<CVMembers>")
                ' Only the first entry of the list is serialized, through its XMLString property.
                oParents = GetParents()

                If oParents IsNot Nothing AndAlso oParents.Count > 0 Then
                    'Prepare the parents part
                    oParentsPart = oParents(0).XMLString
                    ' An empty parent fragment discards the whole result rather than producing a
                    ' partial wrapper.
                    If String.IsNullOrEmpty(oParentsPart) Then
                        Return String.Empty
                    End If
                    oSb.Append(oParentsPart)

                    ' In this shape the level's names are not written; only the option-specific
                    ' content follows the parent fragment, as in <CVMembers>(parent
                    ' xml)<CVMemberParent><MemberOption>…</MemberOption></CVMemberParent></CVMembers>.
                    oSb.Append("<CVMemberParent>")
                    oSb.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))

                    Select Case mvarMemberOption

                        Case Global.Cydalio.Olap.Data.MemberOption.Descendant
                            oSb.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", mvarDescendantLevel.UniqueName))

                        Case Global.Cydalio.Olap.Data.MemberOption.Member
                            If Hierarchy IsNot Nothing Then
                                oHierarchyPart = String.Empty
                                ' Same overload call as in the standalone shape, so both shapes
                                ' embed an identical hierarchy fragment.
                                oHierarchyPart = GetXMLString(Hierarchy)
                                If Not String.IsNullOrEmpty(oHierarchyPart) Then
                                    oSb.Append(oHierarchyPart)
                                End If
                            End If

                        Case Global.Cydalio.Olap.Data.MemberOption.Self
                            If SearchConditions IsNot Nothing AndAlso SearchConditions.GetType Is GetType(SearchConditions) Then
                                oSearchConditions = DirectCast(SearchConditions, SearchConditions)
                                If oSearchConditions IsNot Nothing AndAlso oSearchConditions.Count > 0 Then
                                    'Initialize the search conditions
                                    oSb.Append("<SearchConditions>")

                                    'Concatenate each search condition
                                    For Each oSearchCondition In oSearchConditions
                                        oSearchPart = String.Empty
                                        ' Condition XML is appended in collection order, matching
                                        ' the standalone shape.
                                        oSearchPart = oSearchCondition.GetXML()
                                        If Not String.IsNullOrEmpty(oSearchPart) Then
                                            oSb.Append(oSearchPart)
                                        End If
                                    Next

                                    oSb.Append("</SearchConditions>")
                                End If
                            End If

                    End Select

                    oSb.Append("</CVMemberParent>")
                    oSb.Append("</CVMembers>")
                    Return oSb.ToString
                End If
            End If

            ' Reached when GetParents returns a list with no entries.
            Return String.Empty

        End Function

#End Region

    End Class
End Namespace
