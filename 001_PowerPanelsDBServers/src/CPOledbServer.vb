' Runs SQL text and stored procedures against an OLE DB data source on top of the CPServer base,
' with each executing call opening its own connection from ConnectionString and disposing it
' before it returns. SetConnectString, which overrides the base, composes mvarConnectionString
' from the selected provider, server name, URL and credentials. Outcomes travel back in a
' PPReturn: a row count, filled DataSet, returned parameters and success flag when the call works,
' or an ApplicationError in LastError when an exception is caught. TestDBConnection reports only a
' Boolean and first requires UserRegistered to be true.
Imports System.Data.OleDb


Public Class CPOledbServer
    Inherits PowerPanels.DBServers.CPServer

    Dim mvarConnection As OleDbConnection

    ''' <summary>
    ''' Friend limits construction to code in the same assembly; the body only runs the base
    ''' constructor.
    ''' </summary>
    Friend Sub New()
        MyBase.New()

    End Sub


#Region "Excution"

    ''' <summary>
    ''' Returns True only when UserRegistered is set and a throwaway connection reaches the Open
    ''' state; the connection is disposed either way, so the caller learns that the source is
    ''' reachable but gets nothing to reuse.
    ''' </summary>
    Public Overrides Function TestDBConnection() As Boolean
        Dim mvarTestConn As OleDbConnection
        Dim connStatus As Boolean
        If Not Me.UserRegistered Then
            Return False
        End If
        Try
            mvarTestConn = New OleDbConnection(Me.ConnectionString)
            ' The handler is attached before Open, so OnConnectionStateChange receives this test
            ' connection's state transitions.
            AddHandler mvarTestConn.StateChange, AddressOf OnConnectionStateChange
            mvarTestConn.Open()
            connStatus = mvarTestConn.State = ConnectionState.Open
            If connStatus Then
                Return True
            Else

            End If
        Catch ex As InvalidOperationException
        Catch ex As OleDbException

        Finally
            ' The Nothing check covers a constructor that threw before mvarTestConn was assigned.
            If Not mvarTestConn Is Nothing Then
                mvarTestConn.Dispose()
            End If
        End Try
        ' Only InvalidOperationException and OleDbException end up here as False; any other
        ' exception still propagates to the caller after the Finally has disposed the connection.
        Return False
    End Function

    ''' <summary>
    ''' Runs MyCommandText as plain SQL. Any exception is caught into LastError, and the returned
    ''' PPReturn then keeps its initial RecordsAffected.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal MyCommandText As String) As PPReturn
        Dim mvarConn As OleDbConnection
        Dim mvarCommand As OleDbCommand
        Dim retValue As New PPReturn
        Try
            ' Nested Try/Finally blocks dispose the command and then the connection even on
            ' failure, and the exception still reaches the outer Catch after that cleanup.
            mvarConn = New OleDbConnection(Me.ConnectionString)
            Try
                mvarConn.Open()
                ' If Open returns without reaching the Open state, no command runs and the caller
                ' gets a PPReturn that has neither a result nor a LastError.
                If mvarConn.State = ConnectionState.Open Then
                    mvarCommand = New OleDbCommand(MyCommandText, mvarConn)
                    Try
                        mvarCommand.CommandType = CommandType.Text
                        ' For INSERT, UPDATE and DELETE this is the number of rows changed; for
                        ' other statements ADO.NET returns -1.
                        retValue.RecordsAffected = mvarCommand.ExecuteNonQuery()
                    Finally
                        If Not mvarCommand Is Nothing Then
                            mvarCommand.Dispose()
                        End If

                    End Try
                End If
            Finally
                If Not mvarConn Is Nothing Then
                    mvarConn.Dispose()
                End If

            End Try

        Catch ex As Exception
            retValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try
        Return retValue
    End Function


    ''' <summary>
    ''' Uses the same connection lifecycle as the text ExecuteNonQuery, but rows come back through
    ''' an OleDbDataAdapter into retValue.DataSet instead of as a count.
    ''' </summary>
    Public Overrides Function ExecuteDataSet(ByVal MyCommandText As String) As PPReturn
        Dim mvarConn As OleDbConnection
        Dim mvarCommand As OleDbCommand
        Dim retValue As New PPReturn
        Try
            mvarConn = New OleDbConnection(Me.ConnectionString)
            Try
                mvarConn.Open()
                If mvarConn.State = ConnectionState.Open Then
                    mvarCommand = New OleDbCommand(MyCommandText, mvarConn)
                    Try
                        Dim commandReturn As Boolean = False
                        mvarCommand.CommandType = CommandType.Text
                        Dim mVarDataAdapter As New OleDbDataAdapter(mvarCommand)
                        Try
                            ' Fill adds tables to the existing retValue.DataSet, so it needs
                            ' PPReturn to have created that DataSet, otherwise Fill throws and the
                            ' error lands in LastError; because the connection is already open,
                            ' Fill leaves it open for the outer Finally to close.
                            mVarDataAdapter.Fill(retValue.DataSet)
                        Finally
                            ' Disposal runs innermost first: the adapter, then the command, then
                            ' the connection, in the reverse of the order they were created.
                            If Not mVarDataAdapter Is Nothing Then
                                mVarDataAdapter.Dispose()
                            End If
                        End Try
                    Finally
                        If Not mvarCommand Is Nothing Then
                            mvarCommand.Dispose()
                        End If

                    End Try
                End If
            Finally
                If Not mvarConn Is Nothing Then
                    mvarConn.Dispose()
                End If

            End Try

        Catch ex As Exception
            retValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try


        Return retValue
    End Function

    Public Overrides Function ExecuteNonQuery(ByVal ProcedureName As String, ByRef Parameters As System.Collections.Generic.List(Of PPParameter)) As PPReturn
        Dim retValue As New PPReturn

        Dim mvarReader As OleDbDataReader = Nothing
        Try
        Catch ex As Exception

        End Try
        Return retValue

    End Function

    Public Overrides Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As System.Collections.Generic.List(Of PPParameter)) As PPReturn
        Dim mvarConn As OleDbConnection
        Dim mvarCommand As OleDbCommand
        Dim mvarReader As OleDbDataReader = Nothing
        Dim retValue As New PPReturn
        Dim SpParameter As OleDbParameter
        Try
            mvarConn = New OleDbConnection(Me.ConnectionString)
            Try
                mvarConn.Open()
                If mvarConn.State = ConnectionState.Open Then
                    mvarCommand = New OleDbCommand(ProcedureName, mvarConn)
                    Try
                        Dim commandReturn As Boolean = False
                        mvarCommand.CommandType = CommandType.StoredProcedure
                        ' If Parameters is Nothing this loop throws, and the caller receives only
                        ' LastError.
                        For Each myParameter As PPParameter In Parameters
                            SpParameter = myParameter.GetOleDBParameter
                            ' A PPParameter whose GetOleDBParameter yields Nothing is skipped
                            ' entirely: it is neither sent nor counted.
                            If Not SpParameter Is Nothing Then
                                ' The comparison is exact and case-sensitive, so a parameter named
                                ' "@Success" would not set commandReturn.
                                If SpParameter.ParameterName.Equals("@success") Then
                                    commandReturn = True
                                End If
                                mvarCommand.Parameters.Add(SpParameter)
                                ' Each non-Input parameter is counted and its PPParameter is
                                ' handed back to the caller; for example, with one Input, one
                                ' InputOutput and an Output "@success", ParameterCount rises by 2
                                ' and both of the latter go into retValue.Parameters.
                                If SpParameter.Direction = ParameterDirection.Input Then

                                Else

                                    retValue.ParameterCount += 1
                                    retValue.Parameters.Add(myParameter)
                                End If
                            End If
                        Next
                        mvarReader = mvarCommand.ExecuteReader
                        If Not mvarReader Is Nothing Then
                            retValue.PrepareDataSet(mvarReader)
                            ' RecordsAffected is read before any Close below; ADO.NET reports -1
                            ' when the procedure only selects rows.
                            retValue.RecordsAffected = mvarReader.RecordsAffected
                            If commandReturn Then
                                ' OLE DB fills output parameter values only after the reader is
                                ' closed, so the close has to come before "@success" is read.
                                If Not mvarReader.IsClosed Then
                                    mvarReader.Close()
                                End If
                                ' CBool throws on a DBNull value, so in that case the error lands
                                ' in LastError and IsSucess is not set.
                                retValue.IsSucess = CBool(mvarCommand.Parameters("@success").Value)
                            End If

                        End If

                    Finally
                        If Not mvarCommand Is Nothing Then
                            mvarCommand.Dispose()
                        End If

                    End Try
                End If
            Finally
                If Not mvarConn Is Nothing Then
                    mvarConn.Dispose()
                End If

            End Try
        Catch ex As Exception
            retValue.LastError = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.DBMSError, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, ex, Me.GetType.Name)
        End Try
        Return retValue

    End Function

#End Region

#Region "Prerequestests"
    ''' <summary>
    ''' Rebuilds mvarConnectionString from an empty string on each call, so segments from an earlier
    ''' provider never carry over; a provider that matches no case leaves the string empty.
    ''' </summary>
    Protected Overrides Sub SetConnectString()
        mvarConnectionString = String.Empty
        Select Case Me.mvarProvider
            Case OleDBProviderExtraEnum.THOT_IBMDB2count
                mvarConnectionString = mvarConnectionString & "Provider=IBMDA400;"
                mvarConnectionString = mvarConnectionString & "Data Source=" & Me.ServerName & "; "
                ' Each segment ends in "; " so that the next key can follow; for example,
                ' ServerName "SRV" adds "Data Source=SRV; ". Only the user name and password pass
                ' through QuoteConnectionValue.
                mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
            Case Cydalio.Common.Constants.OleDBProviderEnum.Sybase
                mvarConnectionString = mvarConnectionString & "Provider=SNAOLEDB;"
                mvarConnectionString = mvarConnectionString & "Data Source=" & Me.ServerName & "; "
                mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
            Case OleDBProviderExtraEnum.UDABIServerV5_teraData
                mvarConnectionString = mvarConnectionString & "Provider=ADSDSOObject;"
                mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
            Case OleDBProviderExtraEnum.TERADATA_Value
                ' mvarURL must not be Nothing here, since Equals is called on it; an empty URL
                ' selects the Provider and Data Source form, and any other value selects the URL
                ' and Database form.
                If mvarURL.Equals(String.Empty) Then
                    mvarConnectionString = mvarConnectionString & "Provider=Commerce.DSO.1;"
                    mvarConnectionString = mvarConnectionString & "Data Source=" & Me.ServerName & "; "
                    mvarConnectionString = mvarConnectionString & "Catalog=DWSchema;"
                    mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                    mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
                    mvarConnectionString = mvarConnectionString & "FastLoad=True;"
                Else
                    mvarConnectionString = mvarConnectionString & "URL=" & Me.mvarURL & ";"
                    mvarConnectionString = mvarConnectionString & "Database=" & Me.ServerName & "; "
                    mvarConnectionString = mvarConnectionString & "Catalog=DWSchema;"
                    mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                    mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
                    mvarConnectionString = mvarConnectionString & "FastLoad=True;"
                End If
            Case OleDBProviderExtraEnum.OraOleDb_Oracle
                ' Makes the same two-way choice as the case above and writes identical segments in
                ' each branch.
                If mvarURL.Equals(String.Empty) Then
                    mvarConnectionString = mvarConnectionString & "Provider=Commerce.DSO.1;"
                    mvarConnectionString = mvarConnectionString & "Data Source=" & Me.ServerName & "; "
                    mvarConnectionString = mvarConnectionString & "Catalog=DWSchema;"
                    mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                    mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
                    mvarConnectionString = mvarConnectionString & "FastLoad=True;"
                Else
                    mvarConnectionString = mvarConnectionString & "URL=" & Me.mvarURL & ";"
                    mvarConnectionString = mvarConnectionString & "Database=" & Me.ServerName & "; "
                    mvarConnectionString = mvarConnectionString & "Catalog=DWSchema;"
                    mvarConnectionString = mvarConnectionString & "User ID=" & QuoteConnectionValue(Me.UserName) & "; "
                    mvarConnectionString = mvarConnectionString & "Password=" & QuoteConnectionValue(Me.Password) & "; "
                    mvarConnectionString = mvarConnectionString & "FastLoad=True;"
                End If
            Case OleDBProviderExtraEnum.ADS_AdvantageDatabase_Server
                mvarConnectionString = mvarConnectionString & "Provider=Advantage OLE DB Provider;"
                mvarConnectionString = mvarConnectionString & "Data Source=" & Me.ServerName & "; "
                ' In this case UserName and Password supply the ServerType and TableType values,
                ' are appended without QuoteConnectionValue, and no User ID or Password key is
                ' written.
                mvarConnectionString = mvarConnectionString & "ServerType=" & Me.UserName & "; "
                mvarConnectionString = mvarConnectionString & "TableType=" & Me.Password & "; "
        End Select
    End Sub

#End Region

End Class
