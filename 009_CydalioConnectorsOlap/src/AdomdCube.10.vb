' Builds the connector's own Members collection from the members of an ADOMD.NET server level.
' Each member gets its caption, unique name, name and child count, a default-member flag and any
' member properties the level defines. The first overload tries GetAdomdMembersbyCellSet when the
' level has properties and otherwise reads the level directly, asking for each property by unique
' name. The second reads a window of members by start and count, and its property copying can be
' switched off. Both swallow every exception and return what was collected, so a failure part-way
' gives a partial or empty collection, not an error.
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region "Private Functions"

    ''' <summary>
    ''' Returns the level's members; the result is an empty Members when the server gives nothing
    ''' back.
    ''' </summary>
    Private Function GetAdomdMembers(ByVal MyLevel As Level, ByVal MyAdomdLevel As AdomdClient.Level) As Members
        Dim myMembers As Members
        Dim myAdomdMembers As AdomdClient.MemberCollection
        Dim myAdomdFilters() As AdomdClient.MemberFilter
        Dim myAdomdCaptions() As String
        Dim myCaptionIndex As Integer
        Dim myAdomdMember As AdomdClient.Member
        Dim myMember As Member
        Dim myCounter As Integer
        Dim myAdomdCaption As String
        Dim myProperty As MemberProperty
        Dim myAdomdProperty As AdomdClient.MemberProperty
        Dim myIndex As Integer
        Dim myPropertyCaption As String

        myMembers = New Members
        Try
            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                ' The cell-set result is kept only if it holds at least one member; an empty
                ' result falls through to reading the level directly.
                myMembers = Me.GetAdomdMembersbyCellSet(MyLevel, True)
            End If

            If myMembers.Count > 0 Then
                Return myMembers
            End If

            myAdomdMembers = Nothing
            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                ' Each property is requested as the level unique name plus the bracketed property
                ' name, e.g. [Geo].[City] and Population give [Geo].[City].[Population]. The loop
                ' below rebuilds this same string to match the returned properties.
                ReDim myAdomdCaptions(MyLevel.LevelProperties.Count - 1)
                For myCaptionIndex = 0 To MyLevel.LevelProperties.Count - 1
                    myAdomdCaptions(myCaptionIndex) = ""
                    myAdomdCaptions(myCaptionIndex) &= MyLevel.UniqueName & ".[" & MyLevel.LevelProperties(myCaptionIndex).Name & "]"
                Next
                ReDim myAdomdFilters(0)
                ' The EndsWith filter on UniqueName with "]" goes into the ranged GetMembers call
                ' together with the property names, and the count is bounded by the level's
                ' MemberCount.
                myAdomdFilters(0) = New AdomdClient.MemberFilter("UniqueName", "]")
                myAdomdFilters(0).FilterType = AdomdClient.MemberFilterType.EndsWith
                myAdomdMembers = MyAdomdLevel.GetMembers(0, MyLevel.MemberCount, myAdomdCaptions, myAdomdFilters)
            Else
                myAdomdMembers = MyAdomdLevel.GetMembers()
            End If

            ' Exit Try skips straight to the final Return, so a missing or empty server collection
            ' yields an empty Members.
            If myAdomdMembers Is Nothing Then
                Exit Try
            End If
            If myAdomdMembers.Count <= 0 Then
                Exit Try
            End If

            For Each myAdomdMember In myAdomdMembers
                myMember = New Member(MyLevel)
                myMember.ServerMember = myAdomdMember
                myMember.Caption = myAdomdMember.Caption
                myMember.UniqueName = myAdomdMember.UniqueName
                myMember.Name = myAdomdMember.Name
                myMember.MemberProperties.Add("ChildCount", GetType(Long), myAdomdMember.ChildCount)

                ' String.Equals is an exact, case-sensitive comparison, so only a member whose
                ' unique name matches the hierarchy's default member character for character gets
                ' IsDefault.
                If String.Equals(myMember.UniqueName, MyLevel.Hierarchy.DefaultMember) Then
                    myMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                End If

                If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                    ' For each level property, every returned server property is scanned, and one
                    ' whose unique name equals the rebuilt string becomes a custom property of the
                    ' member.
                    For myCounter = 0 To MyLevel.LevelProperties.Count - 1
                        myProperty = New MemberProperty(myMember)
                        myAdomdCaption = ""
                        myAdomdCaption = myAdomdCaption & MyLevel.UniqueName & "."
                        myAdomdCaption = myAdomdCaption & "["
                        myAdomdCaption = myAdomdCaption & MyLevel.LevelProperties(myCounter).Name
                        myAdomdCaption = myAdomdCaption & "]"
                        myProperty.UniqueName = myAdomdCaption

                        If myAdomdMember.MemberProperties IsNot Nothing AndAlso myAdomdMember.MemberProperties.Count > 0 Then
                            For Each myAdomdProperty In myAdomdMember.MemberProperties
                                If String.Equals(myAdomdProperty.UniqueName, myAdomdCaption) Then
                                    ' The caption is the text after the last "].[" with its
                                    ' brackets removed. For example, "[Geo].[City].[Population]"
                                    ' gives Mid "Population]", then "Population". A name without
                                    ' "].[", such as "[Population]", only has its brackets
                                    ' stripped.
                                    myIndex = InStrRev(myAdomdProperty.Name, "].[")
                                    myPropertyCaption = String.Empty
                                    If myIndex > 0 Then
                                        myPropertyCaption = Mid(myAdomdProperty.Name, myIndex + Len("].["))
                                    Else
                                        myPropertyCaption = Replace(myAdomdProperty.Name, "[", "")
                                    End If
                                    myPropertyCaption = Replace(myPropertyCaption, "]", "")
                                    myProperty.Caption = myPropertyCaption
                                    myProperty.Value = myAdomdProperty.Value
                                    myMember.AddCustomMemberProperty(myProperty)
                                End If
                            Next
                        End If
                    Next
                End If

                myMembers.Add(myMember, False)
            Next

        Catch ex As Exception
        End Try

        Return myMembers
    End Function

    ''' <summary>
    ''' Reads one page of members, passing MyStart and MyTotalMembers straight to GetMembers. Set
    ''' MyInludeMemberProperties to False to skip copying properties.
    ''' </summary>
    Private Function GetAdomdMembers(ByVal MyLevel As Level, ByVal MyAdomdLevel As AdomdClient.Level, MyStart As Long, MyTotalMembers As Long, Optional MyInludeMemberProperties As Boolean = True) As Members
        Dim myMembers As Members
        Dim myAdomdMembers As AdomdClient.MemberCollection
        Dim myAdomdMember As AdomdClient.Member
        Dim myMember As Member
        Dim myAdomdProperty As AdomdClient.MemberProperty
        Dim myProperty As MemberProperty

        myMembers = New Members
        Try
            myAdomdMembers = MyAdomdLevel.GetMembers(MyStart, MyTotalMembers)

            If myAdomdMembers Is Nothing Then
                Exit Try
            End If
            If myAdomdMembers.Count <= 0 Then
                Exit Try
            End If

            For Each myAdomdMember In myAdomdMembers
                myMember = New Member(MyLevel)
                myMember.ServerMember = myAdomdMember
                myMember.Caption = myAdomdMember.Caption
                myMember.UniqueName = myAdomdMember.UniqueName
                myMember.Name = myAdomdMember.Name
                myMember.MemberProperties.Add("ChildCount", GetType(Long), myAdomdMember.ChildCount)

                If String.Equals(myMember.UniqueName, MyLevel.Hierarchy.DefaultMember) Then
                    myMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                End If

                If MyInludeMemberProperties AndAlso MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                    ' No properties are copied for the level whose unique name is
                    ' [Measures].[MeasuresLevel], even when the server returns some.
                    If myAdomdMember.MemberProperties IsNot Nothing AndAlso myAdomdMember.MemberProperties.Count > 0 AndAlso MyLevel.UniqueName <> "[Measures].[MeasuresLevel]" Then
                        For Each myAdomdProperty In myAdomdMember.MemberProperties
                            ' A server property is kept only when the level's property list has an
                            ' entry with the same unique name. Unlike the first overload, its Name
                            ' is used as the caption unchanged.
                            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyLevel.LevelProperties.ItemByUniqueName(myAdomdProperty.UniqueName) IsNot Nothing Then
                                myProperty = New MemberProperty(myMember)
                                myProperty.Caption = myAdomdProperty.Name
                                myProperty.UniqueName = myAdomdProperty.UniqueName
                                ' A Nothing value is not assigned, so the property keeps the Value
                                ' that MemberProperty starts with.
                                If myAdomdProperty.Value IsNot Nothing Then
                                    myProperty.Value = myAdomdProperty.Value
                                End If
                                myMember.AddCustomMemberProperty(myProperty)
                            End If
                        Next
                    End If
                End If

                myMembers.Add(myMember, False)
            Next

        Catch ex As Exception
        End Try

        ' Exceptions from GetMembers or from building a member end up here with the members added
        ' so far.
        Return myMembers
    End Function

#End Region
End Class
