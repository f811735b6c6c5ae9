' Looks up the actions defined for one cube coordinate by querying the server's actions schema
' rowset over the database's active connection, once for each value of
' ActionCoordinateType2000Enum, and turning each returned row into an Action. Two forms of the
' query are tried in turn, first positional string restrictions and then a named restriction
' collection, and GetAllActions2005 is used when neither produces a row. A closed connection is
' opened on demand and is left open afterwards.
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Data.OleDb
Imports Cydalio.Connectors.Olap.CoordinateTypes
Imports System.Runtime.InteropServices

Partial Public Class AdomdCube
	Inherits Cube

#Region "OLAP 2000 (ADOMD 8.0) sub-routines"
	''' <summary>
	''' Returns the cube's actions for one coordinate. It tries positional restrictions first, then
	''' named ones, then the 2005 lookup. Errors in its own two passes are swallowed; an error in the 2005
	''' lookup reaches the caller.
	''' </summary>
	Private Function GetAllActions2000(ByVal MyCoordinate As String) As Actions
		' Holds the final answer: either the rows collected here or the result of the 2005 lookup.
		Dim RetVal1 As Actions

		'Check adomd 2000 actions
		Dim RetVal2 As Actions = New Actions(Me)

		Try
			Dim MyCoord As Array
			' Each enum value is read as an Integer, and its decimal text becomes the seventh
			' restriction, so one schema query is sent per coordinate type.
			MyCoord = System.Enum.GetValues(GetType(ActionCoordinateType2000Enum))
			If Not (MyCoord Is Nothing OrElse MyCoord.Length <= 0) Then
				For Each CoordType As Integer In MyCoord
					' Seven slots, indices 0 to 6, in the same order as the names the second pass
					' uses: catalog, schema, cube, action name, action type, coordinate,
					' coordinate type.
					Dim MyRestrictions(6) As String
					MyRestrictions(0) = Me.Database.Name
					MyRestrictions(1) = Nothing
					MyRestrictions(2) = Me.Name
					MyRestrictions(3) = Nothing
					MyRestrictions(4) = Nothing
					MyRestrictions(5) = MyCoordinate
					MyRestrictions(6) = CoordType.ToString

					' A missing connection returns whatever earlier coordinate types already
					' added, possibly an empty list, and skips the second pass and the 2005 lookup
					' entirely.
					If Me.Database.ActiveConnection Is Nothing Then
						Return RetVal2
					End If
					Dim cnnMydb As AdomdConnection = Me.Database.ActiveConnection
					' Only the Closed state triggers Open; in any other state the query runs on
					' the connection as it is.
					If (cnnMydb.State = ConnectionState.Closed) Then
						cnnMydb.Open()
					End If

					' Rows from every coordinate type build up in RetVal2 with no de-duplication,
					' so an action returned for several types is added several times.
					Dim MyDataSet As DataSet = cnnMydb.GetSchemaDataSet(AdomdSchemaGuid.Actions, MyRestrictions)

					If Not (MyDataSet Is Nothing OrElse MyDataSet.Tables Is Nothing OrElse MyDataSet.Tables.Count <= 0) Then

						Dim MyTable As DataTable = MyDataSet.Tables(0)
						If Not (MyTable Is Nothing OrElse MyTable.Rows Is Nothing OrElse MyTable.Rows.Count <= 0) Then

							For Each MyRow As DataRow In MyTable.Rows

								Dim MyAction As Action
								MyAction = New Action(Me)
								MyAction.CoordinateName = MyCoordinate
								' A DBNull column is skipped, so that property keeps whatever
								' value the Action constructor gave it.
								If Not (IsDBNull(MyRow("ACTION_NAME"))) Then

									MyAction.Name = MyRow("ACTION_NAME")
								End If

								If Not (IsDBNull(MyRow("ACTION_CAPTION"))) Then

									MyAction.Caption = MyRow("ACTION_CAPTION")
								End If

								If Not (IsDBNull(MyRow("DESCRIPTION"))) Then

									MyAction.Description = MyRow("DESCRIPTION")
								End If

								If Not (IsDBNull(MyRow("CONTENT"))) Then

									MyAction.Content = MyRow("CONTENT")
								End If

								If Not (IsDBNull(MyRow("COORDINATE_TYPE"))) Then

									' A value that CType cannot convert throws here; the Catch
									' then ends the whole first pass.
									MyAction.CoordinateType = CType(MyRow("COORDINATE_TYPE"), ActionCoordinateTypeEnum)
								End If

								If Not (IsDBNull(MyRow("ACTION_TYPE"))) Then

									MyAction.Type = CType(MyRow("ACTION_TYPE"), ActionTypeEnum)
								End If

								If Not (IsDBNull(MyRow("INVOCATION"))) Then

									MyAction.InvocationType = CType(MyRow("INVOCATION"), ActionInvocationTypeEnum)
								End If

								If Not (IsDBNull(MyRow("APPLICATION"))) Then

									MyAction.ApplicationName = MyRow("APPLICATION")
								End If
								RetVal2.Add(MyAction)

							Next

						End If
					End If
				Next

			End If
			' A pass that finished without error but found no rows falls through to the second
			' pass.
			If RetVal2.Count > 0 Then
				Return RetVal2
			End If

		Catch ex As Exception
			RetVal2 = New Actions(Me)
		End Try
		' This runs only when the first pass found nothing or threw. Rows the first pass added
		' before throwing are discarded, so this pass starts from an empty list.
		Try

			Dim MyCoord As Array
			MyCoord = System.Enum.GetValues(GetType(ActionCoordinateType2000Enum))
			If Not (MyCoord Is Nothing OrElse MyCoord.Length <= 0) Then
				For Each CoordType As Integer In MyCoord
					' The same seven restrictions as the first pass, passed by column name instead
					' of by position.
					Dim MyRestrictions As AdomdRestrictionCollection = New AdomdRestrictionCollection
					MyRestrictions.Add("CATALOG_NAME", Me.Database.Name)
					MyRestrictions.Add("SCHEMA_NAME", Nothing)
					MyRestrictions.Add("CUBE_NAME", Me.Name)
					MyRestrictions.Add("ACTION_NAME", Nothing)
					MyRestrictions.Add("ACTION_TYPE", Nothing)
					MyRestrictions.Add("COORDINATE", MyCoordinate)
					MyRestrictions.Add("COORDINATE_TYPE", CoordType.ToString)

					If Me.Database.ActiveConnection Is Nothing Then
						Return RetVal2
					End If
					Dim cnnMydb As AdomdConnection = Me.Database.ActiveConnection
					If (cnnMydb.State = ConnectionState.Closed) Then
						cnnMydb.Open()
					End If

					'We can't use the shortcut function here because we need to pass a restriction collection
					Dim MyDataSet As DataSet = cnnMydb.GetSchemaDataSet("MDSCHEMA_ACTIONS", MyRestrictions)

					If Not (MyDataSet Is Nothing OrElse MyDataSet.Tables Is Nothing OrElse MyDataSet.Tables.Count <= 0) Then

						Dim MyTable As DataTable = MyDataSet.Tables(0)
						If Not (MyTable Is Nothing OrElse MyTable.Rows Is Nothing OrElse MyTable.Rows.Count <= 0) Then

							For Each MyRow As DataRow In MyTable.Rows

								Dim MyAC As Action
								MyAC = New Action(Me)
								MyAC.CoordinateName = MyCoordinate
								If Not (IsDBNull(MyRow("ACTION_NAME"))) Then

									MyAC.Name = MyRow("ACTION_NAME")
								End If

								If Not (IsDBNull(MyRow("ACTION_CAPTION"))) Then

									MyAC.Caption = MyRow("ACTION_CAPTION")
								End If

								If Not (IsDBNull(MyRow("DESCRIPTION"))) Then

									MyAC.Description = MyRow("DESCRIPTION")
								End If

								If Not (IsDBNull(MyRow("CONTENT"))) Then

									MyAC.Content = MyRow("CONTENT")
								End If

								If Not (IsDBNull(MyRow("COORDINATE_TYPE"))) Then

									MyAC.CoordinateType = CType(MyRow("COORDINATE_TYPE"), ActionCoordinateTypeEnum)
								End If

								If Not (IsDBNull(MyRow("ACTION_TYPE"))) Then

									MyAC.Type = CType(MyRow("ACTION_TYPE"), ActionTypeEnum)
								End If

								If Not (IsDBNull(MyRow("INVOCATION"))) Then

									MyAC.InvocationType = CType(MyRow("INVOCATION"), ActionInvocationTypeEnum)
								End If

								If Not (IsDBNull(MyRow("APPLICATION"))) Then

									MyAC.ApplicationName = MyRow("APPLICATION")
								End If

								RetVal2.Add(MyAC)

							Next

						End If
					End If
				Next

			End If


		Catch ex As Exception
		End Try
		' The 2005 lookup is reached only when both passes produced no rows.
		If RetVal2.Count <= 0 Then
			RetVal1 = Me.GetAllActions2005(MyCoordinate)
		Else
			' Unlike the first pass, rows the second pass added before an error are kept, so a
			' partial list can be returned here.
			RetVal1 = RetVal2
		End If
		Return RetVal1
	End Function
#End Region

End Class
