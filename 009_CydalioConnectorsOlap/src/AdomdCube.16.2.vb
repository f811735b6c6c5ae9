' Collects the actions defined for one coordinate of this cube by querying the actions schema
' rowset over the cube's ADOMD connection, once for each value of ActionCoordinateType2000Enum.
' Two passes run the same query. The first pass sends positional restrictions with the schema
' GUID. The second sends named restrictions with the rowset name. Each returned row is copied
' column by column into a new Action. If neither pass yields an action, the method hands the
' coordinate to GetAllActions.
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdCube
    Inherits Cube
    ''' <summary>
    ''' Every Action built here gets MyCoordinate as its Coordinate, and the same string is also
    ''' sent as the COORDINATE restriction.
    ''' </summary>
    Private Function GetAllActions2000(ByVal MyCoordinate As String) As Actions
        Dim MyActions As New Actions(Me)
        Dim MyAction As Action
        Dim MyNewAction As Action

        Dim Coordinate As Integer
        Try
            Dim MyCoordinateTypeList As System.Array
            ' GetValues returns every member of the enum, so each member added to
            ' ActionCoordinateType2000Enum adds one schema query to each pass.
            MyCoordinateTypeList = System.[Enum].GetValues(GetType(ActionCoordinateType2000Enum))
            If MyCoordinateTypeList IsNot Nothing AndAlso MyCoordinateTypeList.Length > 0 Then
                For Each MyCoordinateType As Integer In MyCoordinateTypeList
                    Coordinate = CInt(MyCoordinateType)
                    ' The positional order is catalog, schema, cube, action name, action type,
                    ' coordinate and coordinate type, and a Nothing entry leaves that column
                    ' unfiltered. For example, an enum value of 3 is sent as the string "3".
                    Dim restrictions As String() = New String() {CStr(Connection.Name), Nothing, CStr(Name), Nothing, Nothing, MyCoordinate, _
                     Coordinate.ToString}
                    ' The connection is checked inside the loop. If it is missing, the actions
                    ' gathered for earlier coordinate types are returned as they are, even when
                    ' there are none, and the GetAllActions fallback is skipped.
                    If Connection.AdomdConnection Is Nothing Then
                        Return MyActions
                    End If
                    Dim MyConn As AdomdConnection = DirectCast(Connection.AdomdConnection, AdomdConnection)
                    ' The connection is opened only when it is closed, and nothing in this method
                    ' closes it again.
                    If MyConn.State = ConnectionState.Closed Then
                        MyConn.Open()
                    End If

                    ' Each coordinate type costs one server round trip, and the rows from all the
                    ' round trips accumulate in one collection.
                    Dim tbls As DataSet = MyConn.GetSchemaDataSet(AdomdSchemaGuid.Actions, restrictions)
                    If tbls IsNot Nothing AndAlso tbls.Tables IsNot Nothing AndAlso tbls.Tables.Count > 0 Then
                        Dim tbl As DataTable = tbls.Tables(0)
                        If tbl IsNot Nothing Then
                            If tbl.Rows IsNot Nothing AndAlso tbl.Rows.Count > 0 Then

                                ' A DBNull column leaves that Action property at whatever the
                                ' Action constructor set.
                                For Each row As DataRow In tbl.Rows
                                    MyAction = New Action(Me)
                                    MyAction.Coordinate = MyCoordinate
                                    If Not IsDBNull(row("ACTION_NAME")) Then
                                        MyAction.Name = CStr(row("ACTION_NAME"))
                                    End If
                                    If Not IsDBNull(row("ACTION_CAPTION")) Then
                                        MyAction.Caption = CStr(row("ACTION_CAPTION"))
                                    End If
                                    If Not IsDBNull(row("DESCRIPTION")) Then
                                        MyAction.Description = CStr(row("DESCRIPTION"))
                                    End If
                                    If Not IsDBNull(row("CONTENT")) Then
                                        MyAction.Content = CStr(row("CONTENT"))
                                    End If
                                    If Not IsDBNull(row("COORDINATE_TYPE")) Then
                                        ' A column value that is not numeric makes this
                                        ' conversion throw. That aborts the rest of the pass,
                                        ' and actions already added are discarded.
                                        MyAction.CoordinateType = CType(CStr(row("COORDINATE_TYPE")), ActionCoordinateTypeEnum)
                                    End If
                                    If Not IsDBNull(row("ACTION_TYPE")) Then
                                        ' ACTION_TYPE and INVOCATION also go through a
                                        ' string-to-enum conversion, so a non-numeric value in
                                        ' either column throws in the same way.
                                        MyAction.Type = CType(CStr(row("ACTION_TYPE")), ActionTypeEnum)
                                    End If
                                    If Not IsDBNull(row("INVOCATION")) Then
                                        MyAction.Invocation = CType(CStr(row("INVOCATION")), ActionInvocationTypeEnum)
                                    End If
                                    If Not IsDBNull(row("APPLICATION")) Then
                                        MyAction.Application = CStr(row("APPLICATION"))
                                    End If
                                    ' Nothing is checked for duplicates, so an action reported
                                    ' under more than one coordinate type is added once for each.
                                    MyActions.Add(MyAction)
                                Next row
                            End If
                        End If
                    End If
                Next MyCoordinateType
            End If
            ' The first pass returns only when it found at least one action. An exception or
            ' an empty result leads on to the second pass, which starts from an empty
            ' collection.
            If MyActions.Count > 0 Then
                Return MyActions
            End If
        Catch ex As Exception
            ' Partial results from the failed pass are dropped here, so the second pass never
            ' appends to rows the first pass had already read.
            MyActions = New Actions(Me)
        End Try
        Try
            Dim MyCoordinateTypeList As System.Array
            MyCoordinateTypeList = System.[Enum].GetValues(GetType(ActionCoordinateType2000Enum))
            If MyCoordinateTypeList IsNot Nothing AndAlso MyCoordinateTypeList.Length > 0 Then
                For Each MyCoordinateType As Integer In MyCoordinateTypeList
                    Coordinate = CInt(MyCoordinateType)
                    ' The second pass uses the same seven filters as the first, but it names them,
                    ' so the provider matches them by restriction name and not by position.
                    Dim restrictions As New AdomdRestrictionCollection

                    restrictions.Add("CATALOG_NAME", Connection.Name)
                    restrictions.Add("SCHEMA_NAME", Nothing)
                    restrictions.Add("CUBE_NAME", Name)
                    restrictions.Add("ACTION_NAME", Nothing)
                    restrictions.Add("ACTION_TYPE", Nothing)
                    restrictions.Add("COORDINATE", MyCoordinate)
                    restrictions.Add("COORDINATE_TYPE", Coordinate.ToString)

                    If Connection.AdomdConnection Is Nothing Then
                        ' As in the first pass, a missing connection returns the collection as it
                        ' stands, which may be empty, without reaching the fallback.
                        Return MyActions
                    End If
                    Dim MyConn As AdomdConnection = DirectCast(Connection.AdomdConnection, AdomdConnection)
                    If MyConn.State = ConnectionState.Closed Then
                        MyConn.Open()
                    End If

                    ' The rowset is addressed by its name string here, while the first pass used
                    ' AdomdSchemaGuid.Actions.
                    Dim tbls As DataSet = MyConn.GetSchemaDataSet("MDSCHEMA_ACTIONS", restrictions)
                    If tbls IsNot Nothing AndAlso tbls.Tables IsNot Nothing AndAlso tbls.Tables.Count > 0 Then
                        Dim tbl As DataTable = tbls.Tables(0)
                        If tbl IsNot Nothing Then
                            If tbl.Rows IsNot Nothing AndAlso tbl.Rows.Count > 0 Then

                                For Each row As DataRow In tbl.Rows
                                    MyNewAction = New Action(Me)
                                    MyNewAction.Coordinate = MyCoordinate
                                    If Not IsDBNull(row("ACTION_NAME")) Then
                                        MyNewAction.Name = CStr(row("ACTION_NAME"))
                                    End If
                                    If Not IsDBNull(row("ACTION_CAPTION")) Then
                                        MyNewAction.Caption = CStr(row("ACTION_CAPTION"))
                                    End If
                                    If Not IsDBNull(row("DESCRIPTION")) Then
                                        MyNewAction.Description = CStr(row("DESCRIPTION"))
                                    End If
                                    If Not IsDBNull(row("CONTENT")) Then
                                        MyNewAction.Content = CStr(row("CONTENT"))
                                    End If
                                    If Not IsDBNull(row("COORDINATE_TYPE")) Then
                                        MyNewAction.CoordinateType = CType(CStr(row("COORDINATE_TYPE")), ActionCoordinateTypeEnum)
                                    End If
                                    If Not IsDBNull(row("ACTION_TYPE")) Then
                                        MyNewAction.Type = CType(CStr(row("ACTION_TYPE")), ActionTypeEnum)
                                    End If
                                    If Not IsDBNull(row("INVOCATION")) Then
                                        MyNewAction.Invocation = CType(CStr(row("INVOCATION")), ActionInvocationTypeEnum)
                                    End If
                                    If Not IsDBNull(row("APPLICATION")) Then
                                        MyNewAction.Application = CStr(row("APPLICATION"))
                                    End If
                                    ' MyActions is always empty when this pass begins, so the only
                                    ' actions it can hold come from this pass.
                                    MyActions.Add(MyNewAction)
                                Next row
                            End If
                        End If
                    End If
                Next MyCoordinateType
            End If
        Catch ex As Exception
        End Try
        ' An exception in the second pass is swallowed by the empty Catch. Any actions added
        ' before the failure are kept and returned here.
        If MyActions.Count > 0 Then
            Return MyActions
        End If

        ' This is the last resort, reached only when both passes produced nothing without
        ' returning early. The result then comes entirely from GetAllActions with the same
        ' coordinate string.
        Return GetAllActions(MyCoordinate)
    End Function
End Class
