' Looks up the actions defined for one coordinate of this cube, using ADOMD.NET. The public
' GetActions first hands the work to a private overload, which picks the 2000 or 2005 helper by
' server type. Only if that call throws does the method fall back to reading the MDSCHEMA_ACTIONS
' schema rowset on the database's active connection, trying three restriction forms. It stops at
' the first form that yields actions, or else returns an empty Actions bound to this cube. The
' drill-through lookup returns Nothing.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common

Public Class AdomdCube
    Inherits Cube

    Public Overrides Function GetActions(MyCoordinate As String, MyCoordinateType As ActionCoordinateTypeEnum, Optional MyInvocationType As ActionInvocationTypeEnum = 0) As Actions
        Dim ResultActions As Actions

        Try
            ' The only branch is Case Else, so every server type takes the delegation path. The
            ' schema queries below run only when that call throws, because the exception is
            ' swallowed and execution falls through.
            Select Case Me.Server.ServerType

                Case Else
                    ResultActions = Me.GetActions(MyCoordinate)
                    Return ResultActions

            End Select

        Catch ex As Exception

        End Try

        ' Restrictions are keyed by MDSCHEMA_ACTIONS column name. A Nothing value leaves that
        ' column unrestricted.
        Dim MyRestrictions As New AdomdRestrictionCollection

        Dim myds As New DataSet
        Dim myActions As New Cydalio.Connectors.Olap.Actions(Me)

        Try
            With MyRestrictions
                .Add("CATALOG_NAME", Me.Database.Name)
                .Add("SCHEMA_NAME", Nothing)
                .Add("CUBE_NAME", Me.Name)
                .Add("ACTION_NAME", Nothing)
                .Add("ACTION_TYPE", Nothing)
                .Add("COORDINATE", MyCoordinate)
                .Add("COORDINATE_TYPE", CInt(MyCoordinateType))

                ' For Essbase the enum is mapped to fixed values: Interactive 1, CubeOpen 2, Batch
                ' 4. Any other enum value adds no INVOCATION restriction. For other servers the
                ' enum's integer is passed as is, except the default 0, which is left out so that
                ' every invocation type matches.
                If Me.Server.ServerType = OlapServerType.Essbase Then
                    Select Case MyInvocationType
                        Case ActionInvocationTypeEnum.Interactive
                            .Add("INVOCATION", 1)
                        Case ActionInvocationTypeEnum.CubeOpen
                            .Add("INVOCATION", 2)
                        Case ActionInvocationTypeEnum.Batch
                            .Add("INVOCATION", 4)
                    End Select
                Else
                    If MyInvocationType <> 0 Then
                        .Add("INVOCATION", CInt(MyInvocationType))
                    End If
                End If
            End With

            Dim cn As AdomdConnection

            ' Each attempt returns the empty collection here when there is no connection, so the
            ' later fallbacks do not run either.
            If Me.Database.ActiveConnection Is Nothing Then
                Return myActions
            End If

            cn = CType(Me.Database.ActiveConnection, AdomdConnection)

            ' A closed connection is opened on demand. Nothing in these methods closes it
            ' afterwards.
            If cn.State = ConnectionState.Closed Then
                cn.Open()
            End If
            myds = cn.GetSchemaDataSet("MDSCHEMA_ACTIONS", MyRestrictions)

            Dim MyTable As DataTable

            If myds IsNot Nothing AndAlso myds.Tables IsNot Nothing AndAlso myds.Tables.Count > 0 Then
                MyTable = myds.Tables(0)

                ' Exit Try skips the Count check and passes control to the next attempt.
                If MyTable Is Nothing Then Exit Try
                If MyTable.Rows Is Nothing Then Exit Try
                If MyTable.Rows.Count <= 0 Then Exit Try
            End If

            If myActions.Count > 0 Then
                Return myActions
            End If

        Catch ex As Exception

        End Try

        Try
            ' Positional restrictions follow the rowset's column order: catalog, schema, cube,
            ' action name, action type and coordinate, then two fixed values.
            Dim MyRestrictionsArray(7) As String

            MyRestrictionsArray(0) = Me.Database.Name
            MyRestrictionsArray(1) = Nothing
            MyRestrictionsArray(2) = Me.Name
            MyRestrictionsArray(3) = Nothing
            MyRestrictionsArray(4) = Nothing
            MyRestrictionsArray(5) = MyCoordinate
            MyRestrictionsArray(6) = "8"
            MyRestrictionsArray(7) = "0"

            If Me.Database.ActiveConnection Is Nothing Then
                Return myActions
            End If

            Dim acCn As AdomdConnection

            acCn = CType(Me.Database.ActiveConnection, AdomdConnection)

            If acCn.State = ConnectionState.Closed Then
                acCn.Open()
            End If

            myds = acCn.GetSchemaDataSet(AdomdSchemaGuid.Actions, MyRestrictionsArray)

            Dim MyTable As DataTable

            If myds IsNot Nothing AndAlso myds.Tables IsNot Nothing AndAlso myds.Tables.Count > 0 Then
                MyTable = myds.Tables(0)

                If MyTable Is Nothing Then Exit Try
                If MyTable.Rows Is Nothing Then Exit Try
                If MyTable.Rows.Count <= 0 Then Exit Try
            End If

            If myActions.Count > 0 Then
                Return myActions
            End If

        Catch ex As Exception

        End Try

        Try
            Dim MyTable2 As DataTable

            ' This array has seven positions and ends with the coordinate type as a decimal
            ' string. For example, an enum value whose integer is 4 becomes "4".
            Dim MyRestrictionsArray2(6) As String

            MyRestrictionsArray2(0) = Me.Database.Name
            MyRestrictionsArray2(1) = Nothing
            MyRestrictionsArray2(2) = Me.Name
            MyRestrictionsArray2(3) = Nothing
            MyRestrictionsArray2(4) = Nothing
            MyRestrictionsArray2(5) = MyCoordinate
            MyRestrictionsArray2(6) = CStr(CInt(MyCoordinateType))

            If Me.Database.ActiveConnection Is Nothing Then
                Return myActions
            End If

            Dim thisCn As AdomdConnection

            thisCn = CType(Me.Database.ActiveConnection, AdomdConnection)

            If thisCn.State = ConnectionState.Closed Then
                thisCn.Open()
            End If

            myds = thisCn.GetSchemaDataSet(AdomdSchemaGuid.Actions, MyRestrictionsArray2)

            Dim MyAction As Action

            If myds IsNot Nothing AndAlso myds.Tables IsNot Nothing AndAlso myds.Tables.Count > 0 Then
                MyTable2 = myds.Tables(0)

                If MyTable2 Is Nothing Then Exit Try
                If MyTable2.Rows Is Nothing Then Exit Try
                If MyTable2.Rows.Count <= 0 Then Exit Try

                ' Each row becomes one Action tied to this cube. Its coordinate name is the one
                ' requested, not a value read from the row.
                For Each dr As DataRow In MyTable2.Rows
                    MyAction = New Action(Me)
                    MyAction.CoordinateName = MyCoordinate

                    ' DBNull columns are skipped, so the Action keeps its default for that
                    ' property. If a column is missing, dr.Item throws. The Catch absorbs it, and
                    ' the partly filled collection is returned at the end.
                    If Not IsDBNull(dr.Item("ACTION_NAME")) Then
                        MyAction.Name = CStr(dr.Item("ACTION_NAME"))
                    End If

                    If Not IsDBNull(dr.Item("ACTION_CAPTION")) Then
                        MyAction.Caption = CStr(dr.Item("ACTION_CAPTION"))
                    End If

                    If Not IsDBNull(dr.Item("DESCRIPTION")) Then
                        MyAction.Description = CStr(dr.Item("DESCRIPTION"))
                    End If

                    If Not IsDBNull(dr.Item("CONTENT")) Then
                        MyAction.Content = CStr(dr.Item("CONTENT"))
                    End If

                    If Not IsDBNull(dr.Item("COORDINATE_TYPE")) Then
                        ' The value goes through CStr and then CInt, so both 2 and "2" give 2. A
                        ' non-numeric string throws and ends the loop with the rows added so far.
                        MyAction.CoordinateType = CInt(CStr(dr.Item("COORDINATE_TYPE")))
                    End If

                    If Not IsDBNull(dr.Item("ACTION_TYPE")) Then
                        MyAction.Type = CInt(CStr(dr.Item("ACTION_TYPE")))
                    End If

                    If Not IsDBNull(dr.Item("INVOCATION")) Then
                        MyAction.InvocationType = CInt(CStr(dr.Item("INVOCATION")))
                    End If

                    If Not IsDBNull(dr.Item("APPLICATION")) Then
                        MyAction.ApplicationName = CStr(dr.Item("APPLICATION"))
                    End If

                    myActions.Add(MyAction)
                Next
            End If

            If myActions.Count > 0 Then
                Return myActions
            End If

        Catch ex As Exception

        End Try

        ' Reached when every attempt failed or found nothing, or when the last attempt threw after
        ' adding some rows.
        Return myActions

    End Function


    ''' <summary>
    ''' Every provider type reaches Case Else, so this returns Nothing. If GetProviderType throws,
    ''' the function also ends with Nothing.
    ''' </summary>
    ''' <summary>
    ''' The provider's own lookup: the ADOMD 8.0 schema for an Analysis Services 2000 server,
    ''' the 2005 one for every other.
    ''' </summary>
    Private Overloads Function GetActions(ByVal MyCoordinate As String) As Actions
        If Me.Server.ServerType = OlapServerType.MSOLAPServer_2000 Then Return Me.GetAllActions2000(MyCoordinate)
        Return Me.GetAllActions2005(MyCoordinate)
    End Function

    Public Overrides Function GetActionsByDrillThrough(MyMembers As Cydalio.Common.Strings.CVStrings) As Actions
        Dim myActions As New Actions(Me)

        Try
            Dim pt As OlapServerType
            ' Reading Me.Server inside the Try means an exception from it is swallowed as well.
            ' The function then reaches its end without a Return and yields Nothing.
            pt = Me.Server.ServerType

            Select Case pt
                Case Else
                    Return Nothing
            End Select

        Catch ex As Exception

        End Try

    End Function

End Class
