' Reads ADOMD.NET schema rowsets to fill cube metadata: the hierarchies of one dimension and the
' dimensions linked to a measure group. Each routine restricts a schema query to this cube's
' unique name plus one more key, then copies non-DBNull columns into the object model. Exceptions
' are swallowed, so callers get whatever was gathered before a failure.
Imports Microsoft.AnalysisServices.AdomdClient
Public Class AdomdCube
	Inherits Cube
	''' <summary>
	''' Get the List of Hierarchies Available For Specified Dimension
	''' </summary>
	''' <returns>Hierarchies</returns>
	Private Function GetHierarchies(ByVal MyDim As Dimension) As Hierarchies
		Dim hiers As New Hierarchies
		Dim rs As AdomdRestrictionCollection = New AdomdRestrictionCollection()
		Try
			' Without a connection, no query runs and the empty collection is returned.
			If Me.Database.Connection Is Nothing Then Return hiers
			Dim cn As AdomdConnection = DirectCast(Me.Database.Connection, AdomdConnection)
			' The shared connection is opened here and stays open after return.
			If CType(cn, System.Data.IDbConnection).State = System.Data.ConnectionState.Closed Then
				cn.Open()
			End If

			rs.Add("CUBE_NAME", Me.UniqueName)

			' Together with the cube name, this limits the rowset to this dimension's hierarchies.
			rs.Add("DIMENSION_UNIQUE_NAME", MyDim.UniqueName)

			Dim dt As DataTable = DirectCast(cn.GetSchemaDataSet("MDSCHEMA_HIERARCHIES", rs).Tables(0), DataTable)
			If dt Is Nothing OrElse dt.Rows Is Nothing OrElse dt.Rows.Count <= 0 Then Return hiers
			For Each r As DataRow In dt.Rows
				Dim h As Hierarchy
				h = New Hierarchy(MyDim)

				' Columns holding DBNull are skipped, leaving the Hierarchy's existing values
				' unchanged.
				If Not IsDBNull(r("HIERARCHY_NAME")) Then
					h.Name = CStr(r("HIERARCHY_NAME"))
				End If

				If Not IsDBNull(r("HIERARCHY_UNIQUE_NAME")) Then
					h.UniqueName = CStr(r("HIERARCHY_UNIQUE_NAME"))
				End If

				If Not IsDBNull(r("HIERARCHY_CAPTION")) Then
					h.Caption = CStr(r("HIERARCHY_CAPTION"))
				End If

				If Not IsDBNull(r("DIMENSION_TYPE")) Then
					h.DimensionType = CType(CInt(r("DIMENSION_TYPE")), DimensionTypeEnum)
				End If

				If Not IsDBNull(r("HIERARCHY_CARDINALITY")) Then
					h.Cardinality = CInt(r("HIERARCHY_CARDINALITY"))
				End If

				If Not IsDBNull(r("DEFAULT_MEMBER")) Then
					h.DefaultMember = CStr(r("DEFAULT_MEMBER"))
				End If

				If Not IsDBNull(r("ALL_MEMBER")) Then
					h.AllMember = CStr(r("ALL_MEMBER"))
				End If

				If Not IsDBNull(r("STRUCTURE")) Then
					h.Structure = CInt(r("STRUCTURE"))
				End If

				If Not IsDBNull(r("IS_VIRTUAL")) Then
					h.IsVirtual = CBool(r("IS_VIRTUAL"))
				End If

				If Not IsDBNull(r("IS_READWRITE")) Then
					h.IsReadWrite = CBool(r("IS_READWRITE"))
				End If

				If Not IsDBNull(r("DIMENSION_IS_VISIBLE")) Then
					h.Visible = CBool(r("DIMENSION_IS_VISIBLE"))
				End If

				If Not IsDBNull(r("HIERARCHY_ORDINAL")) Then
					h.Ordinal = CInt(r("HIERARCHY_ORDINAL"))
				End If

				If Not IsDBNull(r("DIMENSION_IS_SHARED")) Then
					h.IsShared = CBool(r("DIMENSION_IS_SHARED"))
				End If

				' Tabular servers skip this column; reading a column the table lacks throws, and
				' the catch would end the loop early.
				If Me.Server.OlapServerType <> OlapServerType.Tabular Then
					If Not IsDBNull(r("HIERARCHY_DISPLAY_FOLDER")) Then
						h.DisplayFolder = CStr(r("HIERARCHY_DISPLAY_FOLDER"))
					End If
				End If

				hiers.Add(h)
			Next

		Catch ex As Exception
		End Try

		' Also reached after a swallowed exception, with only the hierarchies added so far.
		Return hiers

	End Function


	''' <summary>
	''' ExtractMeasureGroupDimensions
	''' </summary>
	Private Sub ExtractMeasureGroupDimensions(ByRef MyMeasureGroup As MeasureGroup)
		Try
			' Works on a copy of the shared connection, disposed when the block ends.
			Using cn As New AdomdConnection(CType(Me.Database.Connection, AdomdConnection))
				If CType(cn, System.Data.IDbConnection).State = System.Data.ConnectionState.Closed Then cn.Open()
				' If the connection is not Open, the measure group gets no dimensions.
				If CType(cn, System.Data.IDbConnection).State <> System.Data.ConnectionState.Open Then Exit Sub

				Dim dt As DataTable
				Dim rs As AdomdRestrictionCollection = New AdomdRestrictionCollection()
				rs.Add("CUBE_NAME", Me.UniqueName)

				rs.Add("MEASUREGROUP_NAME", MyMeasureGroup.UniqueName)

				dt = DirectCast(cn.GetSchemaDataSet("MDSCHEMA_MEASUREGROUP_DIMENSIONS", rs).Tables(0), DataTable)
				If dt Is Nothing OrElse dt.Rows Is Nothing OrElse dt.Rows.Count <= 0 Then Exit Sub
				For Each r As DataRow In dt.Rows
					Dim dname As String = String.Empty
					Dim [dim] As Dimension = Nothing

					If Not IsDBNull(r("DIMENSION_UNIQUE_NAME")) Then
						dname = TryCast(r("DIMENSION_UNIQUE_NAME"), String)
					End If

					If Not String.IsNullOrEmpty(dname) Then
						' Matching is by unique name against mvarDimensions, so that collection
						' must be filled before this runs.
						[dim] = DirectCast(mvarDimensions(dname), Dimension)
						MyMeasureGroup.Dimensions.Add([dim])
					End If

					' Rows with an empty name or no matching dimension skip the fact flag.
					If [dim] Is Nothing Then
						Continue For
					End If
					If Not IsDBNull(r("DIMENSION_IS_FACT_DIMENSION")) Then
						[dim].IsFact = CBool(r("DIMENSION_IS_FACT_DIMENSION"))
					End If
				Next
			End Using

		Catch ex As Exception
		End Try

	End Sub

End Class
