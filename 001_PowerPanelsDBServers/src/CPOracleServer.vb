' Runs SQL text and stored procedures against Oracle through System.Data.OracleClient, as the
' Oracle form of CPServer. Each call opens its own connection from the inherited ConnectionString,
' runs one command, and disposes the command and then the connection in nested Finally blocks.
' Results go back in a new PPReturn: affected rows, a filled DataSet, returned parameters or a
' LastError. Apart from the inherited connection string and UserRegistered, the calls share no
' state, so they can be made in any order.
Option Explicit On
Option Strict On
Imports System.Data.OracleClient

Public NotInheritable Class CPOracleServer
    Inherits CPServer


    ''' <summary>
    ''' Being Friend, this constructor lets only code in the same assembly create instances.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Returns False without touching the database when UserRegistered is false. It also returns
    ''' False when Open fails with InvalidOperationException or OracleException. Any other exception
    ''' type is not caught here and reaches the caller.
    ''' </summary>
    Public Overrides Function TestDBConnection() As Boolean
        Dim lb_LogMode As Boolean = False
        If Not UserRegistered Then Return False
        Try
            Dim MyConn As OracleConnection = New OracleConnection(ConnectionString)
            ' State changes raised while opening and disposing the connection are passed to
            ' OnConnectionStateChange.
            AddHandler MyConn.StateChange, New System.Data.StateChangeEventHandler(AddressOf OnConnectionStateChange)
            Try
                MyConn.Open()
                If MyConn.State = ConnectionState.Open Then
                    ' The Finally still runs on this Return, so the connection is disposed before
                    ' True reaches the caller.
                    Return True
                End If
            Finally
                MyConn.Dispose()
                RemoveHandler MyConn.StateChange, New System.Data.StateChangeEventHandler(AddressOf OnConnectionStateChange)
            End Try
        Catch MyException As InvalidOperationException
        Catch MyException As OracleException
        End Try
        ' Reached when the connection never reported Open, or when one of the two caught exception
        ' types was thrown.
        Return False
    End Function

    ''' <summary>
    ''' If the connection opens but does not report Open, the caller gets a default PPReturn with no
    ''' LastError and no command run.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal MyCommandText As String) As PPReturn
        Dim lb_LogMode As Boolean = False
        Dim MyPPReturn As PPReturn
        Dim MyConn As OracleConnection
        Dim MyCmd As OracleCommand

        MyPPReturn = New PPReturn
        Try
            MyConn = New OracleConnection(ConnectionString)
            Try
                MyConn.Open()
                If MyConn.State = ConnectionState.Open Then
                    MyCmd = New OracleCommand(MyCommandText, MyConn)
                    Try
                        MyCmd.CommandType = CommandType.Text
                        ' ADO.NET gives the row count for INSERT, UPDATE and DELETE, and -1 for
                        ' most other statements.
                        MyPPReturn.RecordsAffected = MyCmd.ExecuteNonQuery()
                    Finally
                        If Not MyCmd Is Nothing Then MyCmd.Dispose()
                    End Try
                End If
            Finally
                If Not MyConn Is Nothing Then MyConn.Dispose()
            End Try
        Catch MyException As System.Exception
            ' Failures in opening, executing or disposing all end up here. They are wrapped as a
            ' Critical DBMSError tagged with the runtime class name, "CPOracleServer".
            MyPPReturn.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, MyException, Me.GetType.Name)
        End Try
        Return MyPPReturn
    End Function

    ''' <summary>
    ''' Reads the rows of a text query into MyPPReturn.DataSet through an OracleDataAdapter that
    ''' uses the connection already opened here.
    ''' </summary>
    Public Overrides Function ExecuteDataSet(ByVal MyCommandText As String) As PPReturn
        Dim lb_LogMode As Boolean = True
        Dim MyPPReturn As PPReturn
        Dim MyConn As OracleConnection
        Dim MyCmd As OracleCommand

        MyPPReturn = New PPReturn
        Try
            MyConn = New OracleConnection(ConnectionString)
            Try
                MyConn.Open()
                If MyConn.State = ConnectionState.Open Then
                    MyCmd = New OracleCommand(MyCommandText, MyConn)
                    Try
                        Dim myTrans As Boolean = False
                        MyCmd.CommandType = CommandType.Text
                        Dim da As OracleDataAdapter = New OracleDataAdapter(MyCmd)
                        Try
                            ' Fill leaves an already-open connection open. Its first result set
                            ' becomes a table named "Table", and any further result sets become
                            ' "Table1", "Table2" and so on.
                            da.Fill(MyPPReturn.DataSet)
                        Finally
                            If Not da Is Nothing Then da.Dispose()
                        End Try
                    Finally
                        If Not MyCmd Is Nothing Then MyCmd.Dispose()
                    End Try
                End If
            Finally
                If Not MyConn Is Nothing Then MyConn.Dispose()
            End Try
        Catch MyException As System.Exception
            MyPPReturn.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, MyException, Me.GetType.Name)
        End Try
        Return MyPPReturn
    End Function

    Public Overrides Function ExecuteNonQuery(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn
        Dim MyPPReturn As PPReturn
        Dim ParameterCount As Integer = 1

        MyPPReturn = New PPReturn
        Dim MyDataReader As OracleDataReader = Nothing
        Try

        Catch MyException As System.Exception
        End Try
        Return MyPPReturn
    End Function

    ''' <summary>
    ''' Runs the stored procedure named ProcedureName, binding the Oracle parameter that each
    ''' PPParameter supplies. Every bound parameter whose direction is not Input is copied into the
    ''' PPReturn. The list is passed ByRef but is never reassigned.
    ''' </summary>
    Public Overrides Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn
        Dim MyConn As OracleConnection
        Dim MyCmd As OracleCommand
        Dim MyParameter As PPParameter
        Dim MyOracleParameter As OracleParameter
        Dim MyPPReturn As PPReturn
        Dim ParameterCount As Integer = 0

        MyPPReturn = New PPReturn
        Dim MyDataReader As OracleDataReader = Nothing
        ' Every exception is absorbed into LastError, so callers judge success from the contents
        ' of the returned PPReturn.
        Try
            MyConn = New OracleConnection(Me.ConnectionString)
            Try
                MyConn.Open()
                If MyConn.State = ConnectionState.Open Then
                    MyCmd = New OracleCommand(ProcedureName, MyConn)
                    Try
                        Dim lb_Success As Boolean = False
                        MyCmd.CommandType = CommandType.StoredProcedure
                        For Each MyParameter In Parameters
                            ' A PPParameter whose GetOracleParameter gives Nothing is skipped
                            ' completely: it is not bound and not counted.
                            MyOracleParameter = CType(MyParameter.GetOracleParameter(), OracleParameter)
                            If Not MyOracleParameter Is Nothing Then
                                ' The name must equal "@success" exactly, including case. Example:
                                ' one Input, one Output and one InputOutput "@success" give
                                ' ParameterCount 2, with lb_Success True.
                                If MyOracleParameter.ParameterName.Equals("@success") Then
                                    lb_Success = True
                                End If
                                MyCmd.Parameters.Add(MyOracleParameter)
                                If MyOracleParameter.Direction <> ParameterDirection.Input Then
                                    MyPPReturn.ParameterCount += 1
                                    MyPPReturn.Parameters.Add(MyParameter)
                                End If
                            End If
                        Next

                        ' The reader is handed to PrepareDataSet before RecordsAffected is read
                        ' from it.
                        MyDataReader = CType(MyCmd.ExecuteReader(), OracleDataReader)
                        If Not MyDataReader Is Nothing Then
                            MyPPReturn.PrepareDataSet(MyDataReader)
                            MyPPReturn.RecordsAffected = MyDataReader.RecordsAffected
                            If lb_Success Then
                                ' Output parameter values are filled in only after the reader
                                ' closes, so the reader must be closed before @success can be
                                ' read.
                                If Not MyDataReader.IsClosed Then
                                    MyDataReader.Close()
                                End If
                                ' A DBNull value would make CBool throw, and that exception is
                                ' recorded as LastError. When no "@success" parameter was bound,
                                ' IsSucess keeps its default.
                                MyPPReturn.IsSucess = CBool(MyCmd.Parameters("@success").Value)

                            End If

                        End If
                    Finally
                        If Not MyCmd Is Nothing Then MyCmd.Dispose()
                    End Try
                End If
            Finally
                If Not MyConn Is Nothing Then MyConn.Dispose()
            End Try
        Catch MyException As System.Exception
            ' Wraps the exception in the same way as the other methods, so callers check LastError
            ' rather than catching exceptions.
            MyPPReturn.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, MyException, Me.GetType.Name)
        End Try
        Return MyPPReturn

    End Function

End Class
