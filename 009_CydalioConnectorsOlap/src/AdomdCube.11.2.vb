' Both overloads of GetAdomdMembers turn the children of an ADOMD parent member into the program's
' own Member objects, each created on the parent's child level. The first overload tries
' GetCachedMembers when the child level declares member properties, and asks the server only when
' that yields nothing. The second fetches a window of children by start and count, with no cache.
' Both keep the ADOMD member in Tag, add a ChildCount property, flag the hierarchy's default
' member, and catch every exception, returning whatever had been collected by then.
Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdCube
    Inherits Cube

    Private Function GetAdomdMembers(ByVal MyParentMember As Member, ByVal MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member) As Members

        Dim RetValue As New Members
        Dim AdomdMembers As MemberCollection = Nothing
        Dim AdomdMemberFilters() As MemberFilter
        Dim AdomdMemberProperties() As String
        Dim Count As Integer
        Dim AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim Member As Member
        Dim PropertyNameCounter As Integer
        Dim MyMemberPropertyName As String
        Dim SelectedProperty As MemberProperty
        Dim AdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim PropertyNameSeparatorStart As Integer
        Dim PropertyName As String

        Try
            ' The cache is consulted only when the child level exists and declares at least one
            ' property; otherwise RetValue stays the empty list created above.
            If (Not MyParentMember.Level.ChildLevel Is Nothing) AndAlso (Not MyParentMember.Level.ChildLevel.MembersLevelProperties Is Nothing) AndAlso (MyParentMember.Level.ChildLevel.MembersLevelProperties.Count > 0) Then

                RetValue = GetCachedMembers(MyParentMember)

            End If

            ' An empty cache result falls through to a server query, so cached and fetched members
            ' are never mixed in one result.
            If RetValue.Count > 0 Then

                Return RetValue

            End If

            AdomdMembers = Nothing

            If (Not MyParentMember.Level.ChildLevel Is Nothing) AndAlso (Not MyParentMember.Level.ChildLevel.MembersLevelProperties Is Nothing) AndAlso (MyParentMember.Level.ChildLevel.MembersLevelProperties.Count > 0) Then

                ' Each entry is the child level's unique name plus the bracketed property name,
                ' e.g. level "[Geo].[City]" and property "Population" give
                ' "[Geo].[City].[Population]".
                AdomdMemberProperties = New String(MyParentMember.Level.ChildLevel.MembersLevelProperties.Count - 1) {}

                For Count = 0 To MyParentMember.Level.ChildLevel.MembersLevelProperties.Count - 1

                    AdomdMemberProperties(Count) = ""

                    AdomdMemberProperties(Count) &= MyParentMember.Level.ChildLevel.UniqueName & ".[" & MyParentMember.Level.ChildLevel.MembersLevelProperties(Count).Name & "]"

                Next

                ' A single filter keeps only children whose UniqueName ends with "]".
                AdomdMemberFilters = New MemberFilter(0) {}

                AdomdMemberFilters(0) = New MemberFilter("UniqueName", "]")

                AdomdMemberFilters(0).FilterType = MemberFilterType.EndsWith

                ' Passing ChildCount as the count asks for every child in one call, starting at
                ' index 0.
                AdomdMembers = MyAdomdParentMember.GetChildren(0, MyAdomdParentMember.ChildCount, AdomdMemberProperties, AdomdMemberFilters)

            Else

                AdomdMembers = MyAdomdParentMember.GetChildren(0, MyAdomdParentMember.ChildCount)

            End If

            If Not AdomdMembers Is Nothing Then
                If AdomdMembers.Count > 0 Then

                    For Each AdomdMember In AdomdMembers

                        Member = New Member(MyParentMember.Level.ChildLevel)

                        Member.Tag = AdomdMember

                        Member.Name = AdomdMember.Name

                        Member.UniqueName = AdomdMember.UniqueName

                        Member.Caption = AdomdMember.Caption

                        ' ChildCount is stored as Long so callers can tell whether the member can
                        ' be expanded without a further query.
                        Member.CustomMemberProperties.Add("ChildCount", GetType(Long), AdomdMember.ChildCount)

                        ' String.Equals with no options is an ordinal, case-sensitive match, so
                        ' the IsDefault flag is only added on an exact match.
                        If String.Equals(Member.UniqueName, MyParentMember.Hierarchy.DefaultMember) Then

                            'This is the default member
                            Member.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)

                        End If

                        If (Not MyParentMember.Level.ChildLevel Is Nothing) AndAlso (Not MyParentMember.Level.ChildLevel.MembersLevelProperties Is Nothing) AndAlso (MyParentMember.Level.ChildLevel.MembersLevelProperties.Count > 0) Then

                            For PropertyNameCounter = 0 To MyParentMember.Level.ChildLevel.MembersLevelProperties.Count - 1

                                SelectedProperty = New MemberProperty(Member)

                                MyMemberPropertyName = ""

                                ' The same qualified name requested above is rebuilt here, so it
                                ' can be matched against each returned property's UniqueName.
                                MyMemberPropertyName &= MyParentMember.Level.ChildLevel.UniqueName & "."

                                MyMemberPropertyName &= "["

                                MyMemberPropertyName &= MyParentMember.Level.ChildLevel.MembersLevelProperties(PropertyNameCounter).Name

                                MyMemberPropertyName &= "]"

                                SelectedProperty.UniqueName = MyMemberPropertyName

                                If (Not AdomdMember.MemberProperties Is Nothing) AndAlso (AdomdMember.MemberProperties.Count > 0) Then

                                    For Each AdomdMemberProperty In AdomdMember.MemberProperties

                                        If String.Equals(AdomdMemberProperty.UniqueName, MyMemberPropertyName) Then

                                            ' The display name is cut after the last "].[": for
                                            ' "[Geo].[City].[Population]", Mid yields
                                            ' "Population]" and the closing bracket is removed
                                            ' below. A name with no separator, such as
                                            ' "[Population]", just loses both brackets.
                                            PropertyNameSeparatorStart = InStrRev(AdomdMemberProperty.Name, "].[")

                                            PropertyName = String.Empty

                                            If (PropertyNameSeparatorStart > 0) Then

                                                PropertyName = Mid(AdomdMemberProperty.Name, PropertyNameSeparatorStart + Len("].["))

                                            Else

                                                PropertyName = Replace(AdomdMemberProperty.Name, "[", "")

                                            End If

                                            PropertyName = Replace(PropertyName, "]", "")

                                            SelectedProperty.Name = PropertyName

                                            SelectedProperty.Value = AdomdMemberProperty.Value

                                            ' A property is added only when the server returned a
                                            ' matching UniqueName; a declared property with no
                                            ' match leaves its new MemberProperty unused.
                                            Member.AddCustomMemberProperty(SelectedProperty)

                                        End If

                                    Next

                                End If

                            Next

                        End If

                        RetValue.Add(Member, False)

                    Next

                End If
            End If

        Catch ex As Exception
        End Try

        ' After an exception this is the partial list built so far, or the cached list if the
        ' cache supplied it.
        Return RetValue

    End Function

    ''' <summary>
    ''' MyStart and MyTotalMembers go straight to GetChildren, so callers can page through large
    ''' child sets. MyInludeMemberProperties set to False skips every property copy.
    ''' </summary>
    Private Function GetAdomdMembers(ByVal MyParentMember As Member, ByVal MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyStart As Long, ByVal MyTotalMembers As Long, Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        Dim AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim Member As Member
        Dim AdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim SelectedProperty As MemberProperty
        Dim RetValue As New Members

        Try
            Dim AdomdMembers As MemberCollection = Nothing
            AdomdMembers = MyAdomdParentMember.GetChildren(MyStart, MyTotalMembers)

            If Not AdomdMembers Is Nothing Then

                If (AdomdMembers.Count > 0) Then

                    For Each AdomdMember In AdomdMembers

                        Member = New Member(MyParentMember.Level.ChildLevel)

                        Member.Tag = AdomdMember

                        Member.Name = AdomdMember.Name

                        Member.UniqueName = AdomdMember.UniqueName

                        Member.Caption = AdomdMember.Caption

                        Member.CustomMemberProperties.Add("ChildCount", GetType(Long), AdomdMember.ChildCount)

                        If String.Equals(Member.UniqueName, MyParentMember.Hierarchy.DefaultMember) Then

                            'This is the default member
                            Member.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)

                        End If

                        If MyInludeMemberProperties AndAlso (Not MyParentMember.Level.ChildLevel Is Nothing) AndAlso (Not MyParentMember.Level.ChildLevel.MembersLevelProperties Is Nothing) AndAlso (MyParentMember.Level.ChildLevel.MembersLevelProperties.Count > 0) Then

                            ' Properties are never copied when the parent's unique name is
                            ' "[Measures].[MeasuresLevel]", even if the level declares some.
                            If (Not AdomdMember.MemberProperties Is Nothing) AndAlso (AdomdMember.MemberProperties.Count > 0) AndAlso (MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]") Then

                                For Each AdomdMemberProperty In AdomdMember.MemberProperties

                                    ' Only properties whose UniqueName is found in the level's
                                    ' MembersLevelProperties are copied. Unlike the first
                                    ' overload, Name is kept exactly as the server returned it,
                                    ' brackets included.
                                    If (Not MyParentMember.Level.ChildLevel.MembersLevelProperties Is Nothing) AndAlso (MyParentMember.Level.ChildLevel.MembersLevelProperties.Count > 0) AndAlso (Not MyParentMember.Level.ChildLevel.MembersLevelProperties(AdomdMemberProperty.UniqueName) Is Nothing) Then

                                        SelectedProperty = New MemberProperty(Member)

                                        SelectedProperty.Name = AdomdMemberProperty.Name

                                        SelectedProperty.UniqueName = AdomdMemberProperty.UniqueName

                                        ' A Nothing value is not assigned, so the property keeps
                                        ' whatever value the MemberProperty constructor gave it.
                                        If AdomdMemberProperty.Value IsNot Nothing Then

                                            SelectedProperty.Value = AdomdMemberProperty.Value

                                        End If

                                        Member.AddCustomMemberProperty(SelectedProperty)

                                    End If

                                Next

                            End If

                        End If

                        RetValue.Add(Member, False)

                    Next

                End If

            End If

        Catch ex As Exception
        End Try

        ' As in the first overload, an exception ends the loop quietly and only the members added
        ' before it are returned.
        Return RetValue

    End Function

End Class
