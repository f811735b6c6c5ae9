Imports Cydalio.OlapServer
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Config

Partial Public Class AdomdCube
    Inherits Cube

    Private Function GetCellSet(ByVal MyMDX As String, ByRef MyConnection As AdomdConnection, Optional ByRef MyErrorInfo As ApplicationError = Nothing) As CellSet

        MyConnection = Nothing
        Dim MyAdomdCommand As AdomdCommand = Nothing
        GetCellSet = Nothing

        Try

            MyConnection = New AdomdConnection
            If Me.Server.GetConnectionString = "" Then
                Me.Server.SetConnString()
            End If

            MyConnection.ConnectionString = Me.Server.GetConnectionString

            Call MyConnection.Open()
            If MyConnection.State = 1 Then

                MyAdomdCommand = New AdomdCommand(MyMDX, MyConnection)
                With MyAdomdCommand
                    .CommandType = CommandType.Text
                    .CommandTimeout = 0
                    GetCellSet = .ExecuteCellSet
                End With
            End If

        Catch ex As Microsoft.AnalysisServices.AdomdClient.AdomdErrorResponseException

            Dim MyAdomdException As Microsoft.AnalysisServices.AdomdClient.AdomdErrorResponseException = ex

            Select Case MyAdomdException.ErrorCode
                Case -2001073920 'object not found
                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Error, MyAdomdException, "GetCellSet")
                Case -2147217900 'MDX fails
                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Error, MyAdomdException, "GetCellSet")
                Case Else
                    MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Error, MyAdomdException, "GetCellSet")
            End Select

        Catch ex As Exception
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.Application, ErrorSeverityEnum.Error, 1000, ex.ToString, "GetCellSet", "GetCellSet")

        End Try
        If MyAdomdCommand Is Nothing = False Then
            MyAdomdCommand.Dispose()
        End If
    End Function

    Public Overrides Function GetRaggedLevelfromMemberUniqueName(ByVal MemberUniqueName As String) As Level

        'This gets a ragged level when it cannot be inferred from the
        'members depth

        Dim MyCellSet As CellSet
        Dim MyAdomdError As ApplicationError
        Dim MyMDX As String = ""
        Dim MyLevel As Level = Nothing
        Dim MyParentMember As Member = Nothing
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyPosition As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyParentLevelMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyChildMemberCollection As Microsoft.AnalysisServices.AdomdClient.MemberCollection

        Try

            MemberUniqueName = Replace(MemberUniqueName, "''", "'")
            MemberUniqueName = Replace(MemberUniqueName, "'", "''")
            MemberUniqueName = Replace(MemberUniqueName, ".CHILDREN", "")

            MyMDX = ""
            MyMDX = MyMDX & "SELECT" & vbCrLf
            MyMDX = MyMDX & "{" & vbCrLf
            MyMDX = MyMDX & MemberUniqueName & vbCrLf
            MyMDX = MyMDX & "}" & vbCrLf
            MyMDX = MyMDX & "ON AXIS(0)" & vbCrLf
            MyMDX = MyMDX & "FROM" & vbCrLf
            MyMDX = MyMDX & "[" & Me.UniqueName & "]"

            MyAdomdError = Nothing
            MyCellSet = Me.GetCellSet(MyMDX, MyAdomdError)

            If MyCellSet Is Nothing = False Then

                If MyCellSet.Axes.Item(0).Positions.Count > 0 Then

                    MyPosition = MyCellSet.Axes.Item(0).Positions(0)

                    If MyPosition.Members.Count > 0 Then

                        MyMember = CType(MyPosition.Members(0), Microsoft.AnalysisServices.AdomdClient.Member)

                        MyLevel = Nothing
                        If MyMember Is Nothing = False Then
                            MyLevel = CType(Me.GetLevelFromUniqueName(MyMember.LevelName), Level)
                        End If

                        If MyLevel Is Nothing = False Then

                            MyParentMember = New Member(MyLevel)
                            MyParentMember.AdomdMember = MyMember
                            MyParentMember.Caption = MyMember.Caption
                            MyParentMember.Name = MyMember.Name
                            MyParentMember.UniqueName = MyMember.UniqueName
                            MyParentMember.Properties.Add("ChildCount", GetType(Integer), CInt(MyMember.ChildCount))

                            If MyParentMember.UniqueName <> MyLevel.Hierarchy.DefaultMember Then
                                MyParentMember.Properties.Add("IsDefault", GetType(Boolean), False)
                            Else
                                MyParentMember.Properties.Add("IsDefault", GetType(Boolean), True)
                            End If

                            If MyParentMember.ChildCount > 0 Then

                                'Get the next lowest level to verify level depths from member unique name to be used in ragged member detection
                                MyChildMemberCollection = MyMember.GetChildren(0, 1)

                                If MyChildMemberCollection Is Nothing Then
                                    Return Nothing
                                End If

                                If MyChildMemberCollection.Count > 0 Then

                                    'Get the level of the first child member
                                    MyParentLevelMember = CType(MyChildMemberCollection(0), Microsoft.AnalysisServices.AdomdClient.Member)

                                    If MyParentLevelMember.LevelName <> MyLevel.ChildLevel.UniqueName Then
                                        MyLevel = Nothing
                                        MyLevel = CType(Me.GetLevelFromUniqueName(MyParentLevelMember.LevelName), Level)
                                    End If

                                Else
                                    Return Nothing
                                End If

                            End If

                        End If

                    End If

                End If

            End If

            Return MyLevel

        Catch ex As Exception
        End Try

        Return Nothing

    End Function

    Public Overrides Function GetTrueChildCount(ByVal MyUniqueName As String) As Integer

        Dim MyMDX As String 'MDX is a text based command, we build it up to execute against the cube

        MyMDX = ""
        MyMDX = MyMDX & "WITH" & vbCrLf
        MyMDX = MyMDX & "MEMBER" & vbCrLf
        MyMDX = MyMDX & "[Measures].[myChildrenCountMember]" & vbCrLf
        MyMDX = MyMDX & "AS" & vbCrLf
        MyMDX = MyMDX & "'" & vbCrLf
        MyMDX = MyMDX & "Count"
        MyMDX = MyMDX & "(" & vbCrLf
        MyMDX = MyMDX & "AddCalculatedMembers" & vbCrLf
        MyMDX = MyMDX & "(" & vbCrLf
        MyMDX = MyMDX & MyUniqueName & ".CHILDREN" & vbCrLf
        MyMDX = MyMDX & ")" & vbCrLf
        MyMDX = MyMDX & ")" & vbCrLf
        MyMDX = MyMDX & "'" & vbCrLf
        MyMDX = MyMDX & "SELECT" & vbCrLf
        MyMDX = MyMDX & "{" & vbCrLf
        MyMDX = MyMDX & "[Measures].[myChildrenCountMember]" & vbCrLf
        MyMDX = MyMDX & "}" & vbCrLf
        MyMDX = MyMDX & "ON AXIS(0)" & vbCrLf
        MyMDX = MyMDX & "FROM" & vbCrLf
        MyMDX = MyMDX & "[" & Me.UniqueName & "]" & vbCrLf

        Dim MyAdomdError As ApplicationError = Nothing

        Try

            Dim MyCellSet As CellSet = Me.GetCellSet(MyMDX, MyAdomdError)

            If MyCellSet Is Nothing = False Then
                Return CInt(MyCellSet(0).Value)
            End If

        Catch ex As Exception
        End Try

        Return 0

    End Function

    Public Overrides Function MemberFromUniqueName(ByVal MemberUniqueName As String) As Member

        Dim MyMember As Member = Nothing
        Dim MyParentLevel As Level

        MyMember = CType(Me.Members.Item(MemberUniqueName), Member)
        If MyMember Is Nothing = False Then
            Return MyMember
        End If

        Call CType(Me.Parent, Server).OnConnectionStatus(ConnectionEnum.Querying, Me)

        'get the member from the cube
        Dim MyADOMDMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
        MyADOMDMember = Me.AdomdMemberFromUniqueName(MemberUniqueName)

        Call CType(Me.Parent, Server).OnConnectionStatus(ConnectionEnum.QueryComplete, Me)

        If MyADOMDMember Is Nothing = False Then

            MyParentLevel = CType(Me.GetLevelFromUniqueName(MyADOMDMember.LevelName), Level)

            If MyParentLevel Is Nothing Then
                Return Nothing
            End If

            MyMember = New Member(MyParentLevel)
            MyMember.AdomdMember = MyADOMDMember
            MyMember.Caption = MyADOMDMember.Caption
            MyMember.Name = MyADOMDMember.Name
            MyMember.UniqueName = MyADOMDMember.UniqueName
            MyMember.Properties.Add("ChildCount", GetType(Integer), CInt(MyADOMDMember.ChildCount))

            If MyMember.UniqueName <> MyParentLevel.Hierarchy.DefaultMember Then
                MyMember.Properties.Add("IsDefault", GetType(Boolean), False)
            Else
                MyMember.Properties.Add("IsDefault", GetType(Boolean), True)
            End If

        End If

        If MyMember Is Nothing = False Then
            Me.Members.Add(MyMember)
        End If

        Return MyMember

    End Function

    Private Function AdomdMemberFromUniqueName(ByVal MemberUniqueName As String) As Microsoft.AnalysisServices.AdomdClient.Member

        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyMemberSet As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyCellSet As CellSet
        Dim MyMDX As String

        MyMDX = String.Empty

        MemberUniqueName = Replace(MemberUniqueName, "''", "'")
        MemberUniqueName = Replace(MemberUniqueName, "'", "''")
        MemberUniqueName = Replace(MemberUniqueName, ".CHILDREN", "")

        MyMDX = ""
        MyMDX = MyMDX & "SELECT" & vbCrLf
        MyMDX = MyMDX & "{" & vbCrLf
        MyMDX = MyMDX & MemberUniqueName & vbCrLf
        MyMDX = MyMDX & "}" & vbCrLf
        MyMDX = MyMDX & "ON AXIS(0)" & vbCrLf
        MyMDX = MyMDX & "FROM" & vbCrLf
        MyMDX = MyMDX & "[" & Me.UniqueName & "]"

        Dim MyAdomdError As ApplicationError = Nothing

        Dim MyConnection As AdomdConnection = New AdomdConnection(CType(Me.Server.Connection, AdomdConnection))

        If MyConnection.State = ConnectionState.Closed Then
            MyConnection.Open()
        End If

        If MyConnection.State = ConnectionState.Open Then

            Try

                MyCellSet = Me.GetCellSet(MyMDX, MyConnection, MyAdomdError)

                If MyCellSet Is Nothing = False Then

                    If MyCellSet.Axes(0).Positions.Count > 0 Then

                        'Position 0
                        MyMemberSet = MyCellSet.Axes.Item(0).Positions(0)

                        If MyMemberSet.Members.Count > 0 Then
                            MyMember = CType(MyMemberSet.Members.Item(0), Microsoft.AnalysisServices.AdomdClient.Member)
                            Return MyMember
                        End If

                    End If

                End If

            Catch ex As Exception
            End Try

        End If

        Return Nothing

    End Function

End Class
