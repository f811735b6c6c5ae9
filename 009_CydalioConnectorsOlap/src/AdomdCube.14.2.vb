' Runs MDX queries against Analysis Services through ADOMD.NET and turns the members on the first
' axis of the result into this library's Member objects, attaching their level, caption, child
' count and member properties. Both overloads of GetAdomdMembersbyCellSet use the same mapping:
' one builds its MDX from search conditions through LevelSearch.SearchMdx, the other takes
' ready-made MDX. Each sends it through GetCellSet, which opens a new connection for the query and
' closes it afterwards. Failures never reach the caller as exceptions: GetCellSet returns Nothing
' and the overloads return an empty Members collection.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data

Public Class AdomdCube
Inherits Cube


''' <summary>
''' Returns the stored mvarDefaultMeasure as is, with no lookup or fallback, so it is Nothing until
''' something assigns that field.
''' </summary>
Public Overrides ReadOnly Property DefaultMeasure() As Measure
    Get
        Return mvarDefaultMeasure
    End Get
End Property

#Region "Methods"
    ''' <summary>
    ''' Runs the MDX from MySearchConditions and turns every member on axis 0 into a Member of the
    ''' matching cube level. Returns an empty collection when there is no MDX, no start level, or
    ''' the query or the member mapping fails, so the caller can fall back on its filtered fetch.
    ''' </summary>
    Private Function GetAdomdMembersbyCellSet(ByVal MyStartLevel As Level, ByVal MySearchConditions As SearchConditions) As Members
        ' Every early exit returns this collection unchanged, so an empty result stands for "no
        ' MDX", "no level" and "query failed" alike.
        Dim MyMembers As New Members
        ' GetCellSet fills this by reference on failure, but nothing here reads it, so the error
        ' detail is dropped.
        Dim MyErrorInfo As ApplicationError = Nothing

        Dim MyMDX As String = LevelSearch.SearchMdx(MyStartLevel, MySearchConditions)

        ' In VB, comparing to String.Empty is also true when SearchMdx returns Nothing, so a null
        ' MDX string takes this exit as well.
        If MyMDX = String.Empty Then
            Return MyMembers
        End If

        Dim MyLevel As Level = MyStartLevel

        Dim MyInnerCateryLevel As Level
        Dim MyInnerMember As Member
        Dim MyAdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim MyInnerMemberProperty As MemberProperty

        ' The level is needed below for its Hierarchy.DefaultMember, which marks the default
        ' member.
        If MyLevel Is Nothing Then
            Return MyMembers
        End If

        Try

            Dim myMDXAdomdCellSet As CellSet

            ' GetCellSet returns Nothing on any connection or query error, so the null check below
            ' is also the failure path.
            myMDXAdomdCellSet = Me.GetCellSet(MyMDX, MyErrorInfo)

            If Not (myMDXAdomdCellSet Is Nothing) Then
                ' Only axis 0 is read; members on any other axis of the query are ignored.
                If Not (myMDXAdomdCellSet.Axes(0) Is Nothing) Then
                    If myMDXAdomdCellSet.Axes(0).Positions.Count > 0 Then

                        For Each MyAdomdPosition As Position In myMDXAdomdCellSet.Axes(0).Positions

                            If MyAdomdPosition.Members.Count > 0 Then

                                ' Every member of every position becomes a separate entry, in
                                ' position order. For example, axis 0 with 3 positions of 2
                                ' crossjoined members each yields 6 entries.
                                For Each MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member In MyAdomdPosition.Members

                                    ' The level comes from each ADOMD member's own LevelName, not
                                    ' from MyStartLevel, so members of other levels map to their
                                    ' own Level.
                                    MyInnerCateryLevel = Me.LevelFromUniqueName(MyAdomdMember.LevelName)

                                    MyInnerMember = New Member(MyInnerCateryLevel)

                                    ' Keeps the ADOMD member object itself alongside the copied
                                    ' name, unique name and caption.
                                    MyInnerMember.ServerMember = MyAdomdMember
                                    MyInnerMember.Name = MyAdomdMember.Name
                                    MyInnerMember.UniqueName = MyAdomdMember.UniqueName
                                    MyInnerMember.Caption = MyAdomdMember.Caption

                                    ' ChildCount is the count the server reports with the member,
                                    ' stored as a Long custom property.
                                    MyInnerMember.CustomMemberProperties.Add("ChildCount", GetType(Long), MyAdomdMember.ChildCount)

                                    ' String.Equals is ordinal and case-sensitive. Members that
                                    ' are not the default get no IsDefault entry at all, rather
                                    ' than False.
                                    If String.Equals(MyInnerMember.UniqueName, MyLevel.Hierarchy.DefaultMember) Then
                                        MyInnerMember.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)
                                    End If

                                    If Not (MyAdomdMember.MemberProperties Is Nothing) Then
                                        If MyAdomdMember.MemberProperties.Count > 0 Then
                                            ' Measures keep no member properties; both the short
                                            ' and the qualified form of the measures level name
                                            ' are excluded.
                                            If Not (String.Equals(MyAdomdMember.LevelName, "[MeasuresLevel]") OrElse String.Equals(MyAdomdMember.LevelName, "[Measures].[MeasuresLevel]")) Then

                                                For Each MyAdomdMemberProperty In MyAdomdMember.MemberProperties
                                                    MyInnerMemberProperty = New MemberProperty(MyInnerMember)
                                                    MyInnerMemberProperty.Name = MyAdomdMemberProperty.Name
                                                    MyInnerMemberProperty.UniqueName = MyAdomdMemberProperty.UniqueName
                                                    If Not (MyAdomdMemberProperty.Value Is Nothing) Then
                                                        ' A null property value leaves Value unset instead
                                                        ' of turning it into a string.
                                                        MyInnerMemberProperty.Value = CStr(MyAdomdMemberProperty.Value)
                                                    End If
                                                    MyInnerMember.AddCustomMemberProperty(MyInnerMemberProperty)
                                                Next

                                            End If
                                        End If
                                    End If

                                    MyMembers.Add(MyInnerMember, False)

                                Next
                            End If

                        Next

                    End If
                End If
            End If

        Catch ex As Exception
            MyMembers = New Members
        End Try

        ' Any exception drops the members added before it, so a partial result is never returned.
        Return MyMembers

    End Function

    ''' <summary>
    ''' Applies the same mapping as the search-condition overload, but to MDX the caller has already
    ''' built; MyLevel only supplies the hierarchy whose default member gets the IsDefault flag.
    ''' </summary>
    Private Function GetAdomdMembersbyCellSet(ByVal MyLevel As Level, ByVal MyMdx As String) As Members
        Dim myMembers As New Members

        Dim myErrorInfo As ApplicationError = Nothing
        Dim aCategory As Member

        '' only handles adomd based processing
        If MyMdx = String.Empty Then
            ' A Nothing string also compares equal to String.Empty here, so it returns the empty
            ' collection.
            Return myMembers
        End If


        If MyLevel Is Nothing Then
            Return myMembers
        End If

        Try

            Dim myMDXAdomdCellSet As CellSet

            ' The error info filled in by GetCellSet is not read afterwards; a Nothing cell set
            ' just leads to the empty collection.
            myMDXAdomdCellSet = Me.GetCellSet(MyMdx, myErrorInfo)

            Dim MyLevelCategory As Level
            Dim MyAdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
            Dim aCategoryProperty As MemberProperty

            If Not (myMDXAdomdCellSet Is Nothing) Then
                If Not (myMDXAdomdCellSet.Axes(0) Is Nothing) Then
                    If myMDXAdomdCellSet.Axes(0).Positions.Count > 0 Then

                        For Each MyAdomdPosition As Position In myMDXAdomdCellSet.Axes(0).Positions

                            If MyAdomdPosition.Members.Count > 0 Then

                                For Each MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member In MyAdomdPosition.Members

                                    MyLevelCategory = Me.LevelFromUniqueName(MyAdomdMember.LevelName)

                                    aCategory = New Member(MyLevelCategory)
                                    aCategory.ServerMember = MyAdomdMember
                                    aCategory.Name = MyAdomdMember.Name
                                    aCategory.UniqueName = MyAdomdMember.UniqueName
                                    aCategory.Caption = MyAdomdMember.Caption

                                    aCategory.CustomMemberProperties.Add("ChildCount", GetType(Long), MyAdomdMember.ChildCount)

                                    ' The flag is only set on an exact, case-sensitive match with
                                    ' the default member of MyLevel's hierarchy.
                                    If String.Equals(aCategory.UniqueName, MyLevel.Hierarchy.DefaultMember) Then
                                        aCategory.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)
                                    End If

                                    If Not (MyAdomdMember.MemberProperties Is Nothing) Then
                                        If MyAdomdMember.MemberProperties.Count > 0 Then
                                            ' Members of the measures level are added without
                                            ' copying their member properties.
                                            If Not (String.Equals(MyAdomdMember.LevelName, "[MeasuresLevel]") OrElse String.Equals(MyAdomdMember.LevelName, "[Measures].[MeasuresLevel]")) Then

                                                For Each MyAdomdMemberProperty In MyAdomdMember.MemberProperties
                                                    aCategoryProperty = New MemberProperty(aCategory)
                                                    aCategoryProperty.Name = MyAdomdMemberProperty.Name
                                                    aCategoryProperty.UniqueName = MyAdomdMemberProperty.UniqueName
                                                    If Not (MyAdomdMemberProperty.Value Is Nothing) Then
                                                        aCategoryProperty.Value = CStr(MyAdomdMemberProperty.Value)
                                                    End If
                                                    aCategory.AddCustomMemberProperty(aCategoryProperty)
                                                Next

                                            End If
                                        End If
                                    End If

                                    myMembers.Add(aCategory, False)

                                Next
                            End If

                        Next

                    End If
                End If
            End If

        Catch ex As Exception
            ' As in the other overload, an exception discards the members mapped before it, so a
            ' partial result is never returned.
            myMembers = New Members
        End Try

        Return myMembers

    End Function
    ''' <summary>
    ''' Runs one MDX statement on a new connection and returns its CellSet, or Nothing. Errors are
    ''' reported only through MyErrorInfo, never thrown, so callers have to test for Nothing.
    ''' </summary>
    Private Function GetCellSet(ByVal MyMDX As String, Optional ByRef MyErrorInfo As ApplicationError = Nothing) As CellSet
        Dim myAdomdConnection As AdomdConnection = Nothing
        Dim dcmd As AdomdCommand = Nothing
        Dim myAdomdCellSet As CellSet = Nothing
        Try

            myAdomdConnection = New AdomdConnection

            ' Fills in the database's connection string the first time it is needed, before it is
            ' copied to the connection.
            If Me.Database.ConnectionString = "" Then
                Me.Database.SetCurrentDatabaseConnectString()

            End If
            myAdomdConnection.ConnectionString = Me.Database.ConnectionString

            myAdomdConnection.Open()

            ' If Open returns without reaching the Open state, no command runs and the method
            ' returns Nothing without setting MyErrorInfo.
            If myAdomdConnection.State = ConnectionState.Open Then

                dcmd = New AdomdCommand(MyMDX, myAdomdConnection)
                dcmd.CommandType = CommandType.Text
                ' A timeout of 0 lets the command wait with no time limit, so a slow query blocks
                ' the caller until the server answers.
                dcmd.CommandTimeout = 0
                myAdomdCellSet = CType(dcmd.ExecuteCellSet, CellSet)

            End If


        Catch ax As AdomdErrorResponseException
            ' All three branches build the same severe SQLError from the server exception, so the
            ' error code does not change what the caller receives.
            Select Case ax.ErrorCode

                Case -2001073920
                    MyErrorInfo = New ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.SQLError, ErrorSeverityEnum.Severe, ax, "GetCellSet")

                Case -2147217900
                    MyErrorInfo = New ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.SQLError, ErrorSeverityEnum.Severe, ax, "GetCellSet")
                Case Else

                    MyErrorInfo = New ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.SQLError, ErrorSeverityEnum.Severe, ax, "GetCellSet")

            End Select

        Catch ex As Exception

            ' Any other failure, such as an invalid connection string or a network error, is
            ' recorded with code 1000 and the exception message.
            MyErrorInfo = New ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.SQLError, ErrorSeverityEnum.Severe, 1000, ex.Message, "GetCellSet", "GetCellSet")

        End Try
        ' Both Catch blocks swallow the exception, so this cleanup runs after success and after
        ' failure alike.
        If Not (dcmd Is Nothing) Then

            dcmd.Dispose()

        End If

        If Not myAdomdConnection Is Nothing Then

            ' The connection is closed and disposed only while it is still open.
            If myAdomdConnection.State = ConnectionState.Open Then

                myAdomdConnection.Close()
                myAdomdConnection.Dispose()

            End If
        End If


        Return myAdomdCellSet


    End Function
    Public Overrides Sub Execute(ByRef MyPivotData As PivotData)

    End Sub

#End Region

End Class
