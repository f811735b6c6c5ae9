' Serialises an OLAP member and this object's member option into an XML string. When no hierarchy
' is set on this object, the given member's own properties become CDATA elements inside a CVMember
' element, followed by content that depends on the option. When a hierarchy is set, the given
' member is only checked for Nothing; the XML of the first entry returned by GetParents is wrapped
' in CVMembers and followed by a CVMemberParent element with the same option content.
' mvarMemberOption, mvarDescendantLevel, Owner and SearchConditions are read from the instance, so
' they must be set before the call. An empty string means a Nothing member, no parents, or empty
' parent XML.
Option Strict On

Imports Cydalio.Olap.Analytics
Imports Cydalio.Olap.ContentValues
Imports Cydalio.Olap.Metadata
Imports Cydalio.Olap.Data

Namespace Connectors.Olap

    Partial Public Class CVMember
        Inherits BaseObject

        Private Overloads Function GetXMLString(ByVal MyMember As Member) As String

            Dim strXML As String
            Dim strBuilder As System.Text.StringBuilder
            Dim strOwner As String
            Dim oSearchConditions As SearchConditions
            Dim oSearchCondition As SearchCondition
            Dim strSearchCondition As String
            Dim oParents As List(Of CVMember)
            Dim strParentString As System.Text.StringBuilder
            Dim strParentXML As String
            Dim strParentOwner As String
            Dim oParentSearchConditions As SearchConditions
            Dim oParentSearchCondition As SearchCondition
            Dim strParentSearchCondition As String

            ' A Nothing member returns an empty string in both branches, because this check runs
            ' before the Hierarchy test.
            If MyMember Is Nothing Then
                strXML = String.Empty
            ElseIf Me.Hierarchy Is Nothing Then
                strBuilder = New System.Text.StringBuilder("<CVMember>")

                ' Each element is built by putting the value in place of the XXX placeholder, so a
                ' Name of Sales gives <Name><![CDATA[Sales]]></Name>. Owner holds the runtime
                ' type's full name, not the Owner property.
                strBuilder.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", MyMember.GetType.FullName))
                strBuilder.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", MyMember.Name))
                strBuilder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", MyMember.Caption))
                strBuilder.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", MyMember.UniqueName))
                ' Level, Dimension and Hierarchy of MyMember are read with no Nothing check, so
                ' each must be set on the member.
                strBuilder.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", MyMember.Level.UniqueName))
                strBuilder.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", MyMember.Dimension.UniqueName))
                strBuilder.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", MyMember.Hierarchy.UniqueName))
                ' The option is always written; the Select below adds elements only for
                ' Descendants, Owner and Matched, and any other option adds nothing.
                strBuilder.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))

                Select Case mvarMemberOption
                    Case Cydalio.Olap.Data.MemberOption.Descendants
                        ' With Descendants, mvarDescendantLevel must be set, since its UniqueName
                        ' is read directly.
                        strBuilder.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", mvarDescendantLevel.UniqueName))
                    Case Cydalio.Olap.Data.MemberOption.Owner
                        If Not Me.Owner Is Nothing Then
                            strOwner = String.Empty
                            ' Owner's ToString output is appended as raw markup, not wrapped in
                            ' CDATA; an empty result adds nothing.
                            strOwner = Me.Owner.ToString
                            If Not String.IsNullOrEmpty(strOwner) Then
                                strBuilder.Append(strOwner)
                            End If
                        End If
                    Case Cydalio.Olap.Data.MemberOption.Matched
                        'Support for search conditions
                        If Not Me.SearchConditions Is Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                            oSearchConditions = CType(Me.SearchConditions, SearchConditions)

                            ' An empty collection writes no SearchConditions element at all,
                            ' rather than an empty pair of tags.
                            If Not oSearchConditions Is Nothing AndAlso oSearchConditions.Count > 0 Then
                                strBuilder.Append("<SearchConditions>")

                                For Each oSearchCondition In oSearchConditions
                                    strSearchCondition = String.Empty
                                    strSearchCondition = oSearchCondition.ToString
                                    ' Conditions whose ToString is empty are skipped, while the
                                    ' enclosing SearchConditions tags are still written.
                                    If Not String.IsNullOrEmpty(strSearchCondition) Then
                                        strBuilder.Append(strSearchCondition)
                                    End If
                                Next

                                strBuilder.Append("</SearchConditions>")
                            End If
                        End If
                End Select

                strBuilder.Append("</CVMember>")

                strXML = strBuilder.ToString
            ElseIf Not Me.Hierarchy Is Nothing Then
                ' In this branch MyMember's own properties are never read; the output comes from
                ' the parents and this object's option settings.
                strParentString = New System.Text.StringBuilder("<CVMembers>")

                'Support for multi parents
                oParents = GetParents()

                If Not oParents Is Nothing AndAlso oParents.Count > 0 Then
                    ' Only the first parent is serialised, even when GetParents returns several.
                    strParentXML = oParents.Item(0).ToString

                    ' Empty XML from the first parent makes the whole result empty, and the
                    ' opening CVMembers tag already in the builder is dropped.
                    If String.IsNullOrEmpty(strParentXML) Then
                        strXML = String.Empty
                    Else
                        strParentString.Append(strParentXML)

                        ' CVMemberParent repeats the option elements of the first branch,
                        ' following the same rules for each option.
                        strParentString.Append("<CVMemberParent>")
                        strParentString.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))

                        Select Case mvarMemberOption
                            Case Cydalio.Olap.Data.MemberOption.Descendants
                                strParentString.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", mvarDescendantLevel.UniqueName))
                            Case Cydalio.Olap.Data.MemberOption.Owner
                                If Not Me.Owner Is Nothing Then
                                    strParentOwner = String.Empty
                                    strParentOwner = Me.Owner.ToString
                                    If Not String.IsNullOrEmpty(strParentOwner) Then
                                        strParentString.Append(strParentOwner)
                                    End If
                                End If
                            Case Cydalio.Olap.Data.MemberOption.Matched
                                'Support for search conditions
                                If Not Me.SearchConditions Is Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                                    oParentSearchConditions = CType(Me.SearchConditions, SearchConditions)

                                    If Not oParentSearchConditions Is Nothing AndAlso oParentSearchConditions.Count > 0 Then
                                        strParentString.Append("<SearchConditions>")

                                        For Each oParentSearchCondition In oParentSearchConditions
                                            strParentSearchCondition = String.Empty
                                            strParentSearchCondition = oParentSearchCondition.ToString
                                            If Not String.IsNullOrEmpty(strParentSearchCondition) Then
                                                strParentString.Append(strParentSearchCondition)
                                            End If
                                        Next

                                        strParentString.Append("</SearchConditions>")
                                    End If
                                End If
                        End Select

                        strParentString.Append("</CVMemberParent>")
                        ' CVMembers is closed after CVMemberParent, so the parent XML and the
                        ' option block are siblings inside it.
                        strParentString.Append("</CVMembers>")

                        strXML = strParentString.ToString
                    End If
                Else
                    ' No parents, or a Nothing list, gives an empty string, just as a Nothing
                    ' member does.
                    strXML = String.Empty
                End If
            Else
                strXML = String.Empty
            End If

            Return strXML

        End Function

    End Class

End Namespace
