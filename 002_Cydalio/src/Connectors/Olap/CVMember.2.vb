' Builds MDX set text for a CVMember from a range member's unique name. GetUniqueName wraps that
' name in a Generate over the hierarchy's current member. It picks children, descendants or a
' sibling set by mvarMemberOption, but only while PeriodLevel is unset. GetParents walks the
' Parent chain, and the sibling case asks the parent for its set through GetMemberSet. When no
' expression is built, the plain unique name is returned.
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
    Partial Public Class CVMember
        Inherits BaseObject

        ''' <summary>
        ''' Backed by mvarPeriodLevel; any non-Nothing value makes GetUniqueName skip every member
        ''' option and return the plain unique name.
        ''' </summary>
        Public Property PeriodLevel() As Level
            Get
                Return mvarPeriodLevel
            End Get
            Set(ByVal value As Level)
                mvarPeriodLevel = value
            End Set
        End Property

        ''' <summary>
        ''' Collects ancestors nearest first: the immediate parent, then its parent, up to the root.
        ''' A member with no parent gets an empty list, never Nothing.
        ''' </summary>
        Private Function GetParents() As List(Of CVMember)
            Dim outList As List(Of CVMember) = New List(Of CVMember)
            Dim Parent As CVMember

            If Me.Parent Is Nothing Then
                Return outList
            Else
                Parent = Me.Parent
            End If

            While Not Parent Is Nothing
                outList.Add(Parent)
                If Not Parent.Parent Is Nothing Then
                    Parent = Parent.Parent
                Else
                    Parent = Nothing
                End If
            End While

            Return outList
        End Function

        ' The set a sibling selection takes below the given expression: the expression itself.
        Private Function GetMemberSet(ByVal MyInnerMdx As String) As String
            ' Because "|" is appended, the result is never empty, even for an empty input.
            Return MyInnerMdx & "|"
        End Function

        Private Function GetUniqueName(ByVal MyMember As CVRangeMember) As String

            'Builds the unique name string for use in set calculations
            Dim outStr As String
            Dim tmp As String
            Dim curMembers As String

            If MyMember Is Nothing Then
                Return String.Empty
            End If

            outStr = String.Empty
            curMembers = MyMember.UniqueName

            If Me.PeriodLevel Is Nothing Then
                Select Case mvarMemberOption
                    Case MemberOption.Children
                        outStr = "Generate (|"
                        outStr &= "{" & curMembers & "},|"
                        outStr &= "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                        outStr &= MyMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN|"
                        outStr &= "}|"
                        outStr &= ")"

                    Case MemberOption.Descendants
                        ' A descendant level shallower than the member builds nothing. With the
                        ' member at depth 2 and the level at depth 1, outStr stays empty and the
                        ' plain unique name is returned.
                        If Not mvarDescendantLevel Is Nothing AndAlso mvarDescendantLevel.Depth >= MyMember.Level.Depth Then
                            outStr = "Generate (|"
                            outStr &= "{" & curMembers & "},|"
                            outStr &= "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                            outStr = outStr & "Descendants ( " & MyMember.Hierarchy.UniqueName & ".CurrentMember," & mvarDescendantLevel.UniqueName & ",SELF )"
                            outStr &= "}|"
                            outStr &= ")"
                        End If

                    Case MemberOption.Siblings
                        If Not Me.Parent Is Nothing Then
                            tmp = ""
                            ' The set is requested from the parent, so the sibling text comes from
                            ' the parent's GetMemberSet rather than this member's.
                            tmp = Me.Parent.GetMemberSet(MyMember.Hierarchy.UniqueName & ".CurrentMember.CHILDREN")

                            If Not String.IsNullOrEmpty(tmp) Then
                                outStr = "Generate (|"
                                outStr &= "{" & curMembers & "},|"
                                outStr &= "{" & MyMember.Hierarchy.UniqueName & ".CurrentMember,|"
                                outStr &= tmp
                                outStr &= "}|"
                                outStr &= ")"
                            End If
                        End If

                End Select
            End If

            ' Empty covers a set PeriodLevel, an option that no case matches, and a skipped
            ' descendants case.
            If String.IsNullOrEmpty(outStr) Then
                Return curMembers
            Else
                Return outStr
            End If
        End Function

    End Class

End Namespace
