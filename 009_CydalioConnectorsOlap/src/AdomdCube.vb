' Reads cube metadata and members from Analysis Services through ADOMD.NET, extending the shared
' Cube base class. Dimensions load lazily: the first access connects, extracts cube dimensions and
' then measure groups, and afterwards rebuilds the dimension list of each measure group that has
' measures. Member requests first look in the cache of members already read, which counts only
' when it holds the whole level or every child of a parent. Otherwise they reconnect, query the
' server and disconnect. Status events mark the start and end of dimension loading, and small
' shared helpers turn Nothing or DBNull into empty strings.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo


Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' Builds a cube with only its database and no name; being Private, it can be called only from
    ''' within this class.
    ''' </summary>
    Private Sub New(ByRef MyDatabase As Database)
        MyBase.New(MyDatabase)

    End Sub


    Public Sub New(ByRef MyDatabase As Database, ByVal MyName As String)
        MyBase.New(MyDatabase, MyName)

    End Sub


#Region " Object Properties "

    ''' <summary>
    ''' Returns the type of object
    ''' </summary>
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.Cube
        End Get
    End Property


    ''' <summary>
    ''' Returns the dimensions belonging to the cube
    ''' </summary>
    Public Overrides ReadOnly Property Dimensions() As Dimensions
        Get
            Dim MyMeasureGroup As MeasureGroup

            ' Creating the collection on first access means the property never returns Nothing,
            ' even when loading fails.
            If mvarDimensions Is Nothing Then
                mvarDimensions = New Dimensions
            End If

            ' A non-empty collection counts as already loaded and is returned without touching the
            ' server; an empty one starts a new load attempt on every access.
            If mvarDimensions.Count > 0 Then
                Return mvarDimensions
            End If

            Dim MyException As ApplicationError = Nothing

            ' Connect fills MyException on failure, but the outcome is judged only by IsConnected
            ' afterwards; when still unconnected, the empty collection goes back to the caller.
            If Not Database.IsConnected Then
                Database.Connect(MyException)
            End If

            If Not Database.IsConnected Then
                Return mvarDimensions
            End If

            If Database.IsConnected Then
                ' Without a server-side cube there is nothing to extract, so the empty collection
                ' is returned and no status event is raised.
                If ServerCube Is Nothing Then
                    Return mvarDimensions
                End If
            End If

            ' Paired with the Dimensions_Populated event below, which is raised even when the
            ' extraction steps threw, because both Try blocks swallow their exceptions.
            Server.OnConnectionStatus(ConnectionEnum.Dimensions_Populating, Me)

            Try
                ' Cube dimensions are extracted before measure groups, and the measure-group
                ' dimensions in the next block depend on both being in place.
                Database.ReConnect(MyException, True)

                'First load cube dimensions 
                ExtractDimensions(True)

                'Load measure groups 
                ExtractMeasureGroups()

                Database.DisConnect()
            Catch ex As Exception
            End Try

            Try
                ' Runs only when a measures level exists and Server.MajorVersion is above zero.
                ' Each group's Dimensions is cleared first, so repeated loads do not add
                ' duplicates. Groups without measures keep an empty list.
                Dim MyLevel As Level = MeasureLevel
                If Not MyLevel Is Nothing Then
                    If Server.MajorVersion > 0 Then
                        Dim MyMeasureGroups As MeasureGroups = MyLevel.ServerMeasureGroups
                        If Not MyMeasureGroups Is Nothing AndAlso MyMeasureGroups.Count > 0 Then
                            For Each MyMeasureGroup In MyMeasureGroups
                                MyMeasureGroup.Dimensions.Clear()

                                If Not MyMeasureGroup.Measures(False) Is Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
                                    ExtractMeasureGroupDimensions(MyMeasureGroup)
                                End If
                            Next
                        End If
                    End If
                End If

            Catch ex As Exception
            End Try

            Server.OnConnectionStatus(ConnectionEnum.Dimensions_Populated, Me)

            Return mvarDimensions
        End Get
    End Property


    ''' <summary>
    ''' Returns the Hierarchies of a dimension belonging to the cube
    ''' </summary>
    Default Public Overrides ReadOnly Property Hierarchies(ByVal MyDimension As Dimension) As Hierarchies
        Get
            ' Returns the dimension's own collection as it stands; no server call is made here, so
            ' an empty result stays empty.
            Dim LoadHierarchies As Boolean = False
            If MyDimension.Hierarchies.Count > 0 Then
                LoadHierarchies = True
            End If

            If LoadHierarchies Then
                Return MyDimension.Hierarchies
            Else
                Return MyDimension.Hierarchies
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns the levels of a specific hierarchy
    ''' </summary>
    Public Overrides ReadOnly Property Levels(ByVal MyHierarchy As Hierarchy) As Levels
        Get
            Return MyHierarchy.Levels
        End Get
    End Property


    ''' <summary>
    ''' Returns all members of a specific level
    ''' </summary>
    Public Overrides ReadOnly Property Members(ByVal MyLevel As Level) As Members
        Get
            Dim MyMembers As New Members
            Dim MyException As ApplicationError = Nothing
            Dim MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level = Nothing
            Dim MyDefaultMember As Microsoft.AnalysisServices.AdomdClient.Member
            Dim MyFirstMember As Microsoft.AnalysisServices.AdomdClient.Member

            'Loading members
            Try
                ' Cache hits return at once. A failure in the cache lookup falls through to the
                ' server path.
                MyMembers = GetCachedMembers(MyLevel)
                If MyMembers.Count > 0 Then
                    Return MyMembers
                End If
            Catch ex As Exception
            End Try

            Try
                Database.ReConnect(MyException, True)

                ' In this branch only the siblings of the level's first member are read: the first
                ' member is found by the ".MEMBERS.Item(0)" unique name, then its parent's
                ' children are loaded and the parent is recorded on the level.
                If Not Database.LoadAllMembers Then
                    'Get members below the parent of the default member
                    MyDefaultMember = Nothing
                    MyDefaultMember = AdomdMemberFromUniqueName(MyLevel.UniqueName & ".MEMBERS.Item(0)")
                    If Not MyDefaultMember Is Nothing AndAlso Not MyDefaultMember.Parent Is Nothing Then
                        MyMembers = GetAdomdMembers(MemberFromUniqueName(MyDefaultMember.Parent.UniqueName), MyDefaultMember.Parent)
                        If MyMembers.Count > 0 Then
                            MyLevel.ParentMember = MyDefaultMember.Parent
                        End If
                    End If
                Else
                    'Get all members
                    If MyLevel.ServerLevel Is Nothing Then
                        Return MyMembers
                    End If

                    MyAdomdLevel = MyLevel.ServerLevel
                    ' A level that reports zero members on the server returns the empty collection
                    ' without querying for members.
                    If MyAdomdLevel.MemberCount <= 0 Then
                        Return MyMembers
                    End If

                    MyMembers = GetAdomdMembers(MyLevel, MyAdomdLevel)
                    ' If a full read of the level yields nothing, the same first-member sibling
                    ' lookup used in the other branch is tried as a fallback.
                    If MyMembers.Count = 0 Then
                        MyFirstMember = Nothing
                        MyFirstMember = AdomdMemberFromUniqueName(MyLevel.UniqueName & ".MEMBERS.Item(0)")
                        If Not MyFirstMember Is Nothing AndAlso Not MyFirstMember.Parent Is Nothing Then
                            MyMembers = GetAdomdMembers(MemberFromUniqueName(MyFirstMember.Parent.UniqueName), MyFirstMember.Parent)
                            If MyMembers.Count > 0 Then
                                MyLevel.ParentMember = MyFirstMember.Parent
                            End If
                        End If
                    End If
                End If

                Database.DisConnect()
            Catch ex As Exception
            End Try

            ' After an exception this is whatever was gathered before it, possibly an empty
            ' collection.
            Return MyMembers
        End Get
    End Property


    ''' <summary>
    ''' Returns members of a hierarchy
    ''' </summary>
    Public Overrides ReadOnly Property Members(ByVal MyMember As Member) As Members
        Get
            Dim MyMembers As New Members
            Dim MyException As ApplicationError = Nothing
            Dim MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing

            'Load children
            Try
                MyMembers = GetCachedMembers(MyMember)
                If MyMembers.Count > 0 Then
                    Return MyMembers
                End If
            Catch ex As Exception
            End Try


            'Loading all members
            Try
                Database.ReConnect(MyException, True)

                If Not Database.LoadAllMembers Then
                    ' In this branch the server member is always looked up by unique name, and it
                    ' is stored on MyMember only when children were actually read.
                    MyAdomdMember = AdomdMemberFromUniqueName(MyMember.UniqueName)
                    If MyAdomdMember Is Nothing Then
                        Return MyMembers
                    End If

                    If MyAdomdMember.ChildCount <= 0 Then
                        Return MyMembers
                    End If

                    MyMembers = GetAdomdMembers(MyMember, MyAdomdMember)
                    If MyMembers.Count > 0 Then
                        MyMember.ServerMember = MyAdomdMember
                    End If
                Else
                    ' A server member stored by an earlier call spares a lookup by name.
                    If Not MyMember.ServerMember Is Nothing Then
                        MyAdomdMember = MyMember.ServerMember
                    Else
                        MyAdomdMember = AdomdMemberFromUniqueName(MyMember.UniqueName)
                    End If

                    If MyAdomdMember Is Nothing Then
                        Return MyMembers
                    End If

                    If MyAdomdMember.ChildCount <= 0 Then
                        Return MyMembers
                    End If

                    MyMembers = GetAdomdMembers(MyMember, MyAdomdMember)
                    ' When the stored server member yields no children, a fresh lookup by unique
                    ' name replaces it and the read is tried once more; the result is stored only
                    ' if that second read finds children.
                    If MyMembers.Count = 0 Then
                        MyAdomdMember = AdomdMemberFromUniqueName(MyMember.UniqueName)
                        If MyAdomdMember Is Nothing Then
                            Return MyMembers
                        End If

                        If MyAdomdMember.ChildCount <= 0 Then
                            Return MyMembers
                        End If

                        MyMembers = GetAdomdMembers(MyMember, MyAdomdMember)
                        If MyMembers.Count > 0 Then
                            MyMember.ServerMember = MyAdomdMember
                        End If
                    End If
                End If

                Database.DisConnect()
            Catch ex As Exception
            End Try

            Return MyMembers
        End Get
    End Property

    ''' <summary>Measure groups come with the measures of the measures level; they are read once.</summary>
    Private Sub ExtractMeasureGroups()
        ' Measure groups are read only when a measures level exists and has none yet, so later
        ' calls do nothing.
        If MeasureLevel IsNot Nothing AndAlso MeasureLevel.ServerMeasureGroups.Count = 0 Then ExtractMeasures(MeasureLevel)
    End Sub

    ''' <summary>The values reach the client already typed, so they are kept as they are.</summary>
    Private Shared Function ConvertXMLAContentTypeToADOMDContentType(ByVal value As Object) As Object
        Return value
    End Function

    ''' <summary>
    ''' Members are matched to the level by reference, not by name. Example: MemberCount is 10 but
    ''' only 3 of its members were cached by single lookups; 3 is below 10, so the list is cleared
    ''' and the caller reads the level from the server. With all 10 cached, all 10 are returned.
    ''' </summary>
    Private Function GetCachedMembers(ByVal MyLevel As Level) As Members
        Dim MyMembers As New Members
        For Each MyMember As Member In CachedMembers
            If MyMember.Level Is MyLevel Then MyMembers.Add(MyMember)
        Next
        ' Single members looked up by name are cached too: only the whole level counts as held.
        If MyMembers.Count < MyLevel.MemberCount Then MyMembers.Clear()
        Return MyMembers
    End Function

    ''' <summary>
    ''' Only cached members with a server member whose parent's unique name equals this member's
    ''' count as children. Example: ChildCount 4 with 4 such members returns them; with 2, the
    ''' result is empty and the server is asked.
    ''' </summary>
    Private Function GetCachedMembers(ByVal MyParentMember As Member) As Members
        Dim MyMembers As New Members
        For Each MyMember As Member In CachedMembers
            If MyMember.ServerMember IsNot Nothing AndAlso MyMember.ServerMember.Parent IsNot Nothing AndAlso MyMember.ServerMember.Parent.UniqueName = MyParentMember.UniqueName Then MyMembers.Add(MyMember)
        Next
        ' As for a level: only all the children count as held.
        If MyMembers.Count < MyParentMember.ChildCount Then MyMembers.Clear()
        Return MyMembers
    End Function

    Friend Shared Function StrDsNtg(ByVal value As Object) As String
        ' Nothing and DBNull both become String.Empty; any other value goes through CStr.
        If value Is Nothing OrElse IsDBNull(value) Then Return String.Empty
        Return CStr(value)
    End Function

    Friend Shared Function CleanNameString(ByVal value As Object) As String
        ' Surrounding whitespace is removed after the null handling above, so Nothing or DBNull
        ' gives an empty string.
        Return StrDsNtg(value).Trim()
    End Function

    ''' <summary>
    ''' True for Nothing, DBNull or a value whose string is empty. The string is not trimmed, so a
    ''' value of " " gives False.
    ''' </summary>
    Friend Shared Function nzString(ByVal value As Object) As Boolean
        Return String.IsNullOrEmpty(StrDsNtg(value))
    End Function

#End Region

End Class
