' Builds the cube's Actions list for one coordinate from the server's Actions schema rowset. It
' runs one schema query for each ActionCoordinateTypeEnum value, restricted to this cube and the
' given coordinate. Every returned row becomes a new Action in the same list. The underlying
' AdomdConnection is opened on demand and is left open afterwards.
Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports Cydalio.OlapServer.MDX.MDX.Cubes
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdCube
    Inherits Cube




#Region "Actions"
    'Get All Actions
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function GetAllActions2005(ByVal MyCoordinate As String) As Actions
        Dim Actions As New Actions(Me)
        Try
            ' Each enum value is queried separately because the restriction takes a single
            ' coordinate type, and rows from all the queries accumulate in one list.
            Dim CoordinateTypes As Array = GetType(ActionCoordinateTypeEnum).GetEnumValues
            If CoordinateTypes IsNot Nothing AndAlso CoordinateTypes.Length > 0 Then
                For Each Coordinate As Integer In CoordinateTypes
                    ' Slots follow the Actions rowset restriction order: catalog (filled from
                    ' Connection.Datasource), schema, cube, action name, action type, coordinate
                    ' and coordinate type. Coordinate is an Integer, so a type value of 1 is
                    ' passed as the text "1".
                    Dim Restriction() As String = {Connection.Datasource, Nothing, Name, Nothing, Nothing, MyCoordinate, Coordinate.ToString}
                    ' This is checked on every pass, so the list returned holds whatever was
                    ' gathered so far, which is empty on the first pass.
                    If Connection.Connection Is Nothing Then
                        Return Actions
                    End If
                    Dim mconnection As AdomdConnection = CType(Connection.Connection, AdomdConnection)
                    ' Only a closed connection is opened, and it stays open after the method ends.
                    If mconnection.State = ConnectionState.Closed Then
                        mconnection.Open()
                    End If
                    ' A missing table or an empty first table skips this coordinate type without
                    ' error.
                    Dim mds As DataSet = CType(mconnection.GetSchemaDataSet(AdomdSchemaGuid.Actions, Restriction), DataSet)
                    If Not mds Is Nothing AndAlso mds.Tables IsNot Nothing AndAlso
                                           mds.Tables.Count > 0 Then
                        Dim dt As DataTable = mds.Tables(0)
                        If Not dt Is Nothing AndAlso dt.Rows IsNot Nothing AndAlso
                                                dt.Rows.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                'Create New Action
                                Dim NewAction As New Action(Me)
                                With NewAction
                                    ' The coordinate comes from the argument rather than the row,
                                    ' so every action carries the caller's value.
                                    .Coordinate = MyCoordinate
                                    ' A column is copied only when it is not DBNull, otherwise the
                                    ' Action keeps its own default.
                                    If Not IsDBNull(dr("ACTION_NAME")) Then
                                        .Name = CStr(dr("ACTION_NAME"))
                                    End If
                                    If Not IsDBNull(dr("ACTION_CAPTION")) Then
                                        .Caption = CStr(dr("ACTION_CAPTION"))
                                    End If
                                    If Not IsDBNull(dr("DESCRIPTION")) Then
                                        .Description = CStr(dr("DESCRIPTION"))
                                    End If
                                    If Not IsDBNull(dr("CONTENT")) Then
                                        .CommandText = CStr(dr("CONTENT"))
                                    End If
                                    If Not IsDBNull(dr("COORDINATE_TYPE")) Then
                                        ' The column text is converted to the enum through its
                                        ' numeric value, so "2" maps to member value 2.
                                        ' Non-numeric text throws, and the exception ends the
                                        ' whole call.
                                        .CoordinateType = CType(CStr(dr("COORDINATE_TYPE")), ActionCoordinateTypeEnum)
                                    End If
                                    If Not IsDBNull(dr("ACTION_TYPE")) Then
                                        .ActionType = CType(CStr(dr("ACTION_TYPE")), ActionTypeEnum)
                                    End If
                                    If Not IsDBNull(dr("INVOCATION")) Then
                                        .Invocation = CType(CStr(dr("INVOCATION")), ActionInvocationTypeEnum)
                                    End If
                                    If Not IsDBNull(dr("APPLICATION")) Then
                                        .Target = CStr(dr("APPLICATION"))
                                    End If
                                    Actions.Add(NewAction)
                                End With
                            Next
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
        ' An exception is passed on to the caller rather than returning a partial list.
        Return Actions
    End Function
#End Region

End Class
