' Reads metadata from an Analysis Services cube by running MDX through ADOMD.NET and walking the
' returned cell sets. GetCellSet is the shared helper. It opens a connection from the owning
' database's connection string, filling that string first when it is empty, and runs a text
' command with an optional parameter. The ragged-level and child-count lookups send the member
' unique name through it as an @MemberUniqueName parameter, which StrToMember resolves on the
' server. GetSchemaInfo opens its own connection instead, and each method handles failures
' differently: some rethrow, one records an ApplicationError, and one returns zero.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Strings
Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' Runs the caller's MDX and returns one key/value pair per member on any axis. A measure gives
    ''' its unique name and caption. Any other member gives its level name and the caption of the
    ''' level it belongs to (ParentLevel). Axes are walked from the highest index down to axis 0, so
    ''' row members come before column members. A level is added once for each of its members, so
    ''' the same pair can repeat.
    ''' </summary>
    Public Overrides Function GetSchemaInfo(ByVal MyMDX As String) As CVStringKeyValues

        Dim OurOutput As New CVStringKeyValues

        Try

            ' With no members cached, the query is never run and an empty collection comes back.
            If Me.CachedMembers.Count <= 0 Then

                Return OurOutput

            Else

                Using MyConnection As New AdomdConnection

                    ' An empty connection string is filled from the current database before
                    ' opening; GetCellSet repeats the same step.
                    If Me.Database.ConnectionString = "" Then
                        Me.Database.SetCurrentDatabaseConnectString()
                    End If
                    MyConnection.ConnectionString = Me.Database.ConnectionString
                    MyConnection.Open()
                    If MyConnection.State = Data.ConnectionState.Open Then

                        Using MyAdomdCommand As New AdomdCommand(MyMDX, MyConnection)
                            MyAdomdCommand.CommandType = Data.CommandType.Text
                            ' A timeout of zero means no limit, so a slow query waits until the
                            ' server answers.
                            MyAdomdCommand.CommandTimeout = 0

                            Dim MyCellSet As CellSet

                            Dim MyRowStep As Integer

                            Dim MyPositionMember As Position

                            Dim MyCurrentMember As AdomdClient.Member

                            Dim MyCV As CVStringKeyValue

                            Dim MyLevelCV As CVStringKeyValue

                            Dim MyFound As Boolean

                            MyCellSet = MyAdomdCommand.ExecuteCellSet()

                            If MyCellSet IsNot Nothing AndAlso MyCellSet.Axes.Count > 0 Then

                                For MyRowStep = MyCellSet.Axes.Count - 1 To 0 Step -1

                                    For Each MyPositionMember In MyCellSet.Axes(MyRowStep).Positions

                                        For Each MyCurrentMember In MyPositionMember.Members

                                            ' Measures are recognised by level name in either its
                                            ' short or its qualified form, and both comparisons
                                            ' are exact and case-sensitive.
                                            MyFound = String.Equals(MyCurrentMember.LevelName, "[MeasuresLevel]") OrElse String.Equals(MyCurrentMember.LevelName, "[Measures].[MeasuresLevel]")

                                            If MyFound = True Then

                                                MyCV = New CVStringKeyValue(MyCurrentMember.UniqueName, MyCurrentMember.Caption)
                                                OurOutput.Add(MyCV)

                                            Else

                                                MyLevelCV = New CVStringKeyValue(MyCurrentMember.LevelName, MyCurrentMember.ParentLevel.Caption)
                                                OurOutput.Add(MyLevelCV)

                                            End If

                                        Next

                                    Next

                                Next

                            End If

                        End Using

                    End If

                End Using

            End If

        Catch ex As Exception
            Throw
        End Try

        ' A failure part-way through is passed on to the caller.
        Return OurOutput

    End Function

    ''' <summary>
    ''' Opens a new connection, runs the MDX with the optional parameter and returns the cell set.
    ''' It returns Nothing when the connection does not reach the Open state or any exception
    ''' occurs. The opened connection is handed back through the ByRef MyConnection and is not
    ''' closed here. Failures are reported only through MyErrorInfo and are never thrown.
    ''' </summary>
    Private Function GetCellSet(ByVal MyMDX As String, ByRef MyConnection As AdomdConnection, ByVal MyParameter As AdomdParameter, Optional ByRef MyErrorInfo As ApplicationError = Nothing) As CellSet

        Dim MyCellSet As CellSet

        Dim MyCommand As AdomdCommand

        MyConnection = Nothing

        MyCommand = Nothing

        MyCellSet = Nothing

        Try

            MyConnection = New AdomdConnection

            If Me.Database.ConnectionString = "" Then
                Me.Database.SetCurrentDatabaseConnectString()
            End If
            MyConnection.ConnectionString = Me.Database.ConnectionString

            MyConnection.Open()

            If MyConnection.State = Data.ConnectionState.Open Then

                MyCommand = New AdomdCommand(MyMDX, MyConnection)

                MyCommand.CommandType = Data.CommandType.Text
                MyCommand.CommandTimeout = 0

                If MyParameter IsNot Nothing Then
                    MyCommand.Parameters.Add(MyParameter)
                End If

                MyCellSet = MyCommand.ExecuteCellSet()

            End If

        Catch x As AdomdErrorResponseException

            ' Each branch builds the same severe AnalysisServer error wrapping the exception,
            ' whatever the code.
            Select Case x.ErrorCode

                Case &H88BA0900

                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.AnalysisServer, ErrorSeverityEnum.Severe, x, "GetCellSet")

                Case &H80040E14

                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.AnalysisServer, ErrorSeverityEnum.Severe, x, "GetCellSet")

                Case Else

                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.AnalysisServer, ErrorSeverityEnum.Severe, x, "GetCellSet")

            End Select

        Catch x As Exception
            ' For any other exception, only its message is kept, under the number 1000.
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.AnalysisServer, ErrorSeverityEnum.Severe, 1000, x.Message, "GetCellSet", "GetCellSet")
        End Try

        ' This check sits after the Try block, so the command is disposed on both success and
        ' failure.
        If MyCommand IsNot Nothing Then
            MyCommand.Dispose()
        End If

        Return MyCellSet

    End Function
    ''' <summary>
    ''' Finds the level a member's children live on in a possibly ragged hierarchy. It resolves the
    ''' member through GetCellSet and maps its level name to this cube's Level. When the member has
    ''' children, it looks at the first child: if that child is not on the level directly after the
    ''' member's level, the child's level is returned, otherwise the member's own level. Nothing
    ''' comes back when the member cannot be resolved or its level is unknown to the cube.
    ''' </summary>
    Public Overrides Function GetRaggedLevelfromMemberUniqueName(ByVal MemberUniqueName As String) As Level

        Dim MyCellSet As CellSet

        Dim MyApplicationError As ApplicationError

        Dim MyLevel As Level

        Dim MyMDX As String

        Dim MyMember As Member

        Dim MyMemberFirstChild As AdomdClient.Member

        Dim MyPositionMember As Position

        Dim MyCurrentMember As AdomdClient.Member

        Dim MyChildMembers As AdomdClient.MemberCollection

        Dim MyAxisFound As Boolean

        MyMDX = ""

        MyLevel = Nothing

        MyMember = Nothing

        Try

            ' Doubled quotes are undone and every .CHILDREN is removed, so
            ' "[Item].[A''B].CHILDREN" becomes "[Item].[A'B]". Replace compares case-sensitively
            ' here, so a lower-case .children is left in place.
            MemberUniqueName = Replace(MemberUniqueName, "''", "'")
            MemberUniqueName = Replace(MemberUniqueName, ".CHILDREN", "")

            MyMDX = ""
            MyMDX = MyMDX & "SELECT" & vbNewLine
            MyMDX = MyMDX & "{" & vbNewLine
            ' CONSTRAINED makes StrToMember accept only a member name, not an arbitrary
            ' expression.
            MyMDX = MyMDX & "StrToMember(@MemberUniqueName, CONSTRAINED)" & vbNewLine
            MyMDX = MyMDX & "}" & vbNewLine
            MyMDX = MyMDX & "ON AXIS(0)" & vbNewLine
            MyMDX = MyMDX & "FROM" & vbNewLine
            MyMDX = MyMDX & "[" & Me.Name & "]"

            MyApplicationError = Nothing

            ' Nothing is passed for the connection, so the connection GetCellSet opens is not held
            ' by this method.
            MyCellSet = Me.GetCellSet(MyMDX, Nothing, New AdomdParameter("MemberUniqueName", MemberUniqueName), MyApplicationError)

            MyAxisFound = (MyCellSet IsNot Nothing)

            If MyAxisFound = True Then

                If MyCellSet.Axes(0).Positions.Count > 0 Then

                    MyPositionMember = MyCellSet.Axes(0).Positions(0)

                    If MyPositionMember.Members.Count > 0 Then

                        MyMemberFirstChild = MyPositionMember.Members(0)

                        MyLevel = Nothing

                        If MyMemberFirstChild IsNot Nothing Then
                            MyLevel = Me.LevelFromUniqueName(MyMemberFirstChild.LevelName)
                        End If

                        If MyLevel IsNot Nothing Then

                            MyMember = New Member(MyLevel)

                            MyMember.ServerMember = MyMemberFirstChild
                            MyMember.Name = MyMemberFirstChild.Name
                            MyMember.UniqueName = MyMemberFirstChild.UniqueName
                            MyMember.Caption = MyMemberFirstChild.Caption

                            MyMember.MemberProperties.Add("ChildCount", GetType(Integer), CInt(MyMemberFirstChild.ChildCount))

                            ' IsDefault is True only when the unique name equals the hierarchy's
                            ' default member string exactly.
                            If MyMember.UniqueName = MyLevel.Hierarchy.DefaultMember Then
                                MyMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                            Else
                                MyMember.MemberProperties.Add("IsDefault", GetType(Boolean), False)
                            End If

                            If MyMember.ChildCount > 0 Then

                                ' Only the first child is fetched (start 0, count 1), which is
                                ' enough to see which level the children sit on.
                                MyChildMembers = MyMemberFirstChild.GetChildren(0, 1)

                                If MyChildMembers Is Nothing Then

                                    ' Exit Try skips Return MyLevel and reaches the final Return
                                    ' Nothing, so a member that reports children but yields none
                                    ' gives Nothing rather than its own level.
                                    Exit Try

                                ElseIf MyChildMembers.Count <= 0 Then

                                    Exit Try

                                Else

                                    MyCurrentMember = MyChildMembers(0)

                                    ' In a ragged hierarchy a child can sit more than one level
                                    ' down. A member on level 2 whose first child is on level 4
                                    ' makes the method return level 4, while a child on level 3
                                    ' leaves level 2 as the answer.
                                    If MyCurrentMember.LevelName <> MyLevel.Next.UniqueName Then

                                        MyLevel = Nothing

                                        MyLevel = Me.LevelFromUniqueName(MyCurrentMember.LevelName)

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

            Return MyLevel

        Catch ex As Exception
            Throw
        End Try

        Return Nothing

    End Function
    ''' <summary>
    ''' Counts a member's children, calculated ones included, by defining a measure as
    ''' Count(AddCalculatedMembers(member.CHILDREN)) and selecting it as the only cell. For example,
    ''' 3 regular children plus 1 calculated child gives 4. Any failure returns 0, so 0 does not
    ''' tell a childless member apart from an error.
    ''' </summary>
    Public Overrides Function GetTrueChildCount(ByVal MyUniqueName As String) As Integer

        Dim MyMDX As String

        Dim MyApplicationError As ApplicationError

        Dim MyCellSet As CellSet

        MyApplicationError = Nothing

        MyMDX = ""
        MyMDX = MyMDX & "WITH" & vbNewLine
        MyMDX = MyMDX & "MEMBER" & vbNewLine
        MyMDX = MyMDX & "[Measures].[myChildrenCountMember]" & vbNewLine
        MyMDX = MyMDX & "AS" & vbNewLine
        MyMDX = MyMDX & "'" & vbNewLine
        MyMDX = MyMDX & "Count"
        MyMDX = MyMDX & "(" & vbNewLine
        MyMDX = MyMDX & "AddCalculatedMembers" & vbNewLine
        MyMDX = MyMDX & "(" & vbNewLine
        MyMDX = MyMDX & "StrToMember(@MemberUniqueName, CONSTRAINED).CHILDREN" & vbNewLine
        MyMDX = MyMDX & ")" & vbNewLine
        MyMDX = MyMDX & ")" & vbNewLine
        MyMDX = MyMDX & "'" & vbNewLine
        MyMDX = MyMDX & "SELECT" & vbNewLine
        MyMDX = MyMDX & "{" & vbNewLine
        MyMDX = MyMDX & "[Measures].[myChildrenCountMember]" & vbNewLine
        MyMDX = MyMDX & "}" & vbNewLine
        MyMDX = MyMDX & "ON AXIS(0)" & vbNewLine
        MyMDX = MyMDX & "FROM" & vbNewLine
        MyMDX = MyMDX & "[" & Me.Name & "]" & vbNewLine

        Try

            ' Doubled quotes are undone before the name is sent, but unlike the ragged-level
            ' lookup, .CHILDREN is not stripped.
            MyCellSet = Me.GetCellSet(MyMDX, Nothing, New AdomdParameter("MemberUniqueName", Replace(MyUniqueName, "''", "'")), MyApplicationError)

            If MyCellSet Is Nothing Then

                Return 0

            Else

                ' Cell 0 holds the single value of the calculated measure; a value CInt cannot
                ' convert raises an exception that is swallowed below, giving 0.
                Return CInt(MyCellSet.Cells(0).Value)

            End If

        Catch ex As Exception
        End Try

        Return 0

    End Function

End Class
