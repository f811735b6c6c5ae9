' Runs an MDX query on the cube's database and returns its cell set, or Nothing if the connection
' does not open or an error occurs. Errors are not thrown; they are reported through the optional
' error argument.
Imports Cydalio.OlapServer
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Config

Partial Public Class AdomdCube
    Inherits Cube

    Private Function GetCellSet(ByVal MyMDX As String, ByRef MyConnection As AdomdConnection, Optional ByRef MyErrorInfo As ApplicationError = Nothing) As CellSet

        ' The new connection is returned through this ByRef argument and is not closed here, so
        ' the caller must close it.
        MyConnection = Nothing
        Dim MyAdomdCommand As AdomdCommand = Nothing
        GetCellSet = Nothing

        Try

            MyConnection = New AdomdConnection
            ' An empty connection string is filled in before first use.
            If Me.Database.ConnectionString = "" Then
                Me.Database.SetCurrentDatabaseConnectString()
            End If

            MyConnection.ConnectionString = Me.Database.ConnectionString

            Call MyConnection.Open()
            ' 1 is ConnectionState.Open; otherwise Nothing is returned with no error set.
            If MyConnection.State = 1 Then

                MyAdomdCommand = New AdomdCommand(MyMDX, MyConnection)
                With MyAdomdCommand
                    .CommandType = CommandType.Text
                    ' Zero removes the time limit on the query.
                    .CommandTimeout = 0
                    GetCellSet = .ExecuteCellSet
                End With
            End If

        Catch ex As Microsoft.AnalysisServices.AdomdClient.AdomdErrorResponseException

            Dim MyAdomdException As Microsoft.AnalysisServices.AdomdClient.AdomdErrorResponseException = ex

            ' Every case builds the same error record from the exception.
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
        ' The command is disposed on success and failure alike.
        If MyAdomdCommand Is Nothing = False Then
            MyAdomdCommand.Dispose()
        End If
    End Function

End Class
