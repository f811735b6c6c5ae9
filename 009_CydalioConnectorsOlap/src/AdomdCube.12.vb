' Looks up members of one cube level from a list of search conditions, first through a cell-set
' query and, when that finds nothing, through the Analysis Services client's member filters on a
' reconnected database. The first overload turns each condition into either a filtered lookup,
' handled by the second overload, or a positional slice, handled by GetAdomdMembers. The second
' overload builds one MemberFilter and can also ask for the level's properties. It wraps each
' returned server member in the program's Member type, with its child count, a default flag and
' its matching properties. Both methods swallow exceptions and return whatever members they have
' collected, which may be an empty collection.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common

Partial Public Class AdomdCube
    Inherits Cube

#Region "Methods"

#Region "Private"

    ''' <summary>
    ''' Resolves the search conditions against MyStartLevel and returns the matching members. A
    ''' single condition is used only when its OperatorType is OperatorNone. With several conditions
    ''' the operator type is not consulted, and the results of the filter conditions are appended in
    ''' list order. The list is passed ByRef but is only read here.
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyStartLevel As Level, _
                                        ByRef MySearchConditions As SearchConditions, _
                                        Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        ' Starts as an empty collection, so the guard returns below hand back an empty result
        ' rather than Nothing.
        Dim mDimMembers As Members = New Members()

        ' Receives error details from ReConnect; its content is not examined afterwards.
        Dim mError As Common.ErrorInfo.ApplicationError = Nothing

        ' These hold one condition's results before they are appended to mDimMembers in the
        ' multi-condition loop.
        Dim mFirstMembers As Members
        Dim mLastMembers As Members
        Dim mGreaterThanMembers As Members
        Dim mEqualToMembers As Members

        Dim mSearchCondition As SearchCondition

        Dim mAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level = Nothing
        ' Tracks whether ReConnect was reached, so the Finally block disconnects only after this
        ' method has reconnected.
        Dim mReConnected As Boolean = False

        ' A missing or empty condition list returns the empty collection without touching the
        ' server.
        If MySearchConditions Is Nothing Then

            Return mDimMembers

        End If

        If MySearchConditions.Count <= 0 Then

            Return mDimMembers

        End If

        ' The cell-set query runs before any reconnect, and the member filters below are used only
        ' when it yields no members. It sits outside the Try, so an exception from it reaches the
        ' caller instead of being swallowed.
        mDimMembers = Me.GetAdomdMembersbyCellSet(MyStartLevel, MySearchConditions)

        Try

            If mDimMembers.Count > 0 Then

                ' Exit Try here jumps past ReConnect, so there is nothing to DisConnect.
                Exit Try

            End If

            ' Any failure from here on is swallowed by the Catch, and the members gathered so far
            ' are returned.
            Me.Database.ReConnect(mError, True)
            mReConnected = True

            ' A single condition is applied only if its OperatorType is OperatorNone. Any other
            ' operator leaves the empty cell-set result as the answer.
            If MySearchConditions.Count = 1 Then

                ' With exactly one condition, only element 0 is examined.
                mSearchCondition = MySearchConditions(0)

                If mSearchCondition Is Nothing Then

                    Exit Try

                End If

                If MyStartLevel Is Nothing Then

                    Exit Try

                End If

                If MyStartLevel.ServerLevel Is Nothing Then

                    Exit Try

                End If

                mAdomdLevel = MyStartLevel.ServerLevel

                ' A level the server reports as empty cannot yield matches, so no filter or slice
                ' request is made.
                If mAdomdLevel.MemberCount <= 0 Then

                    Exit Try

                End If

                ' Choose a filter
                If mSearchCondition.OperatorType = SearchOperatorTypeEnum.OperatorNone Then

                    ' first, last, greaterthan and equalto replace the result with a filtered
                    ' lookup capped at MaxCount members. atlevel and afterlevel return a
                    ' positional slice directly.
                    Select Case mSearchCondition.ConditionType

                        Case SearchConditionTypeEnum.first

                            ' The numeric casts 1, 2, 3 and 0 map first, last, greaterthan and
                            ' equalto onto MemberFilterType. The same mapping is repeated in
                            ' the multi-condition loop and both places must stay in step.
                            mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                mAdomdLevel, _
                                                                mSearchCondition.PropertyName, _
                                                                mSearchCondition.SearchValue, _
                                                                CType(1, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                mSearchCondition.MaxCount, _
                                                                MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.last

                            mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                mAdomdLevel, _
                                                                mSearchCondition.PropertyName, _
                                                                mSearchCondition.SearchValue, _
                                                                CType(2, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                mSearchCondition.MaxCount, _
                                                                MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.greaterthan

                            mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                mAdomdLevel, _
                                                                mSearchCondition.PropertyName, _
                                                                mSearchCondition.SearchValue, _
                                                                CType(3, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                mSearchCondition.MaxCount, _
                                                                MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.equalto

                            mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                mAdomdLevel, _
                                                                mSearchCondition.PropertyName, _
                                                                mSearchCondition.SearchValue, _
                                                                CType(0, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                mSearchCondition.MaxCount, _
                                                                MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.atlevel

                            ' Takes up to MaxCount members starting at position 0; PropertyName
                            ' and SearchValue are ignored for this condition type.
                            Return Me.GetAdomdMembers(MyStartLevel, mAdomdLevel, 0, mSearchCondition.MaxCount, MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.afterlevel

                            ' Starts the slice MaxCount members before the end. With 120 members
                            ' and MaxCount 50, the start is 70 and 50 members are requested.
                            Dim mAfterlevel As Long = mAdomdLevel.MemberCount - mSearchCondition.MaxCount

                            ' A MaxCount larger than the level gives a negative start, for example
                            ' 120 - 200 = -80, which is clamped to 0 so the slice begins at the
                            ' first member.
                            If mAfterlevel < 0 Then

                                mAfterlevel = 0

                            End If

                            Return Me.GetAdomdMembers(MyStartLevel, mAdomdLevel, mAfterlevel, mSearchCondition.MaxCount, MyInludeMemberProperties)

                    End Select

                End If

            End If

            ' With several conditions, OperatorType is not checked, and each filter condition's
            ' matches are added to the running result in list order.
            If MySearchConditions.Count > 1 Then

                mSearchCondition = MySearchConditions(0)

                If mSearchCondition Is Nothing Then

                    ' A null first condition stops the whole multi-condition search, not just that
                    ' entry.
                    Exit Try

                End If

                If MyStartLevel Is Nothing Then

                    Exit Try

                End If

                If MyStartLevel.ServerLevel Is Nothing Then

                    Exit Try

                End If

                mAdomdLevel = MyStartLevel.ServerLevel

                ' Only the first condition and the level are validated here; the loop below uses
                ' this same server level for every condition.
                If mAdomdLevel.MemberCount <= 0 Then

                    Exit Try

                End If

                'Check for more search conditions
                For Each mSearchCondition In MySearchConditions

                    'Choose a filter
                    Select Case mSearchCondition.ConditionType

                        ' A filter condition reached while the result is still empty replaces
                        ' mDimMembers; later ones append with AddRange. The outcome is therefore
                        ' the concatenation of each filter's results in condition order.
                        Case SearchConditionTypeEnum.first

                            'Do a filter
                            If mDimMembers.Count = 0 Then

                                mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                    mAdomdLevel, _
                                                                    mSearchCondition.PropertyName, _
                                                                    mSearchCondition.SearchValue, _
                                                                    CType(1, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                    mSearchCondition.MaxCount, _
                                                                    MyInludeMemberProperties)

                            Else

                                ' Each filter lookup is capped by its own condition's MaxCount, so
                                ' the combined result can exceed any single MaxCount.
                                mFirstMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                      mAdomdLevel, _
                                                                      mSearchCondition.PropertyName, _
                                                                      mSearchCondition.SearchValue, _
                                                                      CType(1, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                      mSearchCondition.MaxCount, _
                                                                      MyInludeMemberProperties)

                                mDimMembers.AddRange(mFirstMembers)

                            End If

                        Case SearchConditionTypeEnum.last

                            'Do a filter
                            If mDimMembers.Count = 0 Then

                                mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                    mAdomdLevel, _
                                                                    mSearchCondition.PropertyName, _
                                                                    mSearchCondition.SearchValue, _
                                                                    CType(2, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                    mSearchCondition.MaxCount, _
                                                                    MyInludeMemberProperties)

                            Else

                                mLastMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                     mAdomdLevel, _
                                                                     mSearchCondition.PropertyName, _
                                                                     mSearchCondition.SearchValue, _
                                                                     CType(2, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                     mSearchCondition.MaxCount, _
                                                                     MyInludeMemberProperties)

                                mDimMembers.AddRange(mLastMembers)

                            End If

                        Case SearchConditionTypeEnum.greaterthan

                            'Do a filter
                            If mDimMembers.Count = 0 Then

                                mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                    mAdomdLevel, _
                                                                    mSearchCondition.PropertyName, _
                                                                    mSearchCondition.SearchValue, _
                                                                    CType(3, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                    mSearchCondition.MaxCount, _
                                                                    MyInludeMemberProperties)

                            Else

                                mGreaterThanMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                            mAdomdLevel, _
                                                                            mSearchCondition.PropertyName, _
                                                                            mSearchCondition.SearchValue, _
                                                                            CType(3, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                            mSearchCondition.MaxCount, _
                                                                            MyInludeMemberProperties)

                                mDimMembers.AddRange(mGreaterThanMembers)

                            End If

                        Case SearchConditionTypeEnum.equalto

                            'Do a filter
                            If mDimMembers.Count = 0 Then

                                mDimMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                    mAdomdLevel, _
                                                                    mSearchCondition.PropertyName, _
                                                                    mSearchCondition.SearchValue, _
                                                                    CType(0, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                    mSearchCondition.MaxCount, _
                                                                    MyInludeMemberProperties)

                            Else

                                mEqualToMembers = Me.GetMembersByFilter(MyStartLevel, _
                                                                        mAdomdLevel, _
                                                                        mSearchCondition.PropertyName, _
                                                                        mSearchCondition.SearchValue, _
                                                                        CType(0, Microsoft.AnalysisServices.AdomdClient.MemberFilterType), _
                                                                        mSearchCondition.MaxCount, _
                                                                        MyInludeMemberProperties)

                                mDimMembers.AddRange(mEqualToMembers)

                            End If

                        ' An atlevel or afterlevel condition anywhere in the list returns only its
                        ' slice. Members gathered from earlier conditions are discarded and later
                        ' conditions are never evaluated.
                        Case SearchConditionTypeEnum.atlevel

                            Return Me.GetAdomdMembers(MyStartLevel, mAdomdLevel, 0, mSearchCondition.MaxCount, MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.afterlevel

                            ' Same clamped start as in the single-condition branch: the member
                            ' count minus MaxCount, floored at 0.
                            Dim mAfterlevel As Long = mAdomdLevel.MemberCount - mSearchCondition.MaxCount

                            If mAfterlevel < 0 Then

                                mAfterlevel = 0

                            End If

                            Return Me.GetAdomdMembers(MyStartLevel, mAdomdLevel, mAfterlevel, mSearchCondition.MaxCount, MyInludeMemberProperties)

                    End Select

                Next

            End If

        Catch ex As Exception

        Finally
            ' Every path after the reconnect, early returns included, disconnects again.
            If mReConnected Then Me.Database.DisConnect()
        End Try

        ' Reached after a cell-set hit, any Exit Try, a swallowed exception or a completed filter
        ' pass; in each case the current collection is returned.
        Return mDimMembers

    End Function

    ''' <summary>
    ''' Runs one server-side member filter on MyAdomdLevel and converts up to MyTotalMembers results
    ''' into Member objects attached to MyLevel. The wrapper level MyLevel supplies the member-count
    ''' guard, the property list, the unique name and the hierarchy default, while the client level
    ''' performs the query.
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyLevel As Level, _
                                  ByVal MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level, _
                                  ByVal MyPropertyName As String, _
                                  ByVal MyPropertyValue As String, _
                                  ByVal MyMemberFilterType As Microsoft.AnalysisServices.AdomdClient.MemberFilterType, _
                                  ByVal MyTotalMembers As Integer, _
                                  Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        Dim mCounter As Integer

        Dim mAdomdMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection
        ' A one-element array, because GetMembers takes an array of filters; only a single
        ' property condition is applied per call.
        Dim mdimMemberFilters(0) As Microsoft.AnalysisServices.AdomdClient.MemberFilter
        Dim mMembers As Members = New Members()

        Dim mHierarchyString() As String
        Dim mAdolmdmember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mMember As Member

        Dim mAdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim mMemberProperty As MemberProperty

        Dim mHirarchyStringLevelProperty() As String

        Dim mMemberCollectionEnumerator As Microsoft.AnalysisServices.AdomdClient.MemberCollection.Enumerator
        Dim mMemberPropertiesEnumerator As Microsoft.AnalysisServices.AdomdClient.MemberPropertyCollection.Enumerator

        Try

            ' Checks the wrapper level's own member count, separately from the server-level count
            ' the caller already checked.
            If MyLevel.MemberCount <= 0 Then

                Return mMembers

            End If

            ' Pairs the property name with the value to match, and FilterType then sets how that
            ' value is compared.
            mdimMemberFilters(0) = New Microsoft.AnalysisServices.AdomdClient.MemberFilter(MyPropertyName, MyPropertyValue)

            mdimMemberFilters(0).FilterType = MyMemberFilterType

            ' Property names are requested only when the level defines properties and the caller
            ' asked for them. Otherwise the GetMembers overload without a property list is used.
            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyInludeMemberProperties Then

                ReDim mHierarchyString(MyLevel.LevelProperties.Count - 1)

                'Get the property value for each level property
                For mCounter = 0 To MyLevel.LevelProperties.Count - 1

                    mHierarchyString(mCounter) = ""

                    ' Arrays are reference types, so mHirarchyStringLevelProperty refers to the
                    ' same array as mHierarchyString and the concatenation writes into
                    ' mHierarchyString. For level [Date].[Year] and property Key, the entry
                    ' becomes [Date].[Year].[Key].
                    mHirarchyStringLevelProperty = mHierarchyString

                    mHirarchyStringLevelProperty(mCounter) = mHirarchyStringLevelProperty(mCounter) & MyLevel.UniqueName & ".[" & MyLevel.LevelProperties(mCounter).Name & "]"

                Next

                ' Requests up to MyTotalMembers members from index 0, applying the filter and
                ' returning the named properties with each member.
                mAdomdMembers = MyAdomdLevel.GetMembers(0, MyTotalMembers, mHierarchyString, mdimMemberFilters)

            Else

                mAdomdMembers = MyAdomdLevel.GetMembers(0, MyTotalMembers, mdimMemberFilters)

            End If

            ' A Nothing result and an empty collection both return the empty result.
            If mAdomdMembers Is Nothing Then

                Return mMembers

            End If

            If mAdomdMembers.Count <= 0 Then

                Return mMembers

            End If

            ' Each server member becomes a new Member attached to MyLevel, keeping the client
            ' object in ServerMember.
            mMemberCollectionEnumerator = mAdomdMembers.GetEnumerator()

            'Add the members
            While mMemberCollectionEnumerator.MoveNext

                mAdolmdmember = mMemberCollectionEnumerator.Current

                mMember = New Member(MyLevel)

                mMember.ServerMember = mAdolmdmember

                mMember.Name = mAdolmdmember.Name

                mMember.UniqueName = mAdolmdmember.UniqueName

                mMember.Caption = mAdolmdmember.Caption

                ' Records the server's child count as a Long custom property named ChildCount.
                mMember.CustomMemberProperties.Add("ChildCount", GetType(Long), mAdolmdmember.ChildCount)

                ' String.Equals compares ordinally and case-sensitively. IsDefault is added only
                ' on an exact match with the hierarchy's default member, and other members get no
                ' IsDefault entry at all rather than False.
                If String.Equals(mMember.UniqueName, MyLevel.Hierarchy.DefaultMember) Then

                    mMember.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)

                End If

                If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyInludeMemberProperties Then

                    ' Member properties are skipped for the measures level, which is recognised by
                    ' comparing its unique name to a literal.
                    If mAdolmdmember.MemberProperties IsNot Nothing AndAlso mAdolmdmember.MemberProperties.Count > 0 AndAlso MyLevel.UniqueName <> "[Measures].[MeasuresLevel]" Then

                        mMemberPropertiesEnumerator = mAdolmdmember.MemberProperties.GetEnumerator

                        'fill in the MemberProperties.
                        'loop though alle the members properies

                        While mMemberPropertiesEnumerator.MoveNext

                            mAdomdMemberProperty = mMemberPropertiesEnumerator.Current

                            ' Only properties the wrapper level also defines, matched by unique
                            ' name, are copied; any other properties the server returns are
                            ' ignored.
                            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyLevel.LevelProperties.ItemByUniqueName(mAdomdMemberProperty.UniqueName) IsNot Nothing Then

                                mMemberProperty = New MemberProperty(mMember)

                                mMemberProperty.Name = mAdomdMemberProperty.Name

                                mMemberProperty.UniqueName = mAdomdMemberProperty.UniqueName

                                ' A property whose value is Nothing keeps the MemberProperty's
                                ' default Value; otherwise its string form is stored.
                                If mAdomdMemberProperty.Value IsNot Nothing Then

                                    mMemberProperty.Value = mAdomdMemberProperty.Value.ToString()

                                End If

                                mMember.AddCustomMemberProperty(mMemberProperty)

                            End If

                        End While

                    End If

                End If

                mMembers.Add(mMember, False)

            End While

        Catch ex As Exception

        End Try

        ' The Catch discards any exception, so a failure partway through the enumeration returns
        ' the members converted before it.
        Return mMembers

    End Function

#End Region

#End Region

End Class
