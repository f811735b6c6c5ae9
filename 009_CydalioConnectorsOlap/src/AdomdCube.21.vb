' Retrieves the actions defined for one coordinate of this cube over an ADOMD connection, as part
' of the AdomdCube class. GetActions tries several sources in turn and returns the first non-empty
' Actions collection. It first tries the one-argument GetActions or GetSchemaActions, chosen by
' server type, then up to three MDSCHEMA_ACTIONS schema queries. Each attempt swallows its own
' exceptions, so a failure only moves control on to the next attempt. All attempts share the
' parent database's CurrentConnection, which is opened on demand and not closed here, and they
' share one Actns collection that is returned when nothing else is.
Option Explicit On
Option Strict On
Option Infer Off

Imports ADOMD = Microsoft.AnalysisServices.AdomdClient
Imports System.ComponentModel


Imports Cydalio.Common




Partial Public Class AdomdCube
    Inherits Cube


    '--------------------------------------------------
    'GetActions
    ' 
    ' DESCRIPTION:     Retrieves all defined actions in the instance of Cube.
    '
    ' PARAMETERS:      MyCoordinate as String
    '                  MyCoordinateType As ActionCoordinateTypeEnum
    '                  Optional MyInvokationType as ActionInvokationTypeEnum  = Any
    '
    ' RETURNS:         Actions collection
    '
    ' PUBLISHED:       Yes
    ' OVERLOADED:      No
    '---------------------------------------------------
    Overrides Function GetActions(ByVal MyCoordinate As String, ByVal MyCoordinateType As ActionCoordinateTypeEnum, _
       Optional ByVal MyInvocationType As ActionInvocationTypeEnum = ActionInvocationTypeEnum.Any) As Actions

        Dim thisAction As Action
        Dim Actns As Actions
        Dim Ds As DataSet
        Dim CS As ADOMD.AdomdRestrictionCollection
        Dim Restrictions() As String
        Dim ActionRestrictions() As String
        Dim MemberRestrictions() As String

        Try
            Dim nv As Actions
            ' Analysis Services servers use the one-argument overload and other servers use
            ' GetSchemaActions. Only a non-empty result ends the search here: Nothing, an empty
            ' collection or any exception falls through to the schema queries.
            If (Me.Parent.OlapServerNM = OlapServerType.AnalysisServices) Then
                nv = Me.GetActions(MyCoordinate)
            Else
                nv = Me.GetSchemaActions(MyCoordinate)
            End If
            If nv IsNot Nothing AndAlso nv.Count > 0 Then Return nv
        Catch Ex As Exception


        End Try

        ' Actns is created once and shared by the three schema attempts below, and it is the value
        ' returned on every later exit.
        CS = New ADOMD.AdomdRestrictionCollection
        Ds = New DataSet
        Actns = New Actions(Me)

        Try
            '*** SET RESTICTION COLLECTION
            CS.Add("CATALOG_NAME", Me.ParentDatabase.Name)
            ' A Nothing restriction leaves that column unfiltered, so schema, action name and
            ' action type match anything.
            CS.Add("SCHEMA_NAME", Nothing)
            CS.Add("CUBE_NAME", Me.Name)
            CS.Add("ACTION_NAME", Nothing)
            CS.Add("ACTION_TYPE", Nothing)
            CS.Add("COORDINATE", MyCoordinate)
            ' CStr of an enum yields its underlying number as text, so the coordinate type is sent
            ' as a numeric string.
            CS.Add("COORDINATE_TYPE", CStr(MyCoordinateType))

            ' On Analysis Services the invocation enum is mapped to the fixed codes 1, 2 and 4, so
            ' InteractiveAction is sent as "2". Any matches no Case and adds no INVOCATION
            ' restriction. Other servers receive the enum's own numeric value unless it is Any.
            If Me.Parent.OlapServerNM = OlapServerType.AnalysisServices Then
                Select Case MyInvocationType
                    Case ActionInvocationTypeEnum.BatchAction
                        CS.Add("INVOCATION", CStr(1))

                    Case ActionInvocationTypeEnum.InteractiveAction
                        CS.Add("INVOCATION", CStr(2))

                    Case ActionInvocationTypeEnum.NonInteractiveAction
                        CS.Add("INVOCATION", CStr(4))

                End Select
            ElseIf MyInvocationType <> ActionInvocationTypeEnum.Any Then
                CS.Add("INVOCATION", CStr(MyInvocationType))
            End If

            ' Without a connection the method returns the empty collection at once and skips every
            ' later attempt.
            If Me.ParentDatabase.CurrentConnection Is Nothing Then Return Actns

            ' CType throws if the connection is not an AdomdConnection, and the Catch below turns
            ' that into a move to the next attempt.
            Dim Adomdconn As ADOMD.AdomdConnection = CType(Me.ParentDatabase.CurrentConnection, ADOMD.AdomdConnection)

            ' The connection is opened only if closed and is left open afterwards.
            If Adomdconn.State = ConnectionState.Closed Then

                Adomdconn.Open()

            End If

            ' This attempt uses the named schema with keyed restrictions; the two later attempts
            ' use the schema GUID with positional string arrays.
            Ds = Adomdconn.GetSchemaDataSet("MDSCHEMA_ACTIONS", CS)

            ' Exit Try leaves the block when the first table is missing or has no rows, so control
            ' passes straight to the next attempt.
            If Not Ds Is Nothing AndAlso Not Ds.Tables Is Nothing AndAlso Ds.Tables.Count > 0 Then
                Dim ActionTable As DataTable = Ds.Tables(0)
                If ActionTable Is Nothing Then Exit Try
                If ActionTable.Rows Is Nothing Then Exit Try
                If ActionTable.Rows.Count <= 0 Then Exit Try
            End If

            ' Returning only on a non-empty collection lets an empty result continue to the next
            ' attempt.
            If Actns.Count > 0 Then

                Return Actns

            End If

        Catch ex As Exception

        End Try

        Try
            ' ReDim Restrictions(7) gives eight slots, indices 0 to 7. They follow the same order
            ' as the keyed names above: catalog, schema, cube, action name, action type,
            ' coordinate, coordinate type, invocation.
            ReDim Restrictions(7)
            Restrictions(0) = Me.ParentDatabase.Name
            Restrictions(1) = Nothing
            Restrictions(2) = Me.Name
            Restrictions(3) = Nothing
            Restrictions(4) = Nothing
            Restrictions(5) = MyCoordinate
            ' This attempt ignores the caller's coordinate type and invocation type and sends the
            ' fixed values "8" and "0" in those slots.
            Restrictions(6) = (8).ToString()
            Restrictions(7) = "0"
            ActionRestrictions = Restrictions

            If Me.ParentDatabase.CurrentConnection Is Nothing Then Return Actns

            Dim Adomdconn As ADOMD.AdomdConnection = CType(Me.ParentDatabase.CurrentConnection, ADOMD.AdomdConnection)

            If Adomdconn.State = ConnectionState.Closed Then

                Adomdconn.Open()

            End If

            Ds = Adomdconn.GetSchemaDataSet(ADOMD.AdomdSchemaGuid.Actions, ActionRestrictions)

            If Not Ds Is Nothing AndAlso Not Ds.Tables Is Nothing AndAlso Ds.Tables.Count > 0 Then
                Dim ActionTable As DataTable = Ds.Tables(0)
                If ActionTable Is Nothing Then Exit Try
                If ActionTable.Rows Is Nothing Then Exit Try
                If ActionTable.Rows.Count <= 0 Then Exit Try
            End If

            If Actns.Count > 0 Then

                Return Actns

            End If

        Catch ex As Exception

        End Try

        ' The third attempt restricts by the caller's coordinate type and invocation type.
        ' It is the only attempt that copies rows into Actions.
        Try
            ' ReDim without Preserve discards the previous array, so every slot is rebuilt for
            ' this attempt.
            ReDim Restrictions(7)
            Restrictions(0) = Me.ParentDatabase.Name
            Restrictions(1) = Nothing
            Restrictions(2) = Me.Name
            Restrictions(3) = Nothing
            Restrictions(4) = Nothing
            Restrictions(5) = MyCoordinate
            Restrictions(6) = CStr(MyCoordinateType)
            ' Slot 7 starts as Nothing, so Any, or an invocation type with no Case, leaves
            ' invocation unfiltered.
            Restrictions(7) = Nothing
            ' This uses the same mapping as the keyed collection, so BatchAction on Analysis
            ' Services puts "1" in slot 7.
            If Me.Parent.OlapServerNM = OlapServerType.AnalysisServices Then
                Select Case MyInvocationType
                    Case ActionInvocationTypeEnum.BatchAction
                        Restrictions(7) = CStr(1)
                    Case ActionInvocationTypeEnum.InteractiveAction
                        Restrictions(7) = CStr(2)
                    Case ActionInvocationTypeEnum.NonInteractiveAction
                        Restrictions(7) = CStr(4)
                End Select
            ElseIf MyInvocationType <> ActionInvocationTypeEnum.Any Then
                Restrictions(7) = CStr(MyInvocationType)
            End If
            MemberRestrictions = Restrictions

            If Me.ParentDatabase.CurrentConnection Is Nothing Then Return Actns

            Dim Adomdconn As ADOMD.AdomdConnection = CType(Me.ParentDatabase.CurrentConnection, ADOMD.AdomdConnection)
            If Adomdconn.State = ConnectionState.Closed Then

                Adomdconn.Open()

            End If

            Ds = Adomdconn.GetSchemaDataSet(ADOMD.AdomdSchemaGuid.Actions, MemberRestrictions)

            If Not Ds Is Nothing AndAlso Not Ds.Tables Is Nothing AndAlso Ds.Tables.Count > 0 Then
                Dim ActionTable As DataTable = Ds.Tables(0)
                If ActionTable Is Nothing Then Exit Try
                If ActionTable.Rows Is Nothing Then Exit Try
                If ActionTable.Rows.Count <= 0 Then Exit Try

                ' One Action is built per row. A column is copied only when it is not DBNull, so
                ' an absent value leaves that property as the constructor set it.
                For Each row As DataRow In ActionTable.Rows
                    thisAction = New Action(Me)
                    ' Coordinate is taken from the argument, not from the row.
                    thisAction.Coordinate = MyCoordinate

                    If row.IsNull("ACTION_NAME") = False Then
                        thisAction.Name = CStr(row.Item("ACTION_NAME"))

                    End If
                    If row.IsNull("ACTION_CAPTION") = False Then
                        thisAction.Caption = CStr(row.Item("ACTION_CAPTION"))

                    End If
                    If row.IsNull("DESCRIPTION") = False Then
                        thisAction.Description = CStr(row.Item("DESCRIPTION"))

                    End If
                    If row.IsNull("CONTENT") = False Then
                        thisAction.Content = CStr(row.Item("CONTENT"))

                    End If
                    If row.IsNull("COORDINATE_TYPE") = False Then
                        thisAction.CoordinateType = CType(row.Item("COORDINATE_TYPE"), ActionCoordinateTypeEnum)

                    End If
                    If row.IsNull("ACTION_TYPE") = False Then
                        ' ACTION_TYPE passes through CInt before the enum conversion.
                        thisAction.ActionType = CType(CInt(row.Item("ACTION_TYPE")), ActionTypeEnum)

                    End If
                    ' INVOCATION is converted straight to ActionInvocationTypeEnum, without
                    ' reversing the 1/2/4 mapping used for the restriction.
                    If row.IsNull("INVOCATION") = False Then
                        thisAction.InvocationType = CType(row("INVOCATION"), ActionInvocationTypeEnum)

                    End If
                    If row.IsNull("APPLICATION") = False Then
                        thisAction.Application = CStr(row.Item("APPLICATION"))

                    End If

                    Actns.Add(thisAction)

                Next
            End If

            ' The method returns as soon as any row was added. An empty collection falls through
            ' to the label below, which returns it anyway.
            If Actns.Count > 0 Then
                Return Actns

            End If


        Catch ex As Exception
            ' An exception partway through the loop jumps to the label with the rows added so far,
            ' so the caller can receive a partial collection.
            GoTo Err_Handler

        End Try


Err_Handler:


        ' Assigning to the function name sets the return value. This is the exit for an empty
        ' final query or an exception during it.
        GetActions = Actns


    End Function


End Class
