' Finds the members of a cube level that match a set of search conditions, and returns them as the
' program's own Member objects. The public-facing overload first tries GetMembers with the whole
' condition list. Only when that yields nothing does it reconnect the database and query the ADOMD
' level directly. It maps each condition type either to an ADOMD MemberFilterType handled by the
' second overload, or to a positional top/bottom slice fetched through GetAdomdMembers. The
' reconnect flag ties the two phases together, so the connection opened for the ADOMD query is
' closed in Finally whatever path returns.
Imports Cydalio.Common.ErrorInfo
Partial Public Class AdomdCube
    Inherits Cube

#Region "Members Who The Filter"
    '''<summary>
    ''' Method Returns Collection of Memebrs of a Level
    ''' who Met the Search Conditons
    '''</summary>
    '''<param name="MyStartLevel">Level </param>
    '''<param name="MySearchConditions">List of Search Conditions </param>
    '''<param name="MyInludeMemberProperties">Include Member Properties?</param>
    <Global.System.Runtime.CompilerServices.MethodImpl(Global.System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function GetMembersByFilter(ByVal MyStartLevel As Level, ByRef MySearchConditions As SearchConditions,
                                        Optional ByVal MyInludeMemberProperties As Boolean = True) As Members
        Dim MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level
        If MyStartLevel Is Nothing Then Return Nothing
        Dim MyError As ApplicationError
        ' MyMembers starts as an empty collection, so a missing or empty condition list yields an
        ' empty result rather than Nothing; only a missing level returns Nothing.
        Dim MyMembers As Members = New Members
        If MyStartLevel Is Nothing Then Return Nothing
        If MySearchConditions Is Nothing Then Return MyMembers
        If MySearchConditions.Count <= 0 Then Return MyMembers
        ' The ADOMD query below runs only when this first lookup comes back empty; any non-empty
        ' result is returned unchanged and no reconnect happens.
        MyMembers = GetMembers(MyStartLevel, MySearchConditions)
        MyError = Nothing
        Dim MyReConnected As Boolean = False
        Try
            If MyMembers.Count > 0 Then
                Return MyMembers
            Else
                ' The connection is refreshed before querying the ADOMD level, and CloseConnection
                ' in the Finally block runs on every path once the reconnect has been made.
                Me.Database.ReConnect(MyError, True)
                ' Set right after ReConnect so that Finally closes the connection only when this
                ' method opened it, including on the early Returns inside the Try.
                MyReConnected = True
                ' A single condition is applied only when its OperatorType is None; other operator
                ' types fall through and leave the empty result from GetMembers.
                If MySearchConditions.Count = 1 Then
                    Dim MyCondition As SearchCondition
                    MyCondition = MySearchConditions.Item(0)
                    If MyCondition Is Nothing Then Return MyMembers
                    If MyStartLevel Is Nothing Then Return MyMembers
                    If MyStartLevel.GetAdomdLevel Is Nothing Then Return MyMembers
                    MyAdomdLevel = MyStartLevel.GetAdomdLevel
                    ' An ADOMD level reporting no members ends the search with the empty
                    ' collection before any filter object is built.
                    If MyAdomdLevel.MemberCount <= 0 Then Return MyMembers
                    If MyCondition.OperatorType = SearchOperatorTypeEnum.None Then
                        Select Case MyCondition.ConditionType
                            Case SearchConditionTypeEnum.StartWith
                                ' The four text conditions differ only in the MemberFilterType
                                ' passed on; the condition value is converted to String and
                                ' MembersCount caps how many members ADOMD returns.
                                MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                           Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, MyCondition.MembersCount,
                                                           MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.Contains
                                MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                           Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, MyCondition.MembersCount,
                                                           MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.EndsWith
                                MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                           Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, MyCondition.MembersCount,
                                                           MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.Equal
                                MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                           Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Equals, MyCondition.MembersCount,
                                                           MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.TopCount
                                ' TopCount ignores PropertyName and Value and takes the first
                                ' MembersCount members of the level, starting at position 0.
                                Return GetAdomdMembers(MyStartLevel, MyAdomdLevel, 0, MyCondition.MembersCount, MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.BottomCount
                                ' BottomCount starts the slice MembersCount positions before the
                                ' end: with 100 members and MembersCount 10 the slice starts at
                                ' 90; with MembersCount 150 the start of -50 is clamped to 0.
                                Dim MyBtn As Long = MyAdomdLevel.MemberCount - MyCondition.MembersCount
                                If MyBtn < 0 Then MyBtn = 0
                                Return GetAdomdMembers(MyStartLevel, MyAdomdLevel, MyBtn, MyCondition.MembersCount, MyInludeMemberProperties)
                            ' Unrecognised condition types add nothing, so the method returns the
                            ' empty collection.
                            Case Else
                        End Select
                    End If
                End If
                ' With several conditions, text filters are applied one after another and their
                ' results are combined, while a TopCount or BottomCount condition ends the method
                ' at once.
                If MySearchConditions.Count > 1 Then

                    Dim MyCondition As SearchCondition

                    Dim MyMembers1, MyMembers2, MyMembers3, MyMembers4 As Members

                    ' Only the first condition is checked for Nothing before the loop; the level
                    ' checks mirror the single-condition branch.
                    MyCondition = MySearchConditions.Item(0)
                    If MyCondition Is Nothing Then Return MyMembers
                    If MyStartLevel Is Nothing Then Return MyMembers
                    If MyStartLevel.GetAdomdLevel Is Nothing Then Return MyMembers
                    MyAdomdLevel = MyStartLevel.GetAdomdLevel
                    If MyAdomdLevel.MemberCount <= 0 Then Return MyMembers
                    ' The loop reuses MyCondition, so after the guard above it walks every
                    ' condition in list order, including the first.
                    For Each MyCondition In MySearchConditions
                        Dim MyBtn As Long
                        Select Case MyCondition.ConditionType
                            Case SearchConditionTypeEnum.TopCount
                                ' Returning here discards any members gathered by earlier text
                                ' conditions in the loop, so the position of a TopCount or
                                ' BottomCount in the list decides whether filters before it
                                ' matter.
                                Return GetAdomdMembers(MyStartLevel, MyAdomdLevel, 0, MyCondition.MembersCount, MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.BottomCount
                                MyBtn = MyAdomdLevel.MemberCount - MyCondition.MembersCount
                                If MyBtn < 0 Then MyBtn = 0
                                Return GetAdomdMembers(MyStartLevel, MyAdomdLevel, MyBtn, MyCondition.MembersCount, MyInludeMemberProperties)
                            Case SearchConditionTypeEnum.Equal
                                ' If nothing has been collected yet, the filter result becomes the
                                ' running set; otherwise the new result and the running set are
                                ' handed to Members.Group. An empty earlier result therefore means
                                ' the next condition replaces rather than combines.
                                If MyMembers.Count <> 0 Then
                                    MyMembers4 = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Equals, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                    Members.Group(MyMembers, MyMembers4)
                                Else
                                    MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Equals, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                End If
                            Case SearchConditionTypeEnum.EndsWith
                                If MyMembers.Count <> 0 Then
                                    MyMembers2 = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                    ' Same collect-or-group pattern as the Equal case, using
                                    ' EndsWith matching.
                                    Members.Group(MyMembers, MyMembers2)
                                Else
                                    MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.EndsWith, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                End If
                            Case SearchConditionTypeEnum.Contains
                                If MyMembers.Count <> 0 Then
                                    MyMembers3 = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                    ' Same collect-or-group pattern, using Contains matching.
                                    Members.Group(MyMembers, MyMembers3)
                                Else
                                    MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.Contains, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                End If
                            Case SearchConditionTypeEnum.StartWith
                                If MyMembers.Count <> 0 Then
                                    MyMembers1 = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                    ' Same collect-or-group pattern, using BeginsWith matching.
                                    Members.Group(MyMembers, MyMembers1)
                                Else
                                    MyMembers = GetMembersByFilter(MyStartLevel, MyAdomdLevel, MyCondition.PropertyName, CType(MyCondition.Value, String),
                                                                   Microsoft.AnalysisServices.AdomdClient.MemberFilterType.BeginsWith, MyCondition.MembersCount,
                                                                   MyInludeMemberProperties)
                                End If
                            Case Else
                        End Select
                    Next
                End If
            End If
        Catch ex As Exception
        Finally
            ' Runs after the early Returns as well, so every path that reconnected leaves the
            ' connection closed.
            If MyReConnected Then Me.Database.CloseConnection()
        End Try
        ' Exceptions from any step are caught without rethrowing, so the caller receives whatever
        ' MyMembers held when the failure occurred.
        Return MyMembers
    End Function

    ''' <summary>
    ''' Runs one ADOMD filtered member query on a level and converts the returned ADOMD members into
    ''' Member objects owned by MyLevel. The query uses one MemberFilter on MyPropertyName, starts
    ''' at index 0 and returns at most MyTotalMembers members. Each new Member gets the ADOMD member
    ''' attached, its names and caption copied, a ChildCount extended property, and an IsDefault
    ''' flag when it is the hierarchy's default member. When properties are requested, the level's
    ''' properties are fetched and copied onto it. Any exception ends the conversion and returns the
    ''' members added so far.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.MethodImpl(Global.System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function GetMembersByFilter(ByVal MyLevel As Level, ByVal MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level,
                                        ByVal MyPropertyName As String, ByVal MyPropertyValue As String,
                                        ByVal MyMemberFilterType As Microsoft.AnalysisServices.AdomdClient.MemberFilterType,
                                        ByVal MyTotalMembers As Integer,
                                        Optional ByVal MyInludeMemberProperties As Boolean = True) As Members
        Dim i As Integer
        Dim MyMemberCollection As Microsoft.AnalysisServices.AdomdClient.MemberCollection
        ' ADOMD takes filters as an array; this one holds exactly one filter, built from the
        ' property name and value.
        Dim MyMembers(0) As Microsoft.AnalysisServices.AdomdClient.MemberFilter
        Dim MyMembers2 As Members = New Members
        Dim MyProperties As String()
        Dim MyM As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyNewMember As Member
        Dim MyProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim MyNewProperty As MemberProperty

        Try
            If MyLevel.MemberCount <= 0 Then Return MyMembers2
            MyMembers(0) = New Microsoft.AnalysisServices.AdomdClient.MemberFilter(MyPropertyName, MyPropertyValue)
            MyMembers(0).FilterType = MyMemberFilterType
            ' Member properties are requested only when the level declares some and the caller
            ' asked for them; otherwise the cheaper overload without property names is used.
            If MyLevel.Properties IsNot Nothing AndAlso MyLevel.Properties.Count > 0 AndAlso MyInludeMemberProperties Then
                ReDim MyProperties(MyLevel.Properties.Count - 1)
                For i = 0 To MyLevel.Properties.Count - 1
                    MyProperties(i) = ""
                    ' Property names are qualified by the level's unique name, so level
                    ' [Product].[Category] with property Color requests
                    ' [Product].[Category].[Color].
                    MyProperties(i) &= MyLevel.UniqueName & ".[" & MyLevel.Properties.Item(i).Name & "]"
                Next
                MyMemberCollection = MyAdomdLevel.GetMembers(0, MyTotalMembers, MyProperties, MyMembers)
            Else
                MyMemberCollection = MyAdomdLevel.GetMembers(0, MyTotalMembers, MyMembers)
            End If
            ' A Nothing or empty collection from ADOMD gives an empty Members rather than Nothing.
            If MyMemberCollection Is Nothing Then Return MyMembers2
            If MyMemberCollection.Count <= 0 Then Return MyMembers2
            For Each MyM In MyMemberCollection
                MyNewMember = New Member(MyLevel)
                MyNewMember.SetAdomdMember(MyM)
                MyNewMember.Name = MyM.Name
                MyNewMember.UniqueName = MyM.UniqueName
                MyNewMember.Caption = MyM.Caption
                ' ChildCount is stored as a Long extended property taken from the ADOMD member.
                MyNewMember.ExtendedProperties.Add("ChildCount", GetType(Long), MyM.ChildCount)
                ' IsDefault is only ever added as True; members that are not the default carry no
                ' IsDefault entry at all.
                If MyNewMember.UniqueName.Equals(MyLevel.Hierarchy.DefaultMember) Then
                    MyNewMember.ExtendedProperties.Add("IsDefault", GetType(Boolean), True)
                End If
                If MyLevel.Properties IsNot Nothing AndAlso MyLevel.Properties.Count > 0 AndAlso MyInludeMemberProperties Then
                    If MyM.MemberProperties IsNot Nothing AndAlso MyM.MemberProperties.Count > 0 AndAlso
                       MyLevel.UniqueName <> "[Measures].[MeasuresLevel]" Then
                        For Each MyProperty In MyM.MemberProperties
                            If MyLevel.Properties IsNot Nothing AndAlso MyLevel.Properties.Count > 0 Then
                                ' Only properties that the level itself knows by unique name are
                                ' copied; any other returned properties are skipped.
                                If MyLevel.Properties.GetProperty(MyProperty.UniqueName) IsNot Nothing Then
                                    MyNewProperty = New MemberProperty(MyNewMember)
                                    MyNewProperty.Name = MyProperty.Name
                                    MyNewProperty.UniqueName = MyProperty.UniqueName
                                    ' A Nothing value from ADOMD leaves MyNewProperty.Value at
                                    ' whatever the MemberProperty constructor set.
                                    If MyProperty.Value IsNot Nothing Then MyNewProperty.Value = MyProperty.Value
                                    MyNewMember.AddCustomMemberProperty(MyNewProperty)
                                End If
                            End If
                        Next
                    End If
                End If
                ' Members are added in the order ADOMD returned them.
                MyMembers2.Add(MyNewMember, False)
            Next
        Catch ex As Exception

        End Try
        ' Also reached after a caught exception, returning the partially filled collection.
        Return MyMembers2
    End Function

#End Region
End Class
