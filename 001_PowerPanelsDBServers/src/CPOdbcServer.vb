' Implements the base server's database operations over ODBC, opening a fresh OdbcConnection from
' the inherited ConnectionString on every call and disposing it before returning, so no connection
' is held between calls. Text commands, data set fills and stored procedure calls each build one
' OdbcCommand, run it, and pack row counts, result sets, non-input parameters and a success flag
' into a new PPReturn. Failures in those methods are recorded as a critical DBMS error in the
' PPReturn's LastError instead of being thrown, so callers must check it. TestDBConnection instead
' answers with a Boolean and only tries a connection when UserRegistered is set.
Imports Cydalio.Common

Public Class CPOdbcServer
    Inherits CPServer

    Private mvarConnection As System.Data.Odbc.OdbcConnection

    Friend Sub New()
    End Sub

    ''' <summary>
    ''' The Do ... Loop While False body runs once, so Exit Do on an Open state skips the False
    ''' assignment below; any other path ends at False.
    ''' </summary>
    Public Overrides Function TestDBConnection() As Boolean
        Dim functionReturnValue As Boolean = Nothing
        If UserRegistered Then
            Do
                Try
                    Using odbcConnection As New System.Data.Odbc.OdbcConnection(ConnectionString)
                        ' The handler is attached before Open so the base class's
                        ' OnConnectionStateChange sees the transition to Open.
                        AddHandler odbcConnection.StateChange, AddressOf OnConnectionStateChange
                        odbcConnection.Open()
                        If odbcConnection.State = ConnectionState.Open Then
                            functionReturnValue = True
                            Exit Do
                        End If
                    End Using
                Catch odbeEx As System.InvalidOperationException
                    Dim error_Renamed As System.InvalidOperationException = odbeEx
                Catch dbeEx As System.Data.Odbc.OdbcException
                    Dim error_Renamed As System.Data.Odbc.OdbcException = dbeEx
                End Try
                ' Reached when Open raised an InvalidOperationException or OdbcException, which
                ' are caught and discarded, or when the state was not Open; other exception types
                ' leave the method uncaught.
                functionReturnValue = False
                Exit Do
            Loop While False
        Else
            functionReturnValue = False
        End If
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Runs MyCommandText as plain SQL; RecordsAffected holds the driver's count, for example 3 for
    ''' an UPDATE that changes three rows, and stays at its default if any step throws.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal MyCommandText As String) As PPReturn
        Dim functionReturnValue As PPReturn = Nothing
        functionReturnValue = New PPReturn
        Try
            Dim odbcConnection As New System.Data.Odbc.OdbcConnection(ConnectionString)
            Try
                odbcConnection.Open()
                If odbcConnection.State = ConnectionState.Open Then
                    Dim odbcCommand As New System.Data.Odbc.OdbcCommand(MyCommandText, odbcConnection)
                    Try
                        odbcCommand.CommandType = CommandType.Text
                        functionReturnValue.RecordsAffected = odbcCommand.ExecuteNonQuery
                    Finally
                        ' The command is disposed in this inner Finally, before the outer Finally
                        ' disposes its connection, so it is released even when ExecuteNonQuery
                        ' throws.
                        If Not (odbcCommand Is Nothing) Then odbcCommand.Dispose()
                    End Try
                End If
            Finally
                If Not (odbcConnection Is Nothing) Then odbcConnection.Dispose()
            End Try
        Catch ex As Exception
            functionReturnValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Fills the PPReturn's DataSet with every result set that MyCommandText returns; the adapter
    ''' uses the connection that is already open and leaves it for the outer Finally to close.
    ''' </summary>
    Public Overrides Function ExecuteDataSet(ByVal MyCommandText As String) As PPReturn
        Dim functionReturnValue As PPReturn = Nothing
        functionReturnValue = New PPReturn
        Try
            Dim odbcConnection As New System.Data.Odbc.OdbcConnection(ConnectionString)
            Try
                odbcConnection.Open()
                If odbcConnection.State = ConnectionState.Open Then
                    Dim odbcCommand As New System.Data.Odbc.OdbcCommand(MyCommandText, odbcConnection)
                    Try
                        Dim success As Boolean = False
                        odbcCommand.CommandType = CommandType.Text
                        Dim odbcDataAdapter As New System.Data.Odbc.OdbcDataAdapter(odbcCommand)
                        Try
                            odbcDataAdapter.Fill(functionReturnValue.DataSet)
                        Finally
                            If Not (odbcDataAdapter Is Nothing) Then odbcDataAdapter.Dispose()
                        End Try
                    Finally
                        If Not (odbcCommand Is Nothing) Then odbcCommand.Dispose()
                    End Try
                End If
            Finally
                If Not (odbcConnection Is Nothing) Then odbcConnection.Dispose()
            End Try
        Catch ex As Exception
            ' Covers failures to open, execute or fill alike, so a partly filled DataSet can come
            ' back with LastError set.
            functionReturnValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try
        Return functionReturnValue
    End Function

    Public Overrides Function ExecuteNonQuery(ByVal ProcedureName As String, ByRef Parameters As System.Collections.Generic.List(Of PPParameter)) As PPReturn
        Dim functionReturnValue As PPReturn = Nothing
        functionReturnValue = New PPReturn
        Dim reader As System.Data.Odbc.OdbcDataReader = Nothing
        Try

        Catch ex As Exception
            Dim error_Renamed As Exception = ex
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Calls ProcedureName as a stored procedure, and the caller's PPParameter objects are turned
    ''' into OdbcParameters in list order.
    ''' </summary>
    Public Overrides Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As System.Collections.Generic.List(Of PPParameter)) As PPReturn
        Dim functionReturnValue As PPReturn = Nothing
        functionReturnValue = New PPReturn
        Dim reader As System.Data.Odbc.OdbcDataReader = Nothing
        Try
            Dim odbcConnection As New System.Data.Odbc.OdbcConnection(ConnectionString)
            Try
                odbcConnection.Open()
                If odbcConnection.State = ConnectionState.Open Then
                    Dim odbcCommand As New System.Data.Odbc.OdbcCommand(ProcedureName, odbcConnection)
                    Try
                        Dim success As Boolean = False
                        odbcCommand.CommandType = CommandType.StoredProcedure
                        For Each p As PPParameter In Parameters
                            Dim r2ParamterObject As System.Data.Odbc.OdbcParameter = p.GetOdbcParameter
                            ' Entries whose GetOdbcParameter returns Nothing are left out of the
                            ' command entirely.
                            If Not r2ParamterObject Is Nothing Then
                                If r2ParamterObject.ParameterName.Equals("@success") Then
                                    success = True
                                End If
                                odbcCommand.Parameters.Add(r2ParamterObject)
                                ' Output, InputOutput and ReturnValue parameters are counted and
                                ' their PPParameter objects are copied to the result, so the
                                ' caller can read them back after the call.
                                If r2ParamterObject.Direction <> ParameterDirection.Input Then
                                    functionReturnValue.ParameterCount += 1
                                    functionReturnValue.Parameters().Add(p)
                                End If
                            End If
                        Next
                        reader = odbcCommand.ExecuteReader
                        If Not reader Is Nothing Then
                            ' The open reader is handed over before RecordsAffected is read, and
                            ' the reader stays open until the @success step or the connection's
                            ' disposal.
                            functionReturnValue.PrepareDataSet(reader)
                            functionReturnValue.RecordsAffected = reader.RecordsAffected
                            If success Then
                                ' ADO.NET fills output parameter values only once the reader is
                                ' closed, so it must be closed before @success is read.
                                If reader.IsClosed = False Then reader.Close()
                                ' CType throws if the value cannot become a Boolean, for example
                                ' DBNull, and that exception is recorded in LastError by the outer
                                ' Catch.
                                functionReturnValue.IsSucess = CType(odbcCommand.Parameters("@success").Value, Boolean)
                            End If
                        End If
                    Finally
                        If Not (odbcCommand Is Nothing) Then odbcCommand.Dispose()
                    End Try
                End If
            Finally
                If Not (odbcConnection Is Nothing) Then odbcConnection.Dispose()
            End Try
        Catch ex As Exception
            functionReturnValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Keeps the base class's connection string handling unchanged for ODBC.
    ''' </summary>
    Protected Overrides Sub SetConnectString()
        MyBase.SetConnectString()
    End Sub
End Class
