' Filters the children of a cube member on an Analysis Services server through ADOMD.NET and wraps
' the returned server members in this library's own Member objects. The first function resolves
' the start member to its ADOMD counterpart, reconnects the database, and hands each search
' condition either to the second overload (text filters: contains, not contains, begins with, ends
' with) or to GetAdomdMembers (First/Last position ranges). The overload builds the MemberFilter,
' optionally asks the server for level properties, and retries once on a freshly resolved parent
' if the call throws. It then copies name, caption, child count, a default flag and matching
' properties onto new Member objects. Both functions swallow exceptions and return whatever
' collection they hold, so a failure shows up as an empty or short result rather than an error.
Imports Cydalio.OlapServer
Imports Cydalio.Common

Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' Returns the children of MyStartMember that satisfy MySearchConditions, always as a non-null
    ''' Members collection; with one condition it acts only for the lLineEqual operator, with
    ''' several it merges the text-filter results in condition order.
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyStartMember As Member, _
                                    ByVal MySearchConditions As SearchConditions, _
                                    Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        Dim VevlSearchCondition As SearchCondition
        Dim VevCount As Long
        Dim VevOffest As Long
        Dim VevMembers As New Members
        ' These four collections are used only in the multi-condition branch, each holding one
        ' later condition's result until it is appended to VevMembers.
        Dim VevMembersForEqual As Members
        Dim VevMembersForNotEqual As Members
        Dim VevMembersForGreater As Members
        Dim VevMembersForLess As Members
        Dim VevErrorInfo As Common.ErrorInfo.ApplicationError = Nothing


        ' A null or empty condition list returns an empty collection before any reconnect is
        ' attempted.
        If MySearchConditions Is Nothing Then
            Return VevMembers
        End If

        If MySearchConditions.Count <= 0 Then
            Return VevMembers
        End If

        Try

            '---- ReConnect.
            Me.Database.ReConnect(VevErrorInfo, True)

            ' Single-condition path; if the operator type is anything other than lLineEqual,
            ' nothing is fetched and the empty collection falls through to the end.
            If MySearchConditions.Count = 1 Then
                Dim VevAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
                VevlSearchCondition = MySearchConditions(0)
                If VevlSearchCondition Is Nothing Then
                    Return VevMembers
                End If

                If MyStartMember Is Nothing Then
                    Return VevMembers
                End If

                ' ServerMember is filled in by the overload below for every member it builds, so
                ' members returned by an earlier search skip the lookup by unique name.
                If Not MyStartMember.ServerMember Is Nothing Then
                    VevAdomdParentMember = CType(MyStartMember.ServerMember, Microsoft.AnalysisServices.AdomdClient.Member)
                Else
                    VevAdomdParentMember = AdomdMemberFromUniqueName(MyStartMember.UniqueName)
                End If

                ' Neither a cached server member nor one found by unique name means there is no
                ' parent to query.
                If VevAdomdParentMember Is Nothing Then
                    Return VevMembers
                End If


                With VevlSearchCondition

                    '---- Get total children members.
                    If VevAdomdParentMember.ChildCount <= 0 Then
                        Return VevMembers
                    End If

                    ' OperatorType is checked only here; the multi-condition loop below goes by
                    ' ConditionType alone.
                    If VevlSearchCondition.OperatorType = SearchOperatorTypeEnum.lLineEqual Then
                        Select Case VevlSearchCondition.ConditionType

                            Case SearchConditionTypeEnum.MemberPropertyOfObject
                                ' The same SearchValue is handed over twice, once as the filter
                                ' text and once as the number of children to request.
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                            Case SearchConditionTypeEnum.NotLike
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.NotContains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                            Case SearchConditionTypeEnum.StartsWith
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                            Case SearchConditionTypeEnum.EndsWith
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                            Case SearchConditionTypeEnum.First
                                ' First asks GetAdomdMembers for SearchValue children counted from
                                ' position 0.
                                Return Me.GetAdomdMembers(MyStartMember, VevAdomdParentMember, 0, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                            Case SearchConditionTypeEnum.Last
                                ' Last starts SearchValue children before the end: with ChildCount
                                ' 10 and SearchValue 3 the start is 7, covering children 7 to 9;
                                ' with SearchValue 15 the start would be -5 and is clamped to 0.
                                VevCount = VevAdomdParentMember.ChildCount - VevlSearchCondition.SearchValue
                                If VevCount < 0 Then
                                    VevCount = 0
                                End If
                                Return Me.GetAdomdMembers(MyStartMember, VevAdomdParentMember, VevCount, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                        End Select
                    End If

                End With
            End If


            ' Only the first condition is checked for Nothing; the start member and its ADOMD
            ' parent are resolved once and shared by every condition in the loop.
            If MySearchConditions.Count > 1 Then
                Dim VevAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
                VevlSearchCondition = MySearchConditions(0)
                If VevlSearchCondition Is Nothing Then
                    Return VevMembers
                End If

                If MyStartMember Is Nothing Then
                    Return VevMembers
                End If

                If Not MyStartMember.ServerMember Is Nothing Then
                    VevAdomdParentMember = CType(MyStartMember.ServerMember, Microsoft.AnalysisServices.AdomdClient.Member)
                Else
                    VevAdomdParentMember = AdomdMemberFromUniqueName(MyStartMember.UniqueName)
                End If

                If VevAdomdParentMember Is Nothing Then
                    Return VevMembers
                End If

                '---- Get total children members.
                If VevAdomdParentMember.ChildCount <= 0 Then
                    Return VevMembers
                End If

                For Each VevlSearchCondition In MySearchConditions

                    Select Case VevlSearchCondition.ConditionType
                        Case SearchConditionTypeEnum.MemberPropertyOfObject
                            ' While the accumulated collection is still empty, the result replaces
                            ' it rather than being appended, so an earlier condition that matched
                            ' nothing is simply overwritten.
                            If VevMembers.Count = 0 Then
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                            Else
                                ' Later text conditions append their matches, so the result is the
                                ' union of each condition's matches in condition order.
                                VevMembersForEqual = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                                VevMembers.AddRange(VevMembersForEqual)
                            End If

                        Case SearchConditionTypeEnum.NotLike
                            If VevMembers.Count = 0 Then
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.NotContains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                            Else
                                VevMembersForNotEqual = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.NotContains, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                                VevMembers.AddRange(VevMembersForNotEqual)
                            End If

                        Case SearchConditionTypeEnum.StartsWith
                            If VevMembers.Count = 0 Then
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                            Else
                                VevMembersForLess = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                                VevMembers.AddRange(VevMembersForLess)
                            End If

                        Case SearchConditionTypeEnum.EndsWith
                            If VevMembers.Count = 0 Then
                                VevMembers = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                            Else
                                VevMembersForGreater = Me.GetMembersByFilter(MyStartMember, VevAdomdParentMember, VevlSearchCondition.PropertyName, VevlSearchCondition.SearchValue, Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, VevlSearchCondition.SearchValue, MyInludeMemberProperties)
                                VevMembers.AddRange(VevMembersForGreater)
                            End If

                        Case SearchConditionTypeEnum.First
                            ' First and Last return at once, discarding matches collected from
                            ' earlier conditions and ignoring any conditions after them.
                            Return Me.GetAdomdMembers(MyStartMember, VevAdomdParentMember, 0, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.Last
                            ' Same clamp as the single-condition Last case: a requested count
                            ' larger than ChildCount starts at 0.
                            VevOffest = VevAdomdParentMember.ChildCount - VevlSearchCondition.SearchValue
                            If VevOffest < 0 Then
                                VevOffest = 0
                            End If
                            Return Me.GetAdomdMembers(MyStartMember, VevAdomdParentMember, VevOffest, VevlSearchCondition.SearchValue, MyInludeMemberProperties)

                    End Select

                Next

            End If

            ' Reached only when no branch has returned early and nothing has thrown.
            Me.Database.Disconnect()

        Catch ex As Exception
            ' The exception is kept only in a local; the caller gets VevMembers as it stood,
            ' possibly with some matches already appended.
            Dim VevException As Exception = ex
        End Try

        Return VevMembers

    End Function


    ''' <summary>
    ''' Asks the server for up to MyTotalMembers children of MyAdomdParentMember that pass one
    ''' MemberFilter on MyPropertyName, and converts them into Member objects under MyParentMember's
    ''' level.
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyParentMember As Member, _
                                    ByVal MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member, _
                                    ByVal MyPropertyName As String, _
                                    ByVal MyPropertyValue As String, _
                                    ByVal MyMemberFilterType As Microsoft.AnalysisServices.AdomdClient.MemberFilterType, _
                                    ByVal MyTotalMembers As Integer, Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        Dim VevCount As Integer
        Dim VevAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim VevMember As Member
        Dim VevAdomdMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection = Nothing
        ' One-element array, because GetChildren takes the filters as an array even when there is
        ' only one.
        Dim VevMemberFilters(0) As Microsoft.AnalysisServices.AdomdClient.MemberFilter
        Dim VevMembers As New Members
        Dim VevAdomdProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim VevMemberProperty As MemberProperty
        Dim VevStrPropertyNames() As String


        Try

            ' The library member's ChildCount decides here; zero returns an empty collection
            ' without a server call.
            If MyParentMember.ChildCount > 0 Then
                VevMemberFilters(0) = New Microsoft.AnalysisServices.AdomdClient.MemberFilter(MyPropertyName, MyPropertyValue)
                VevMemberFilters(0).FilterType = MyMemberFilterType
            Else
                Return VevMembers
            End If


            ' Level properties are requested from the server only when the level defines some and
            ' the caller asked for them.
            If Not MyParentMember.Level Is Nothing Then
                If Not MyParentMember.Level.LevelProperties Is Nothing Then

                    If MyParentMember.Level.LevelProperties.Count > 0 Then
                        If MyInludeMemberProperties Then
                            ReDim VevStrPropertyNames(MyParentMember.Level.LevelProperties.Count - 1)
                            For VevCount = 0 To MyParentMember.Level.LevelProperties.Count - 1
                                VevStrPropertyNames(VevCount) = ""
                                ' Each name is the level unique name followed by the bracketed
                                ' property name, e.g. level [Product].[Category] and property
                                ' Color give [Product].[Category].[Color].
                                VevStrPropertyNames(VevCount) &= MyParentMember.Level.UniqueName & ".[" & MyParentMember.Level.LevelProperties(VevCount).Name & "]"
                            Next

                            Try

                                ' Fetches from child position 0 up to MyTotalMembers children,
                                ' loading the named properties and applying the filter on the
                                ' server.
                                VevAdomdMembers = MyAdomdParentMember.GetChildren(0, MyTotalMembers, VevStrPropertyNames, VevMemberFilters)

                            Catch ex As Exception
                                Dim VevException As Exception = ex
                                ' Retries once with the parent looked up again by unique name; if
                                ' the retry also throws, the outer Catch ends the method with an
                                ' empty collection.
                                Dim VevParentMember As Microsoft.AnalysisServices.AdomdClient.Member = Me.AdomdMemberFromUniqueName(MyAdomdParentMember.UniqueName)
                                If Not VevParentMember Is Nothing Then
                                    VevAdomdMembers = VevParentMember.GetChildren(0, MyTotalMembers, VevStrPropertyNames, VevMemberFilters)
                                End If
                            End Try

                            ' Skips the property-less request below so the server is not queried a
                            ' second time.
                            GoTo togo1

                        End If
                    End If
                End If
            End If

            Try

                ' Used when the level has no properties or the caller did not want them; same
                ' single retry as above.
                VevAdomdMembers = MyAdomdParentMember.GetChildren(0, MyTotalMembers, VevMemberFilters)

            Catch ex As Exception
                Dim VevException As Exception = ex
                Dim VevParentMember As Microsoft.AnalysisServices.AdomdClient.Member = Me.AdomdMemberFromUniqueName(MyAdomdParentMember.UniqueName)
                If Not VevParentMember Is Nothing Then
                    VevAdomdMembers = VevParentMember.GetChildren(0, MyTotalMembers, VevMemberFilters)
                End If
            End Try

togo1:
            ' A null collection, from a failed lookup during the retry, leaves the result empty.
            If Not VevAdomdMembers Is Nothing Then
                If VevAdomdMembers.Count > 0 Then
                    For Each VevAdomdMember In VevAdomdMembers
                        ' Every child is created with the parent's Level object.
                        VevMember = New Member(MyParentMember.Level)
                        With VevMember
                            ' Storing the ADOMD member lets later searches from this member avoid
                            ' a lookup by unique name.
                            .ServerMember = VevAdomdMember
                            .Name = VevAdomdMember.Name
                            .UniqueName = VevAdomdMember.UniqueName
                            .Caption = VevAdomdMember.Caption
                            ' Child count is recorded as a Long property so callers can tell
                            ' whether a returned member can be expanded further.
                            .MemberProperties.Add("ChildCount", GetType(Long), VevAdomdMember.ChildCount)

                            ' Only the child whose unique name equals the hierarchy's default
                            ' member gets IsDefault; other members carry no IsDefault property at
                            ' all rather than False.
                            If .UniqueName = MyParentMember.Hierarchy.DefaultMember Then
                                .MemberProperties.Add("IsDefault", GetType(Boolean), True)
                            End If

                            If Not MyParentMember.Level.LevelProperties Is Nothing Then
                                If MyParentMember.Level.LevelProperties.Count > 0 Then
                                    If MyInludeMemberProperties Then
                                        If Not VevAdomdMember.Properties Is Nothing Then
                                            If VevAdomdMember.Properties.Count > 0 Then
                                                ' Members under [Measures].[MeasuresLevel] get no
                                                ' custom properties copied, even when the server
                                                ' returned some.
                                                If MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                                    For Each VevAdomdProperty In VevAdomdMember.Properties
                                                        If Not MyParentMember.Level.LevelProperties Is Nothing Then
                                                            If MyParentMember.Level.LevelProperties.Count > 0 Then
                                                                ' Only properties whose unique name is found in the
                                                                ' parent level's property collection are copied;
                                                                ' anything else the server returned is dropped.
                                                                If Not MyParentMember.Level.LevelProperties(VevAdomdProperty.UniqueName) Is Nothing Then
                                                                    VevMemberProperty = New MemberProperty(VevMember)
                                                                    VevMemberProperty.Name = VevAdomdProperty.Name
                                                                    VevMemberProperty.UniqueName = VevAdomdProperty.UniqueName
                                                                    ' A null server value leaves the MemberProperty's
                                                                    ' Value unset instead of passing Nothing to the
                                                                    ' conversion.
                                                                    If Not VevAdomdProperty.Value Is Nothing Then
                                                                        VevMemberProperty.Value = ConvertXMLAContentTypeToADOMDContentType(VevAdomdProperty.Value)
                                                                    End If
                                                                    VevMember.AddCustomMemberProperty(VevMemberProperty)
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            VevMembers.Add(VevMember, False)
                        End With
                    Next
                End If
            End If

        Catch ex As Exception
            ' Any exception, including one raised while copying members, returns the members added
            ' so far.
            Dim VevException As Exception = ex
        End Try

        Return VevMembers
    End Function

End Class
