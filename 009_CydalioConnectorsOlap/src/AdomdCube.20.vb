' Collects the actions defined on this cube for one coordinate by querying the ADOMD Actions
' schema rowset once per ActionCoordinateTypeEnum value. The results of all the queries go into a
' single Actions collection. It needs the database's active connection and opens it if it is
' closed.
Option Strict Off
Option Explicit On

Imports Cydalio.Connectors.Common
Imports Cydalio.Connectors.Common.Primitives
Imports Cydalio.Connectors.Common.Unit
Imports Cydalio.Connectors.Olap.Extensions
Imports Cydalio.Connectors.Olap.Primitives

Imports Microsoft.AnalysisServices.AdomdClient

Imports System.Runtime.InteropServices

Imports Cydalio.Connectors.Common.Primitives.CoreTypeDefinition

Partial Public Class AdomdCube
    Inherits Cube

    Private Function GetAllActions2005(ByVal MyCoordinate As String) As Actions

        GetAllActions2005 = Nothing

        ' Created before the Try so that the Finally block can always hand it back, even after a
        ' failure partway through.
        Dim c As Actions = New Actions(Me)
        Dim a As Action
        Dim r As DataRow

        Try
            Dim TypeEnumArray As Array
            TypeEnumArray = [Enum].GetValues(GetType(ActionCoordinateTypeEnum))

            If Not (TypeEnumArray Is Nothing) AndAlso TypeEnumArray.Length > 0 Then
                For Each Coord As ActionCoordinateTypeEnum In TypeEnumArray

                    Dim iEnum As Integer = CInt(Coord)

                    ' Seven restriction slots in Actions rowset order: catalog, schema, cube,
                    ' action name, action type, coordinate and coordinate type; Nothing leaves a
                    ' slot unrestricted.
                    Dim arr(6) As String
                    arr(0) = Database.Name
                    arr(1) = Nothing
                    arr(2) = Name
                    arr(3) = Nothing
                    arr(4) = Nothing
                    arr(5) = MyCoordinate
                    ' The restriction is passed as numeric text, so an enum member with value 3 is
                    ' sent as "3".
                    arr(6) = iEnum.ToString

                    If Database.ActiveConnection Is Nothing Then
                        ' Checked on each pass, so a missing connection returns whatever earlier
                        ' coordinate types already added.
                        Return c
                    Else
                        ' Get a DataSet containing all the Actions contained in the model.

                        Dim cn As AdomdConnection = Database.ActiveConnection

                        ' The connection is opened here but never closed by this method.
                        If cn.State = ConnectionState.Closed Then cn.Open()

                        Dim ds As DataSet = cn.GetSchemaDataSet(AdomdSchemaGuid.Actions, arr)

                        If Not (ds Is Nothing) AndAlso Not (ds.Tables Is Nothing) AndAlso ds.Tables.Count > 0 Then

                            Dim ActionTable As DataTable = ds.Tables(0)

                            If ActionTable Is Nothing OrElse ActionTable.Rows Is Nothing OrElse _
                                ActionTable.Rows.Count <= 0 Then
                                ' Sits outside the inner row loop, so it moves on to the next
                                ' coordinate type.
                                Continue For
                            End If

                            For Each r In ActionTable.Rows
                                a = New Action(Me)

                                With a
                                    .CoordinateName = MyCoordinate

                                    ' Each property is set only when nzString returns False for
                                    ' its column; otherwise the Action keeps its default.
                                    If Not nzString(r("CONTENT")) Then
                                        .Content = CStr(r("CONTENT"))
                                    End If

                                    If Not nzString(r("COORDINATE_TYPE")) Then
                                        ' The column is converted with CInt before the enum cast,
                                        ' so a value that is not numeric throws and ends the whole
                                        ' scan.
                                        .CoordinateType = CType(CInt(r("COORDINATE_TYPE")), ActionCoordinateTypeEnum)
                                    End If

                                    If Not nzString(r("ACTION_NAME")) Then
                                        .Name = CStr(r("ACTION_NAME"))
                                    End If

                                    If Not nzString(r("ACTION_CAPTION")) Then
                                        .Caption = CStr(r("ACTION_CAPTION"))
                                    End If

                                    If Not nzString(r("DESCRIPTION")) Then
                                        .Description = CStr(r("DESCRIPTION"))
                                    End If

                                    If Not nzString(r("INVOCATION")) Then
                                        .InvocationType = CType(CInt(r("INVOCATION")), ActionInvocationTypeEnum)
                                    End If

                                    If Not nzString(r("APPLICATION")) Then
                                        .ApplicationName = CStr(r("APPLICATION"))
                                    End If

                                    If Not nzString(r("ACTION_TYPE")) Then
                                        .Type = CType(CInt(r("ACTION_TYPE")), ActionTypeEnum)
                                    End If
                                End With

                                ' Rows from every coordinate type go into the same collection,
                                ' with no check for an action already added.
                                c.Add(a)
                            Next
                        End If
                    End If
                Next
            End If
        Finally

            ' Runs on every exit; an exception still reaches the caller rather than a partial list.
            GetAllActions2005 = c

        End Try

    End Function

End Class
