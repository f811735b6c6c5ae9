Option Explicit On
Imports System
Imports Cydalio.Common
Imports ADOMD = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
  Inherits Cube

  '********************* START CLASS *********************

  ''' <summary>Returns a member object based on its full unique name.</summary>
  ''' <param name="MemberUniqueName">[dimension].[hierarchy].[level].&amp;[key]</param>
  ''' <returns>A member object</returns>
  ''' <remarks>Members already loaded are taken from the cache, others are retrieved from the server and cached.</remarks>
  Public Overrides Function MemberFromUniqueName(ByVal MemberUniqueName As String) As Member
    Dim Result As ADOMD.Member
    Dim Member As Member
    Dim Level As Level
    Dim IsValid As Boolean

    Member = Nothing

    ' Look for the member in the cache first
    Member = Me.CachedMembers.Item(MemberUniqueName)

    IsValid = Not Member Is Nothing
    If IsValid Then
      Return Member
    End If

    Me.Server.OnConnectionStatus(ConnectionEnum.LoadingMember, Me)

    Result = Nothing
    Result = AdomdMemberFromUniqueName(MemberUniqueName)

    ' This status is raised even when the lookup returned Nothing.
    Me.Server.OnConnectionStatus(ConnectionEnum.MemberLoaded, Me)

    IsValid = Not Result Is Nothing
    If IsValid Then
      ' Get the level object from the level of the member
      Level = LevelFromUniqueName(Result.LevelName)

      ' True here means the level was not found. Nothing is returned and nothing is cached.
      IsValid = Level Is Nothing
      If IsValid Then
        Return Nothing
      End If

      ' Create a member object
      Member = New Member(Level)

      Member.ServerMember = Result
      Member.UniqueName = Result.UniqueName
      Member.Name = Result.Name
      Member.Caption = Result.Caption

      With Member.MemberProperties
        ' ChildCount is a Long, so CInt throws an OverflowException above Integer.MaxValue.
        .Add("ChildCount", GetType(Integer), CInt(Result.ChildCount))

        ' Make the default member IsDefault property match the one from the cube
        ' This is a temporary capability in the absence of a default member caching functionality
        IsValid = Member.UniqueName = Level.Hierarchy.DefaultMember
        If IsValid Then
          .Add("IsDefault", GetType(Boolean), True)
        Else
          .Add("IsDefault", GetType(Boolean), False)
        End If
      End With
    End If

    ' Failed lookups are never cached, so the next call queries the server again.
    IsValid = Not Member Is Nothing
    If IsValid Then
      Me.CachedMembers.Add(Member)
    End If

    Return Member
  End Function

  ''' <summary>Returns an Adomd.Member object from the name of the member. It breaks it into it's components
  ''' and performs a member tuple select to the server</summary>.
  ''' <param name="MemberUniqueName">Member unique name</param>
  ''' <returns>Adomd Member object, or Nothing if the member could not be retrieved</returns>
  ''' <remarks>
  ''' The member unique name brakets can contain spaces.
  ''' Expected unique member name format "[Time].[Yearly].[Quarterly].&amp;[2003].&amp;[1].&amp;[987]"
  ''' It uses a CellSet to get the member as a shortcut.
  ''' </remarks>
  Private Function AdomdMemberFromUniqueName(ByVal MemberUniqueName As String) As ADOMD.Member
    Dim Connection As ADOMD.AdomdConnection
    Dim Command As String
    Dim Position As ADOMD.Position
    Dim Member As ADOMD.Member = Nothing
    Dim IsValid As Boolean
    Dim ErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError

    Command = String.Empty

    ' Normalize the quotes of the member unique name
    MemberUniqueName = Replace(MemberUniqueName, "''", "'")
    ' Collapsing doubled quotes first keeps this step idempotent: "[O'Neil]" and "[O''Neil]" both
    ' end up as "[O''Neil]".
    MemberUniqueName = Replace(MemberUniqueName, "'", "''")

    ' A set expression such as "[A].[B].CHILDREN" is reduced to its parent member. Replace
    ' compares case-sensitively here, so only the upper-case suffix is removed.
    MemberUniqueName = Replace(MemberUniqueName, ".CHILDREN", "")

    Command = ""

    ' Construct the command
    Command &= "SELECT" & vbCrLf
    Command &= "{" & vbCrLf
    ' CONSTRAINED makes the parameter resolve only as a member name, not as an MDX expression. A
    ' name that does not resolve raises an error, which the Catch below turns into Nothing.
    Command &= "StrToMember(@MemberUniqueName, CONSTRAINED)" & vbCrLf
    Command &= "}" & vbCrLf
    Command &= "ON AXIS(0)" & vbCrLf
    Command &= "FROM" & vbCrLf
    Command &= "[" & Me.Name & "]"

    ErrorInfo = Nothing

    ' Get a new connection to avoid disturbing the client connection state
    Connection = New ADOMD.AdomdConnection(Me.Database.ActiveConnection)

    ' The connection is opened only from Closed. Any state other than Open afterwards skips the
    ' query and returns Nothing.
    IsValid = Connection.State = ConnectionState.Closed
    If IsValid Then
      Connection.Open()
    End If

    IsValid = Connection.State = ConnectionState.Open
    If IsValid Then
      Try
        Dim CellSet As ADOMD.CellSet
        Dim MdxCommand As New ADOMD.AdomdCommand(Command, Connection)

        MdxCommand.Parameters.Add("MemberUniqueName", MemberUniqueName)

        ' Use the member shortcut to efficiently restrieve the member
        CellSet = MdxCommand.ExecuteCellSet()

        ' An empty axis means the name matched no member.
        IsValid = Not CellSet Is Nothing AndAlso CellSet.Axes(0).Positions.Count > 0
        If IsValid Then
          '
          ' Do NOT iterate through a set because it can cause problems with the OLEDB for OLAP object.  Just take the first member
          '
          Position = CellSet.Axes(0).Positions(0)

          IsValid = Position.Members.Count > 0
          If IsValid Then
            Member = Position.Members(0)
            Return Member
          End If
        End If
      Catch ex As Exception
        ' The member could not be retrieved, Nothing is returned
      End Try
    End If

    Member = Nothing
    Return Member
  End Function

End Class
'********************* END CLASS *********************
