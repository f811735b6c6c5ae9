' Serializes a member into an XML fragment rooted at CVMember, with one private overload for a
' Hierarchy and one for a CVRangeMember. Both overloads append lines to a single StringBuilder in
' a fixed order and wrap each scalar value in a CDATA section. Extra content is then chosen by the
' instance field mvarMemberOption: the Owner text for Children, serialized search conditions for
' ParallelPeriods, and, in the range overload only, a descendant level for Level. The range
' overload also writes the member's parallel periods and the instance's Children collection, where
' each child picks its content from its own FunctionalOption.
Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Excel

Namespace Connectors.Olap
    Partial Public Class CVMember
        Inherits BaseObject

        ''' <summary>
        ''' NoInlining stops the JIT from inlining this method, so it always runs as its own call
        ''' frame.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Private Overloads Function GetXMLString(ByVal MyMember As Hierarchy) As String
            Dim xmlString As String
            Dim content As Text.StringBuilder
            Dim tempValue As String
            Dim sc As SearchConditions
            Dim searchCondition As SearchCondition
            Dim condition As String
            Dim isValid As Boolean

            ' The flag is True here when MyMember is Nothing. In that case the method returns
            ' String.Empty, not an empty CVMember element.
            isValid = MyMember Is Nothing
            If isValid Then
                xmlString = String.Empty
            Else
                ' The constructor seeds the builder without a line break, so the Owner element
                ' ends up on the same line as the opening tag.
                content = New Text.StringBuilder("<CVMember>")

                ' Owner records the runtime type name, so an instance of a derived class reports
                ' its own class name rather than Hierarchy.
                content.AppendLine("<Owner><![CDATA[" & MyMember.GetType.Name & "]]></Owner>")
                content.AppendLine("<Name><![CDATA[" & MyMember.Name & "]]></Name>")
                content.AppendLine("<Caption><![CDATA[" & MyMember.Caption & "]]></Caption>")
                content.AppendLine("<UniqueName><![CDATA[" & MyMember.UniqueName & "]]></UniqueName>")
                content.AppendLine("<Dimension><![CDATA[" & MyMember.Dimension.UniqueName & "]]></Dimension>")

                ' This overload writes no MemberOption element. Only Children and ParallelPeriods
                ' add content, so any other option, including Level, leaves just the five fields
                ' above.
                Select Case Me.mvarMemberOption
                    Case MemberOption.Children
                        isValid = Not Me.Owner Is Nothing
                        If isValid Then
                            tempValue = String.Empty
                            ' Owner is checked for Nothing first, then converted to String. A
                            ' non-empty value is inserted verbatim, with no wrapping element or
                            ' CDATA.
                            tempValue = Me.Owner
                            isValid = Not tempValue = String.Empty
                            If isValid Then
                                content.AppendLine(tempValue)
                            End If
                        End If

                    Case MemberOption.ParallelPeriods
                        ' GetType Is compares the exact runtime type, so an object of a derived
                        ' type fails the test and no conditions are written. AndAlso keeps GetType
                        ' from being called on Nothing.
                        isValid = (Not Me.SearchConditions Is Nothing _
                            AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions))

                        If isValid Then
                            sc = CType(Me.SearchConditions, SearchConditions)
                            ' An empty collection produces no SearchConditions element at all, not
                            ' an empty pair.
                            isValid = Not sc Is Nothing AndAlso sc.Count > 0
                            If isValid Then
                                content.AppendLine("<SearchConditions>")
                                For Each searchCondition In sc
                                    condition = String.Empty
                                    condition = searchCondition.GetXML()
                                    ' Conditions whose GetXML returns an empty string are skipped.
                                    ' If every condition is empty, an empty SearchConditions pair
                                    ' is still written.
                                    isValid = Not condition = String.Empty
                                    If isValid Then
                                        content.AppendLine(condition)
                                    End If
                                Next
                                content.AppendLine("</SearchConditions>")
                            End If
                        End If
                End Select

                content.AppendLine("</CVMember>")

                ' For example, a member with option Children and an empty Owner yields the opening
                ' tag and Owner on one line. Name, Caption, UniqueName and Dimension follow on
                ' their own lines, then the closing tag and a trailing newline.
                xmlString = content.ToString
            End If

            Return (xmlString)

        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Private Overloads Function GetXMLString(ByVal MyMember As CVRangeMember) As String
            Dim xmlString As String
            Dim content As Text.StringBuilder
            Dim re As CVMember
            Dim tempValue As String

            Dim sc As SearchConditions
            Dim searchCondition As SearchCondition
            Dim condition As String
            Dim cvpp As CVParallelPeriod
            Dim isValid As Boolean

            ' There is no Nothing check in this overload. MyMember must not be Nothing, because
            ' the GetType call below would raise a NullReferenceException.
            content = New Text.StringBuilder("<CVMember>")

            content.AppendLine("<Owner><![CDATA[" & MyMember.GetType.Name & "]]></Owner>")

            content.AppendLine("<StartName><![CDATA[" & MyMember.StartMember.Name & "]]></StartName>")
            content.AppendLine("<StartCaption><![CDATA[" & MyMember.StartMember.Caption & "]]></StartCaption>")
            content.AppendLine("<StartUniqueName><![CDATA[" & MyMember.StartMember.UniqueName & "]]></StartUniqueName>")
            ' StartLevel is taken from the range member's own Level, while EndLevel below comes
            ' from EndMember.Level.
            content.AppendLine("<StartLevel><![CDATA[" & MyMember.Level.UniqueName & "]]></StartLevel>")

            content.AppendLine("<EndName><![CDATA[" & MyMember.EndMember.Name & "]]></EndName>")
            content.AppendLine("<EndCaption><![CDATA[" & MyMember.EndMember.Caption & "]]></EndCaption>")
            content.AppendLine("<EndUniqueName><![CDATA[" & MyMember.EndMember.UniqueName & "]]></EndUniqueName>")
            content.AppendLine("<EndLevel><![CDATA[" & MyMember.EndMember.Level.UniqueName & "]]></EndLevel>")

            content.AppendLine("<Dimension><![CDATA[" & MyMember.Dimension.UniqueName & "]]></Dimension>")
            content.AppendLine("<Hierarchy><![CDATA[" & MyMember.Hierarchy.UniqueName & "]]></Hierarchy>")

            ' The option is written by its enum name through ToString, for example
            ' ParallelPeriods. Only this overload writes it.
            content.AppendLine("<MemberOption><![CDATA[" & Me.mvarMemberOption.ToString & "]]></MemberOption>")

            Select Case Me.mvarMemberOption
                Case MemberOption.Level
                    ' mvarDescendantLevel is dereferenced directly, so it must be set whenever the
                    ' option is Level.
                    content.AppendLine("<DescendantLevel><![CDATA[" & Me.mvarDescendantLevel.UniqueName & "]]></DescendantLevel>")

                Case MemberOption.Children
                    isValid = Not Me.Owner Is Nothing
                    If isValid Then
                        tempValue = String.Empty
                        tempValue = Me.Owner
                        isValid = Not tempValue = String.Empty
                        If isValid Then
                            content.AppendLine(tempValue)
                        End If
                    End If

                Case MemberOption.ParallelPeriods
                    isValid = (Not Me.SearchConditions Is Nothing _
                        AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions))

                    If isValid Then
                        sc = CType(Me.SearchConditions, SearchConditions)
                        isValid = Not sc Is Nothing AndAlso sc.Count > 0
                        If isValid Then
                            content.AppendLine("<SearchConditions>")
                            For Each searchCondition In sc
                                condition = String.Empty
                                condition = searchCondition.GetXML()
                                isValid = Not condition = String.Empty
                                If isValid Then
                                    content.AppendLine(condition)
                                End If
                            Next
                            content.AppendLine("</SearchConditions>")
                        End If
                    End If

            End Select

            ' CVParallelPeriods is read without a Nothing check, so it must exist. The block,
            ' including UseGenerate, is written only when the collection has at least one entry.
            isValid = MyMember.CVParallelPeriods.Count > 0
            If isValid Then
                'for UseGenerate
                content.AppendLine("<UseGenerate><![CDATA[" & MyMember.UseGenerate & "]]></UseGenerate>")

                content.AppendLine("<CVParallelPeriods>")
                For Each cvpp In MyMember.CVParallelPeriods
                    content.AppendLine("<CVParallelPeriod>")
                    content.AppendLine("<Level><![CDATA[" & cvpp.Level.UniqueName & "]]></Level>")
                    ' Lag is turned into text by the & concatenation. Each period contributes
                    ' exactly one CVParallelPeriod element with three children.
                    content.AppendLine("<Lag><![CDATA[" & cvpp.Lag & "]]></Lag>")
                    content.AppendLine("<ParallelPeriodOption><![CDATA[" & cvpp.ParallelPeriodOption.ToString & "]]></ParallelPeriodOption>")
                    content.AppendLine("</CVParallelPeriod>")
                Next
                content.AppendLine("</CVParallelPeriods>")
            End If

            ' Children is tested for Nothing before Count, so a missing collection and an empty
            ' one both omit the Children element.
            isValid = Not Me.Children Is Nothing AndAlso Me.Children.Count > 0
            If isValid Then
                content.AppendLine("<Children>")
                For Each re In Me.Children
                    content.AppendLine("<Child>")
                    ' Each child uses its own FunctionalOption, not the parent's mvarMemberOption.
                    ' A child with option Level must have a DescendantLevel set.
                    content.AppendLine("<MemberOption><![CDATA[" & re.FunctionalOption.ToString & "]]></MemberOption>")
                    Select Case re.FunctionalOption
                        Case MemberOption.Level
                            content.AppendLine("<DescendantLevel><![CDATA[" & re.DescendantLevel.UniqueName & "]]></DescendantLevel>")

                        Case MemberOption.Children
                            isValid = Not re.Owner Is Nothing
                            If isValid Then
                                tempValue = String.Empty
                                tempValue = re.Owner
                                isValid = Not tempValue = String.Empty
                                If isValid Then
                                    content.AppendLine(tempValue)
                                End If
                            End If

                        Case MemberOption.ParallelPeriods
                            isValid = (Not re.SearchConditions Is Nothing _
                                AndAlso re.SearchConditions.GetType Is GetType(SearchConditions))

                            If isValid Then
                                ' A separate local is used for each child's conditions, while the
                                ' loop variable searchCondition is reused from the parent branch.
                                Dim s As SearchConditions = CType(re.SearchConditions, SearchConditions)
                                isValid = Not s Is Nothing AndAlso s.Count > 0
                                If isValid Then
                                    content.AppendLine("<SearchConditions>")
                                    For Each searchCondition In s
                                        condition = String.Empty
                                        condition = searchCondition.GetXML()
                                        isValid = Not condition = String.Empty
                                        If isValid Then
                                            content.AppendLine(condition)
                                        End If
                                    Next
                                    content.AppendLine("</SearchConditions>")
                                End If
                            End If
                    End Select
                    content.AppendLine("</Child>")
                Next
                content.AppendLine("</Children>")
            End If

            ' The closing tag comes after the parallel periods and children, so all optional
            ' sections stay nested inside CVMember.
            content.AppendLine("</CVMember>")

            xmlString = content.ToString

            Return (xmlString)
        End Function
    End Class
End Namespace
