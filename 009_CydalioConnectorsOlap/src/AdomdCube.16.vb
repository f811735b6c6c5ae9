' Runs MDX queries against Analysis Services through the ADOMD client and turns the members on the
' first axis of each result into the program's own Member objects, carrying their custom
' properties with them. The two member-reading overloads differ only in where the MDX comes from:
' one asks the search conditions to build it, the other takes the text directly. Both pass the
' text to GetCellSet, which opens a new connection for each query, runs it and closes the
' connection again. The connection string on Me.Connection is shared state, built on first use and
' reused after that.
Option Explicit On
Option Strict On

Imports Cydalio.Common
Imports Cydalio.Olap.Base
Imports Microsoft.AnalysisServices

Partial Public Class AdomdCube
	Inherits Cube

	''' <summary>
	''' Returns an empty collection when the search conditions produce no MDX or no start level is
	''' given. The start level is used only to find the hierarchy's default member, not to place the
	''' members read back.
	''' </summary>
	Private Function GetAdomdMembersbyCellSet(ByVal MyStartLevel As Level, ByVal MySearchConditions As SearchConditions) As Members

		Dim MyCellSet As AdomdClient.CellSet
		Dim MyErrorInfo As ErrorInfo.ApplicationError
		Dim MyLevel As Level
		Dim MyMDX As String
		Dim MyMembers As Members
		Dim MyPosition As AdomdClient.Position
		Dim MyAdomdMember As AdomdClient.Member
		Dim MyMember As Member
		Dim MyAdomdMemberProperty As AdomdClient.MemberProperty
		Dim MyMemberProperty As MemberProperty
		Dim MyMemberLevel As Level

		MyMembers = New Members()
		MyErrorInfo = Nothing

		MyMDX = CStr(MySearchConditions.GetMDX())
		If String.IsNullOrEmpty(MyMDX) Then Return MyMembers

		MyLevel = MyStartLevel
		If MyLevel Is Nothing Then Return MyMembers

		Try

			' A failed query returns Nothing here, so the test below falls through and the empty
			' collection is returned.
			MyCellSet = GetCellSet(MyMDX, MyErrorInfo)

			' Only axis 0 is read. Each position can hold several members, one per crossjoined
			' hierarchy, and each becomes its own entry: 3 positions with 2 members each give 6
			' members.
			If Not MyCellSet Is Nothing AndAlso Not MyCellSet.Axes(0) Is Nothing AndAlso MyCellSet.Axes(0).Positions.Count > 0 Then

				For Each MyPosition In MyCellSet.Axes(0).Positions

					If MyPosition.Members.Count > 0 Then

						For Each MyAdomdMember In MyPosition.Members

							' The level comes from the level name the server reports, so members
							' from different levels keep their own level.
							MyMemberLevel = CType(Me.GetLevel(MyAdomdMember.LevelName), Level)
							MyMember = New Member(MyMemberLevel)
							MyMember.AdomdMember = MyAdomdMember
							MyMember.Name = MyAdomdMember.Name
							MyMember.UniqueName = MyAdomdMember.UniqueName
							MyMember.Caption = MyAdomdMember.Caption
							' ChildCount is stored as a Long extended property.
							MyMember.ExtendedProperties.Add("ChildCount", GetType(Long), MyAdomdMember.ChildCount)

							' Only a member whose unique name equals the start hierarchy's default
							' member gets the IsDefault flag. Other members get no IsDefault entry
							' at all, not a False one.
							If MyMember.UniqueName.Equals(MyLevel.Hierarchy.DefaultMember) Then
								MyMember.ExtendedProperties.Add("IsDefault", GetType(Boolean), True)
							End If

							' A member of the measures level keeps no custom properties. Every
							' other member copies all properties the server returned.
							If Not MyAdomdMember.Properties Is Nothing AndAlso MyAdomdMember.Properties.Count > 0 AndAlso Not (String.Equals(MyAdomdMember.LevelName, "[MeasuresLevel]") OrElse String.Equals(MyAdomdMember.LevelName, "[Measures].[MeasuresLevel]")) Then

								For Each MyAdomdMemberProperty In MyAdomdMember.Properties

									MyMemberProperty = New MemberProperty(MyMember)
									MyMemberProperty.Name = MyAdomdMemberProperty.Name
									MyMemberProperty.UniqueName = MyAdomdMemberProperty.UniqueName
									' A property with a null value keeps its default Value, and
									' any other value is stored as a string.
									If Not MyAdomdMemberProperty.Value Is Nothing Then
										MyMemberProperty.Value = CStr(MyAdomdMemberProperty.Value)
									End If
									MyMember.AddCustomMemberProperty(MyMemberProperty)

								Next

							End If

							' Any exception ends the loop and drops the members added so far.
							MyMembers.Add(MyMember, False)

						Next

					End If

				Next

			End If

		Catch ex As Exception
			MyMembers = New Members()
		End Try

		Return MyMembers

	End Function

	''' <summary>
	''' Same steps as the overload above, but the caller supplies the MDX text directly.
	''' </summary>
	Private Function GetAdomdMembersbyCellSet(ByVal MyLevel As Level, ByVal MyMdx As String) As Members

		Dim MyCellSet As AdomdClient.CellSet
		Dim MyErrorInfo As ErrorInfo.ApplicationError
		Dim MyMembers As Members
		Dim MyPosition As AdomdClient.Position
		Dim MyAdomdMember As AdomdClient.Member
		Dim MyMember As Member
		Dim MyAdomdMemberProperty As AdomdClient.MemberProperty
		Dim MyMemberProperty As MemberProperty
		Dim MyMemberLevel As Level

		MyMembers = New Members()
		MyErrorInfo = Nothing

		If String.IsNullOrEmpty(MyMdx) Then Return MyMembers
		If MyLevel Is Nothing Then Return MyMembers

		Try

			MyCellSet = GetCellSet(MyMdx, MyErrorInfo)

			If Not MyCellSet Is Nothing AndAlso Not MyCellSet.Axes(0) Is Nothing AndAlso MyCellSet.Axes(0).Positions.Count > 0 Then

				For Each MyPosition In MyCellSet.Axes(0).Positions

					If MyPosition.Members.Count > 0 Then

						For Each MyAdomdMember In MyPosition.Members

							MyMemberLevel = CType(Me.GetLevel(MyAdomdMember.LevelName), Level)
							MyMember = New Member(MyMemberLevel)
							MyMember.AdomdMember = MyAdomdMember
							MyMember.Name = MyAdomdMember.Name
							MyMember.UniqueName = MyAdomdMember.UniqueName
							MyMember.Caption = MyAdomdMember.Caption
							MyMember.ExtendedProperties.Add("ChildCount", GetType(Long), MyAdomdMember.ChildCount)

							If MyMember.UniqueName.Equals(MyLevel.Hierarchy.DefaultMember) Then
								MyMember.ExtendedProperties.Add("IsDefault", GetType(Boolean), True)
							End If

							If Not MyAdomdMember.Properties Is Nothing AndAlso MyAdomdMember.Properties.Count > 0 AndAlso Not (String.Equals(MyAdomdMember.LevelName, "[MeasuresLevel]") OrElse String.Equals(MyAdomdMember.LevelName, "[Measures].[MeasuresLevel]")) Then

								For Each MyAdomdMemberProperty In MyAdomdMember.Properties

									MyMemberProperty = New MemberProperty(MyMember)
									MyMemberProperty.Name = MyAdomdMemberProperty.Name
									MyMemberProperty.UniqueName = MyAdomdMemberProperty.UniqueName
									If Not MyAdomdMemberProperty.Value Is Nothing Then
										MyMemberProperty.Value = CStr(MyAdomdMemberProperty.Value)
									End If
									MyMember.AddCustomMemberProperty(MyMemberProperty)

								Next

							End If

							MyMembers.Add(MyMember, False)

						Next

					End If

				Next

			End If

		Catch ex As Exception
			' Any failure returns an empty collection rather than the members read before the
			' error.
			MyMembers = New Members()
		End Try

		Return MyMembers

	End Function

	''' <summary>
	''' Returns the stored field as it is, with no lookup against the server.
	''' </summary>
	Public Overrides ReadOnly Property DefaultMeasure As Measure
		Get
			Return mvarDefaultMeasure
		End Get
	End Property

	Private Function GetCellSet(ByVal MyMDX As String, Optional ByRef MyErrorInfo As ErrorInfo.ApplicationError = Nothing) As AdomdClient.CellSet

		Dim MyCellSet As AdomdClient.CellSet
		Dim MyAdomdCommand As AdomdClient.AdomdCommand
		Dim MyAdomdConnection As AdomdClient.AdomdConnection

		Dim blnIsOK As Boolean

		MyAdomdConnection = Nothing
		MyAdomdCommand = Nothing
		MyCellSet = Nothing

		Try

			MyAdomdConnection = New AdomdClient.AdomdConnection()
			' The connection string is built only while it is empty, so the first query fills it
			' in and later queries reuse it.
			blnIsOK = (Me.Connection.ConnectionString = "")
			If blnIsOK = True Then Me.Connection.BuildConnectionString()
			MyAdomdConnection.ConnectionString = Me.Connection.ConnectionString
			MyAdomdConnection.Open()

			If MyAdomdConnection.State = ConnectionState.Open Then

				MyAdomdCommand = New AdomdClient.AdomdCommand(MyMDX, MyAdomdConnection)
				MyAdomdCommand.CommandType = CommandType.Text
				' A timeout of zero lets the command wait with no time limit.
				MyAdomdCommand.CommandTimeout = 0

				MyCellSet = CType(MyAdomdCommand.ExecuteCellSet(), AdomdClient.CellSet)

			End If

		Catch ex As AdomdClient.AdomdErrorResponseException

			' Each server error code is recorded as a high-severity OLAP error wrapping the
			' exception, and the caller receives it through the ByRef argument.
			Select Case ex.ErrorCode
				Case -2001073920
					MyErrorInfo = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.OLAP_Error, ErrorInfo.ErrorSeverityEnum.High, ex, "GetCellSet")
				Case -2147217900
					MyErrorInfo = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.OLAP_Error, ErrorInfo.ErrorSeverityEnum.High, ex, "GetCellSet")
				Case Else
					MyErrorInfo = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.OLAP_Error, ErrorInfo.ErrorSeverityEnum.High, ex, "GetCellSet")
			End Select
		Catch ex As Exception
			' Any other exception is recorded with code 1000 and its message.
			MyErrorInfo = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.OLAP_Error, ErrorInfo.ErrorSeverityEnum.High, 1000, ex.Message, "GetCellSet", "GetCellSet")
		End Try

		' Neither catch rethrows, so this cleanup runs after both success and failure. The
		' connection is closed and disposed only if it is still open.
		If Not MyAdomdCommand Is Nothing Then MyAdomdCommand.Dispose()
		If Not MyAdomdConnection Is Nothing AndAlso MyAdomdConnection.State = ConnectionState.Open Then

			MyAdomdConnection.Close()
			MyAdomdConnection.Dispose()

		End If

		' Returns Nothing when the connection did not reach the open state or an exception was
		' caught.
		Return MyCellSet

	End Function

	Public Overrides Sub Execute(ByRef MyPivotData As Cydalio.Olap.Data.PivotData)
	End Sub

End Class
