' Searches the children of a start member in an Analysis Services cube through ADOMD.NET and
' returns those that match a list of search conditions. The first GetMembersByFilter reconnects
' the database and finds the ADOMD parent, either the one cached on the start member or one looked
' up by unique name. It then turns each condition into a server-side MemberFilter (BeginsWith,
' EndsWith, Contains or Equals), or into a fetch by position through GetAdomdMembers. When there
' are several conditions, each result is intersected into the running list. The second overload
' sends one filter to the server, with or without level properties, and retries once on a freshly
' looked-up ADOMD parent. It then copies each returned child into a Member.
Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region "GetMembersByFilter"
    ''' <summary>
    ''' GetMembersByFilter
    ''' retourner la liste des enfants de MyStartMember qui satisfont les conditions
    ''' de recherche contenus dans le paratres MySearchConditions
    ''' si le paramètre MyIncludeMemberProperties est True (valeur par defaut) alors
    ''' les propriétés de chaque membres retournés sont chargés
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyStartMember As Member, ByVal MySearchConditions As SearchConditions _
                                        , Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        ' Every early Return hands back this empty collection. So a null or empty condition list,
        ' a null start member and a parent without children all give the same result as a search
        ' that matches nothing.
        Dim MyMembers As New Members                    'Consitution des enfants de parent
        Dim MyAdomdParent As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyApplicationError As ErrorInfo.ApplicationError = Nothing
        ' MembersA to MembersD hold the result of one later condition only long enough to
        ' intersect it into MyMembers.
        Dim MembersA As Members
        Dim MembersB As Members
        Dim MembersC As Members
        Dim MembersD As Members
        Dim StartIndex As Long


        ' These two checks run before the Try. An empty search therefore neither reconnects nor
        ' reaches the ReleaseConnections call in Finally.
        If MySearchConditions Is Nothing Then Return MyMembers
        If MySearchConditions.Count <= 0 Then Return MyMembers

        'Filtrage
        Dim MySearchCondition As SearchCondition
        Dim MyPosition As Integer

        Try

            ' Nothing reads the error written to MyApplicationError afterwards. Only a thrown
            ' exception changes the outcome, by sending control to the Catch, which empties the
            ' result.
            Me.Database.ReConnect(MyApplicationError, True)


            ' Exactly one of the single-condition and multi-condition branches runs, since Count
            ' was already checked to be positive.
            If MySearchConditions.Count = 1 Then
                'Si on a une seule condition seulement
                'Filtrage direct au niveau du serveur

                MySearchCondition = MySearchConditions(0)

                If MySearchCondition Is Nothing Then Return MyMembers
                If MyStartMember Is Nothing Then Return MyMembers

                MyAdomdParent = Nothing
                ' The ADOMD member cached on the start member is preferred. Only when it is
                ' Nothing is the parent resolved from the start member's unique name through
                ' GetAdomdMember.
                If MyStartMember._CurrentMember IsNot Nothing Then MyAdomdParent = MyStartMember._CurrentMember _
                                                                        Else MyAdomdParent = Me.GetAdomdMember(MyStartMember.UniqueName)

                If MyAdomdParent Is Nothing Then Return MyMembers
                ' The ADOMD parent's own ChildCount is checked here, so no filter is built for a
                ' leaf.
                If MyAdomdParent.ChildCount <= 0 Then Return MyMembers

                ' In this branch only Inclusif conditions are applied. Any other operator type
                ' falls through to the final Return with MyMembers still empty.
                If MySearchCondition.SearchOperatorType = SearchOperatorTypeEnum.Inclusif Then

                    ' The condition type is compared as an Integer against the enum cases. A type
                    ' that matches no case leaves MyMembers empty.
                    MyPosition = MySearchCondition.SearchConditionType

                    Select Case MyPosition

                        ' Wildcard is mapped to BeginsWith, so a child matches when the named
                        ' property starts with PropertyValue. The server does the filtering, and
                        ' TotalMembers caps how many children come back.
                        Case SearchConditionTypeEnum.Wildcard
                            MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                , MySearchCondition.PropertyValue _
                                                                , MemberFilterType.BeginsWith, MySearchCondition.TotalMembers _
                                                                , MyInludeMemberProperties)

                        ' IsLast is mapped to EndsWith, matching children whose property ends with
                        ' PropertyValue.
                        Case SearchConditionTypeEnum.IsLast
                            MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                , MySearchCondition.PropertyValue _
                                                                , MemberFilterType.EndsWith, MySearchCondition.TotalMembers _
                                                                , MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.Contains
                            MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                    , MySearchCondition.PropertyValue _
                                                                    , MemberFilterType.Contains, MySearchCondition.TotalMembers _
                                                                    , MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.IsEqual
                            MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                    , MySearchCondition.PropertyValue _
                                                                    , MemberFilterType.Equals, MySearchCondition.TotalMembers _
                                                                    , MyInludeMemberProperties)

                        ' The positional cases return from inside the Try. Finally still releases
                        ' the connections. TotalMembers is used as the count to fetch from index
                        ' 0.
                        Case SearchConditionTypeEnum.NumberToReturn
                            'Return first n items
                            Return Me.GetAdomdMembers(MyStartMember, MyAdomdParent, 0, MySearchCondition.TotalMembers _
                                                            , MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.LastNumberToReturn
                            'Return last n items
                            StartIndex = MyAdomdParent.ChildCount - MySearchCondition.TotalMembers

                            ' Example: with 10 children and TotalMembers 3, StartIndex is 7, so
                            ' children 7 to 9 are asked for. With TotalMembers 15, 10 - 15 = -5 is
                            ' clamped to 0, so the whole list is fetched from the start while 15
                            ' is still passed as the count.
                            If StartIndex < 0 Then StartIndex = 0

                            Return Me.GetAdomdMembers(MyStartMember, MyAdomdParent, StartIndex, MySearchCondition.TotalMembers _
                                                            , MyInludeMemberProperties)

                    End Select
                End If

            End If


            If MySearchConditions.Count > 1 Then
                'Si on a plusieurs condition de recherche
                'la première de ces conditions sera filtrée au niveau du serveur

                'On recupère la première condition dans MySearchCondition

                MySearchCondition = MySearchConditions(0)

                If MySearchCondition Is Nothing Then Return MyMembers
                If MyStartMember Is Nothing Then Return MyMembers

                MyAdomdParent = Nothing
                If MyStartMember._CurrentMember IsNot Nothing Then MyAdomdParent = MyStartMember._CurrentMember _
                                                                        Else MyAdomdParent = Me.GetAdomdMember(MyStartMember.UniqueName)

                If MyAdomdParent Is Nothing Then Return MyMembers
                If MyAdomdParent.ChildCount <= 0 Then Return MyMembers

                'Preparer la recherche 
                For Each MySearchCondition In MySearchConditions

                    ' Unlike the single-condition branch, this loop does not check
                    ' SearchOperatorType, so every condition is applied whatever its operator.
                    ' Only the first entry was tested for Nothing. A later Nothing entry throws
                    ' here and ends in the Catch with an empty result.
                    MyPosition = MySearchCondition.SearchConditionType

                    'filtrage des enfants
                    Select Case MyPosition

                        Case SearchConditionTypeEnum.Wildcard

                            ' The first condition's result is taken as is; later ones are
                            ' intersected with it, and an empty result ends the loop.
                            If MyMembers.Total = 0 Then
                                ' Because the loop exits as soon as MyMembers is empty, this Total
                                ' = 0 branch can only run for the first condition. Every later
                                ' condition goes to the Else branch and is intersected.
                                MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                , MySearchCondition.PropertyValue _
                                                                , MemberFilterType.BeginsWith, MySearchCondition.TotalMembers _
                                                                , MyInludeMemberProperties)
                            Else
                                MembersA = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                , MySearchCondition.PropertyValue _
                                                                , MemberFilterType.BeginsWith, MySearchCondition.TotalMembers _
                                                                , MyInludeMemberProperties)
                                ' Example: if BeginsWith "A" gave 12 children and the next
                                ' condition's fetch gives 9, the intersection keeps only the
                                ' children present in both. If none are in both, the loop stops at
                                ' the Exit For below.
                                MyMembers.Intersect(MembersA)
                            End If

                        Case SearchConditionTypeEnum.IsLast

                            If MyMembers.Total = 0 Then
                                MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                    , MySearchCondition.PropertyValue _
                                                                    , MemberFilterType.EndsWith, MySearchCondition.TotalMembers _
                                                                    , MyInludeMemberProperties)
                            Else
                                MembersB = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                    , MySearchCondition.PropertyValue _
                                                                    , MemberFilterType.EndsWith, MySearchCondition.TotalMembers _
                                                                    , MyInludeMemberProperties)
                                MyMembers.Intersect(MembersB)
                            End If

                        Case SearchConditionTypeEnum.Contains

                            If MyMembers.Total = 0 Then
                                MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                        , MySearchCondition.PropertyValue _
                                                                        , MemberFilterType.Contains, MySearchCondition.TotalMembers _
                                                                        , MyInludeMemberProperties)
                            Else
                                MembersC = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                        , MySearchCondition.PropertyValue _
                                                                        , MemberFilterType.Contains, MySearchCondition.TotalMembers _
                                                                        , MyInludeMemberProperties)
                                MyMembers.Intersect(MembersC)
                            End If

                        Case SearchConditionTypeEnum.IsEqual

                            If MyMembers.Total = 0 Then
                                MyMembers = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                        , MySearchCondition.PropertyValue _
                                                                        , MemberFilterType.Equals, MySearchCondition.TotalMembers _
                                                                        , MyInludeMemberProperties)
                            Else
                                MembersD = Me.GetMembersByFilter(MyStartMember, MyAdomdParent, MySearchCondition.PropertyName _
                                                                        , MySearchCondition.PropertyValue _
                                                                        , MemberFilterType.Equals, MySearchCondition.TotalMembers _
                                                                        , MyInludeMemberProperties)
                                MyMembers.Intersect(MembersD)
                            End If

                        ' A positional condition met inside the loop returns at once. Any
                        ' intersection built so far is discarded. For example, Contains "x"
                        ' followed by NumberToReturn 5 returns the first 5 children whether or not
                        ' they contain "x".
                        Case SearchConditionTypeEnum.NumberToReturn
                            'Return first n items
                            Return Me.GetAdomdMembers(MyStartMember, MyAdomdParent, 0, MySearchCondition.TotalMembers _
                                                                , MyInludeMemberProperties)

                        Case SearchConditionTypeEnum.LastNumberToReturn
                            'Return last n items
                            StartIndex = MyAdomdParent.ChildCount - MySearchCondition.TotalMembers

                            If StartIndex < 0 Then StartIndex = 0

                            ' This uses the same clamped start index as the single-condition case,
                            ' so asking for more than ChildCount starts from index 0.
                            Return Me.GetAdomdMembers(MyStartMember, MyAdomdParent, StartIndex, MySearchCondition.TotalMembers _
                                                            , MyInludeMemberProperties)

                    End Select

                    ' Once the running set is empty, intersecting cannot add members back, so the
                    ' remaining conditions are not sent to the server.
                    If MyMembers.Total = 0 Then Exit For

                Next

            End If

        Catch ex As Exception
            MyMembers = New Members
        Finally
            ' Every path out of the Try, including its Return statements, reaches this call.
            Me.Database.ReleaseConnections()
        End Try

        ' Any exception drops the members gathered so far, so the caller gets an empty list, as
        ' for a search that matches nothing, never a partly intersected one.
        Return MyMembers

    End Function

    ''' <summary>
    ''' cette fonction utilise un filtre de recherche pour retourner tous les membres enfants qui 
    ''' satisfont le filtre
    ''' </summary>
    Private Function GetMembersByFilter(ByVal MyParentMember As Member, ByVal MyAdomdParentMember As Microsoft.AnalysisServices.AdomdClient.Member _
                                        , ByVal MyPropertyName As String, ByVal MyPropertyValue As String _
                                        , ByVal MyMemberFilterType As MemberFilterType, ByVal MyTotalMembers As Integer _
                                        , Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

        Dim MyMembers As New Members                            'Consitution des enfants de parent
        Dim MycurrentMembers As MemberCollection = Nothing      'Represente une collection d'objet Member
        Dim MyMemberFilters As MemberFilter()                 'Un filtre de recherche
        Dim MyLevelProperties As String()                       'Proprietes dependantes de MyLevelLevelName


        ' GetChildren takes an array of filters, so a one-element array carries the single filter
        ' built below.
        ReDim MyMemberFilters(0)

        'Filtrage
        Try

            ' This checks the wrapper Member's ChildCount, not the ADOMD one. A value of zero
            ' returns the empty list before any server call is made.
            If MyParentMember.ChildCount > 0 Then
                MyMemberFilters(0) = New MemberFilter(MyPropertyName, MyPropertyValue)
                MyMemberFilters(0).FilterType = MyMemberFilterType
            Else
                Return MyMembers
            End If

            'Recuperer les properties du niveau enfant si ce niveau derive de MyLevel
            If MyParentMember.CurrentLevel.ParentLevel IsNot Nothing AndAlso MyParentMember.CurrentLevel.ParentLevel.LevelProperties IsNot Nothing _
                AndAlso MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Count > 0 AndAlso MyInludeMemberProperties Then

                ' The properties requested are those of CurrentLevel.ParentLevel, the same level
                ' the new members are created on below. Each entry is the level's unique name
                ' followed by the property name in brackets. For example, level
                ' [Product].[Category] and property Color give "[Product].[Category].[Color]".
                ReDim MyLevelProperties(MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Count - 1)

                For I As Integer = 0 To MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Count - 1
                    MyLevelProperties(I) = ""
                    MyLevelProperties(I) += MyParentMember.CurrentLevel.ParentLevel.UniqueName & ".[" _
                                        & MyParentMember.CurrentLevel.ParentLevel.LevelProperties(I) & "]"
                Next

                Try
                    ' The children are fetched from index 0, with at most MyTotalMembers of them,
                    ' together with the listed properties and the filter.
                    MycurrentMembers = MyAdomdParentMember.GetChildren(0, MyTotalMembers, MyLevelProperties, MyMemberFilters)
                Catch ex As Exception

                    ' If the call on the given ADOMD parent throws, the parent is looked up again
                    ' by unique name and the same request is repeated once. If that lookup returns
                    ' Nothing, MycurrentMembers stays Nothing. A second exception reaches the
                    ' outer Catch.
                    Dim MyAdomdrentMember As Microsoft.AnalysisServices.AdomdClient.Member = Me.GetAdomdMember(MyAdomdParentMember.UniqueName)
                    If MyAdomdrentMember Is Nothing = False Then
                        MycurrentMembers = MyAdomdrentMember.GetChildren(0, MyTotalMembers, MyLevelProperties, MyMemberFilters)
                    End If
                End Try

            Else

                Try
                    ' This path runs when properties are not wanted or the level has none. It uses
                    ' the overload without property names and has the same single retry.
                    MycurrentMembers = MyAdomdParentMember.GetChildren(0, MyTotalMembers, MyMemberFilters)
                Catch ex As Exception
                    Dim MyAdomdrentMember As Microsoft.AnalysisServices.AdomdClient.Member = Me.GetAdomdMember(MyAdomdParentMember.UniqueName)
                    If MyAdomdrentMember Is Nothing = False Then
                        MycurrentMembers = MyAdomdrentMember.GetChildren(0, MyTotalMembers, MyMemberFilters)
                    End If
                End Try


            End If

            ' Exit Try leaves with MyMembers still empty, which the caller cannot tell apart from
            ' a filter that matched nothing.
            If MycurrentMembers Is Nothing Then Exit Try
            If MycurrentMembers.Count <= 0 Then Exit Try

            Dim MyNewMember As Member
            For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MycurrentMembers

                ' Each child is created on the same ParentLevel whose properties were requested.
                ' It copies the ADOMD member's caption, unique name and name, and keeps a
                ' reference to the ADOMD object itself.
                MyNewMember = New Member(MyParentMember.CurrentLevel.ParentLevel)
                MyNewMember.AdomdMember = MyMember
                MyNewMember.MemberCaption = MyMember.Caption
                MyNewMember.UniqueName = MyMember.UniqueName
                MyNewMember.MemberName = MyMember.Name
                ' The ADOMD ChildCount is stored as a Long custom property, so callers can know
                ' whether a child has children without another query.
                MyNewMember.CustomMemberProperties("ChildCount", GetType(Long)) = MyMember.ChildCount

                ' IsDefault is added only when the unique name equals the level's default member.
                ' Other members get no IsDefault property at all, not a False one.
                If MyNewMember.UniqueName.Equals(MyParentMember.CurrentLevel.GetMyDefaultMember) Then
                    MyNewMember.CustomMemberProperties("IsDefault", GetType(Boolean)) = True
                End If

                If MyParentMember.CurrentLevel.ParentLevel.LevelProperties IsNot Nothing _
                    AndAlso MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Count > 0 AndAlso MyInludeMemberProperties Then

                    ' Members under [Measures].[MeasuresLevel] get no custom properties, even when
                    ' the server returned some.
                    If MyMember.Properties IsNot Nothing AndAlso MyMember.Properties.Count > 0 _
                        AndAlso MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]" Then


                        Dim mpe As MemberPropertyCollection.Enumerator = MyMember.Properties.GetEnumerator
                        Dim MyMemberProperty As MemberProperty
                        While mpe.MoveNext
                            ' A returned property is copied only if its name is found in the
                            ' level's LevelProperties. Any other property on the ADOMD member is
                            ' skipped.
                            If MyParentMember.CurrentLevel.ParentLevel.LevelProperties Is Nothing = False _
                                        AndAlso MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Count > 0 _
                                        AndAlso MyParentMember.CurrentLevel.ParentLevel.LevelProperties.Find(mpe.Current.Name) Is Nothing = False Then

                                MyMemberProperty = New MemberProperty(MyNewMember)
                                ' The property's unique name is stored as PropertyValue, and its
                                ' value, as text, becomes PropertyCaption. When the value is
                                ' Nothing, the caption is left unset.
                                MyMemberProperty.PropertyValue = mpe.Current.UniqueName
                                MyMemberProperty.PropertyName = mpe.Current.Name

                                If mpe.Current.Value Is Nothing = False Then
                                    MyMemberProperty.PropertyCaption = mpe.Current.Value.ToString
                                End If

                                MyNewMember.AddCustomMemberProperty(MyMemberProperty)
                            End If

                        End While

                    End If


                End If

                ' Members are appended in the order the MemberCollection enumerates them.
                MyMembers.Add(MyNewMember, False)

            Next
        Catch ex As Exception
            ' Any exception here, including a failed retry or a failure while copying properties,
            ' discards members already added and returns an empty list.
            MyMembers = New Members
        End Try

        Return MyMembers

    End Function


#End Region


End Class
