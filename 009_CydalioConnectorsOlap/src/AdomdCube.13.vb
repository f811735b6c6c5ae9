' Fetches the children of an Analysis Services member through ADOMD.NET and wraps each one as a
' cube Member one level below the parent. The first overload reads all children, uses the cache
' when the next level defines level properties, and otherwise asks the server for those properties
' by name. The second overload reads a start/count slice of children and can optionally copy
' server properties that the next level knows by unique name. Both overloads give each child a
' ChildCount property, and an IsDefault property when it is the dimension's default member. Both
' swallow any exception and return whatever members were built before the failure.
Imports Cydalio.OlapServer.Common.Utilities
Partial Public Class AdomdCube
    Inherits Cube

#Region "Private Functions"

#Region "GetAdomdMembers"


    ''' <summary>
    ''' Returns every child of MyAdomdParentMember as a Member on MyParentMember's next level; the
    ''' result is empty when there are no children or when anything throws.
    ''' </summary>
    Private Function GetAdomdMembers(ByVal MyParentMember As Member, ByVal MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member) As Members

        'Create the return Members Dimension.
        Dim ReturnMembers As Members
        'Declare the child member collection.
        Dim AdomdCollection As Microsoft.AnalysisServices.AdomdClient.MemberCollection
        Dim AdomdFilters() As Microsoft.AnalysisServices.AdomdClient.MemberFilter
        Dim CurrentMemberProperties() As String
        Dim i As Integer
        'Declare the Adomd Member
        Dim ParentMember As Microsoft.AnalysisServices.AdomdClient.Member
        'Declare a new member
        Dim CurrentMember As Member
        'Declare the ordinal position
        Dim MemberPropertyOrdinal As Integer
        'Declare the unique name of the member property.
        Dim MemberPropertyUniqueName As String
        'Declare the MemberProperty.
        Dim CurrentMemberProperty As MemberProperty
        'Declare the Adomd member property.
        Dim CurrentMemberPropertyAdomd As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        'Declare the position of the separator.
        Dim PosSeparator As Integer
        'Declare the current member property name.
        Dim CurrentMemberPropertyName As String
        'Declare the level
        Dim MyCubeLevel As Level

        'Create new members.
        ReturnMembers = New Members

        Try
            ' The cache is consulted only when the next level defines level properties; otherwise
            ' ReturnMembers stays empty and the server is queried.
            If Not MyParentMember.Level.Next Is Nothing AndAlso Not MyParentMember.Level.Next.LevelProperties Is Nothing AndAlso MyParentMember.Level.Next.LevelProperties.Count > 0 Then
                ReturnMembers = GetCachedMembers(MyParentMember)
            End If

            ' A non-empty cached result ends the call; an empty one falls through to the server
            ' query below.
            If ReturnMembers.Count > 0 Then
                Return ReturnMembers
            End If

            AdomdCollection = Nothing

            If Not MyParentMember.Level.Next Is Nothing AndAlso Not MyParentMember.Level.Next.LevelProperties Is Nothing AndAlso MyParentMember.Level.Next.LevelProperties.Count > 0 Then
                'Resize the member properties array.
                ReDim CurrentMemberProperties(MyParentMember.Level.Next.LevelProperties.Count - 1)

                ' Each requested property is named "<next level unique name>.[<property name>]";
                ' the loop further down rebuilds the same key to pick matching server properties.
                For i = 0 To MyParentMember.Level.Next.LevelProperties.Count - 1
                    CurrentMemberProperties(i) = ""
                    CurrentMemberProperties(i) &= MyParentMember.Level.Next.UniqueName & ".[" & MyParentMember.Level.Next.LevelProperties(i).Name & "]"
                Next

                ReDim AdomdFilters(0)
                ' A single EndsWith filter on UniqueName with "]" limits the returned children to
                ' those whose unique name ends in a closing bracket.
                AdomdFilters(0) = New Microsoft.AnalysisServices.AdomdClient.MemberFilter("UniqueName", "]")
                AdomdFilters(0).FilterType = Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith

                'Get the Childmembers
                AdomdCollection = MyAdomdParentMember.GetChildren(0, MyAdomdParentMember.ChildCount, CurrentMemberProperties, AdomdFilters)
            Else
                'Get the Childmembers
                AdomdCollection = MyAdomdParentMember.GetChildren(0, MyAdomdParentMember.ChildCount)
            End If

            ' Exit Try skips straight to the return, so a missing or empty collection yields an
            ' empty Members.
            If AdomdCollection Is Nothing Then
                Exit Try
            End If

            If AdomdCollection.Count <= 0 Then
                Exit Try
            End If

            ' Each server child becomes a new Member on the parent's next level and keeps a
            ' reference to the server object in ServerMember.
            For Each ParentMember In AdomdCollection

                MyCubeLevel = MyParentMember.Level.Next
                CurrentMember = New Member(MyCubeLevel)
                CurrentMember.ServerMember = ParentMember
                CurrentMember.Name = ParentMember.Name
                CurrentMember.UniqueName = ParentMember.UniqueName
                CurrentMember.Caption = ParentMember.Caption
                CurrentMember.MemberProperties.Add("ChildCount", GetType(Long), ParentMember.ChildCount)

                ' String.Equals is an exact, case-sensitive match against the default hierarchy's
                ' DefaultMember string.
                If String.Equals(CurrentMember.UniqueName, MyParentMember.Dimension.DefaultHierarchy.DefaultMember) Then
                    CurrentMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                End If

                ' This is the same test that decided whether properties were requested, so
                ' properties are attached only when they were asked for.
                If Not MyParentMember.Level.Next Is Nothing AndAlso Not MyParentMember.Level.Next.LevelProperties Is Nothing AndAlso MyParentMember.Level.Next.LevelProperties.Count > 0 Then

                    For MemberPropertyOrdinal = 0 To MyParentMember.Level.Next.LevelProperties.Count - 1

                        'Create current member property.
                        CurrentMemberProperty = New MemberProperty(CurrentMember)

                        ' The key is the child level's name used in the request above. Only server
                        ' properties whose UniqueName equals it exactly are attached, e.g. level
                        ' "[Product].[Product]" and property "Color" give "[Product].[Product].[Color]".
                        MemberPropertyUniqueName = ""
                        MemberPropertyUniqueName &= MyParentMember.Level.Next.UniqueName & "."
                        MemberPropertyUniqueName &= "["
                        MemberPropertyUniqueName &= MyParentMember.Level.Next.LevelProperties(MemberPropertyOrdinal).Name
                        MemberPropertyUniqueName &= "]"

                        CurrentMemberProperty.UniqueName = MemberPropertyUniqueName

                        'Get the member definitions.
                        If Not ParentMember.Properties Is Nothing AndAlso ParentMember.Properties.Count > 0 Then

                            ' Every server property is scanned for each level property, so the
                            ' work per child is level properties times server properties.
                            For Each CurrentMemberPropertyAdomd In ParentMember.Properties

                                If String.Equals(CurrentMemberPropertyAdomd.UniqueName, MemberPropertyUniqueName) Then

                                    ' The short name is the text after the last "].[", with
                                    ' brackets then removed. For example,
                                    ' "[Product].[Product].[Color]" has its last "].[" at position
                                    ' 19, Mid from position 22 gives "Color]", and the bracket
                                    ' removal leaves "Color".
                                    PosSeparator = InStrRev(CurrentMemberPropertyAdomd.Name, "].[")
                                    CurrentMemberPropertyName = String.Empty

                                    If PosSeparator > 0 Then
                                        CurrentMemberPropertyName = Mid(CurrentMemberPropertyAdomd.Name, PosSeparator + Len("].["))
                                    Else
                                        ' When the name has no "].[", such as "[Color]", the "["
                                        ' is removed here and the "]" on the next line, giving
                                        ' "Color".
                                        CurrentMemberPropertyName = Replace(CurrentMemberPropertyAdomd.Name, "[", "")
                                    End If

                                    CurrentMemberPropertyName = Replace(CurrentMemberPropertyName, "]", "")

                                    CurrentMemberProperty.Name = CurrentMemberPropertyName
                                    CurrentMemberProperty.Value = CStr(CurrentMemberPropertyAdomd.Value)

                                    ' A property is attached only when a server property's
                                    ' UniqueName equals the requested key; unmatched level
                                    ' properties are dropped.
                                    CurrentMember.AddCustomMemberProperty(CurrentMemberProperty)
                                End If

                            Next
                        End If

                    Next
                End If

                ReturnMembers.Add(CurrentMember, False)

            Next
        Catch ex As Exception
        End Try

        ' The result may be partial, because an exception thrown midway leaves the members added
        ' so far.
        Return ReturnMembers

    End Function

    ''' <summary>
    ''' Paged variant: MyStart and MyTotalMembers are passed straight to GetChildren, and the cache
    ''' is not consulted.
    ''' </summary>
    Private Function GetAdomdMembers(MyParentMember As Member, MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member, MyStart As Long, MyTotalMembers As Long, Optional MyInludeMemberProperties As Boolean = True) As Members

        Dim ReturnMembers As Members
        Dim ParentMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim CurrentMember As Member
        Dim CurrentMemberPropertyAdomd As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim CurrentMemberProperty As MemberProperty
        Dim MyCubeLevel As Level

        ReturnMembers = New Members

        Try
            Dim ChildrenMemberCollection As Microsoft.AnalysisServices.AdomdClient.MemberCollection

            'Get the Childmembers
            ChildrenMemberCollection = DirectCast(MyAdomdParentMember.GetChildren(MyStart, MyTotalMembers), Microsoft.AnalysisServices.AdomdClient.MemberCollection)

            If ChildrenMemberCollection Is Nothing Then
                Exit Try
            End If

            If ChildrenMemberCollection.Count <= 0 Then
                Exit Try
            End If

            For Each ParentMember In ChildrenMemberCollection

                ' The Member is built the same way as in the first overload: next level, server
                ' reference, names, caption, ChildCount and IsDefault.
                MyCubeLevel = MyParentMember.Level.Next
                CurrentMember = New Member(MyCubeLevel)
                CurrentMember.ServerMember = ParentMember
                CurrentMember.Name = ParentMember.Name
                CurrentMember.UniqueName = ParentMember.UniqueName
                CurrentMember.Caption = ParentMember.Caption

                CurrentMember.MemberProperties.Add("ChildCount", GetType(Long), ParentMember.ChildCount)

                If String.Equals(CurrentMember.UniqueName, MyParentMember.Dimension.DefaultHierarchy.DefaultMember) Then
                    CurrentMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                End If

                'Get the MemberProperties from OLE DB.
                If MyInludeMemberProperties AndAlso Not MyParentMember.Level.Next Is Nothing AndAlso Not MyParentMember.Level.Next.LevelProperties Is Nothing AndAlso MyParentMember.Level.Next.LevelProperties.Count > 0 Then

                    ' Properties are never copied for children of the parent whose UniqueName is
                    ' "[Measures].[MeasuresLevel]".
                    If Not ParentMember.Properties Is Nothing AndAlso ParentMember.Properties.Count > 0 AndAlso MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]" Then

                        For Each CurrentMemberPropertyAdomd In ParentMember.Properties

                            ' A server property is kept only if the next level's LevelProperties
                            ' returns an item for its UniqueName. Unlike the first overload, the
                            ' name is copied exactly as the server reports it, without trimming.
                            If Not MyParentMember.Level.Next.LevelProperties Is Nothing AndAlso MyParentMember.Level.Next.LevelProperties.Count > 0 AndAlso Not MyParentMember.Level.Next.LevelProperties.Item(CurrentMemberPropertyAdomd.UniqueName) Is Nothing Then

                                CurrentMemberProperty = New MemberProperty(CurrentMember)
                                CurrentMemberProperty.Name = CurrentMemberPropertyAdomd.Name
                                CurrentMemberProperty.UniqueName = CurrentMemberPropertyAdomd.UniqueName

                                ' When the server value is Nothing, the property is still attached
                                ' but its Value is left unset.
                                If Not CurrentMemberPropertyAdomd.Value Is Nothing Then
                                    CurrentMemberProperty.Value = CStr(CurrentMemberPropertyAdomd.Value)
                                End If

                                CurrentMember.AddCustomMemberProperty(CurrentMemberProperty)
                            End If

                        Next
                    End If
                End If

                'Add currentmember into the list.
                ReturnMembers.Add(CurrentMember, False)

            Next
        Catch ex As Exception
        End Try

        ' Exceptions are swallowed here as well, so callers cannot tell a failed fetch from an
        ' empty page.
        Return ReturnMembers

    End Function

#End Region

#End Region

End Class
