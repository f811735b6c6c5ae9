' Runs plain SQL text and stored procedures against SQL Server. Each Execute method catches any
' exception and returns a PPReturn instead of throwing. Every method builds a new SqlConnection
' from the inherited ConnectionString, opens it and runs at most one SqlCommand, and Using blocks
' dispose both before returning, so calls share no connection. Text commands report a row count or
' a filled DataSet. Stored-procedure calls turn each PPParameter into a SqlParameter, keep the
' non-input ones in the result and read selected values back after execution, keyed on an @success
' parameter.
Imports System.Data.SqlClient
Imports Cydalio.Common.ErrorInfo

''' <summary>
''' SQL Server implementation of CPServer; every call opens its own connection from
''' ConnectionString.
''' </summary>
Public NotInheritable Class CPSqlServer
    Inherits CPServer

    ''' <summary>
    ''' Friend, so instances can only be created inside this assembly.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Returns True only when a connection built from ConnectionString reaches the Open state.
    ''' InvalidOperationException and SqlException from opening it are absorbed and reported as
    ''' False, while other exception types propagate to the caller.
    ''' </summary>
    Public Overrides Function TestDBConnection() As Boolean
        ' An unregistered user is reported as unreachable without a connection being attempted.
        If Not UserRegistered Then
            Return False
        End If

        Try
            Using con As New SqlConnection(ConnectionString)
                ' The handler is attached before Open so that the move to Open also raises
                ' StateChange.
                AddHandler con.StateChange, AddressOf OnConnectionStateChange

                con.Open()
                Dim isOpen As Boolean = (con.State = ConnectionState.Open)
                ' The handler is detached before disposal, so the close done at End Using raises
                ' no StateChange to it.
                RemoveHandler con.StateChange, AddressOf OnConnectionStateChange
                If isOpen Then Return True
            End Using

        Catch exInvalid As InvalidOperationException
        Catch ex As SqlException
        End Try

        ' Reached after one of the two caught exceptions, or when the state after Open is anything
        ' other than Open.
        Return False
    End Function

    ''' <summary>
    ''' Runs MyCommandText as plain SQL and returns the affected-row count in RecordsAffected. The
    ''' text goes to SqlCommand unchanged and with no parameters, so any values must already be
    ''' inside the string.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal MyCommandText As String) As PPReturn
        Dim lstnrRets As PPReturn

        lstnrRets = New PPReturn

        Try
            Using conSqlServer As New SqlConnection(ConnectionString)

                conSqlServer.Open()

                ' If the state after Open is not Open, no command runs and the new PPReturn comes
                ' back untouched.
                If conSqlServer.State = ConnectionState.Open Then

                    Using cmdSqlServer As New SqlCommand(MyCommandText, conSqlServer)

                        cmdSqlServer.CommandType = CommandType.Text
                        ' Statements other than INSERT, UPDATE or DELETE give -1 here.
                        lstnrRets.RecordsAffected = cmdSqlServer.ExecuteNonQuery

                    End Using

                End If

            End Using

        Catch ex As Exception
            ' Any failure, from opening the connection to executing the text, becomes a Critical
            ' DBMSError holding the exception message, the runtime class name and the method name,
            ' and is stored on the result instead of being rethrown.
            Dim errApp As New ApplicationError(ErrorTypeEnum.DBMSError, _
                                                ErrorSeverityEnum.Critical, _
                                                65535, ex.Message, _
                                                Me.GetType.Name, _
                                                "ExecuteNonQuery")

            If lstnrRets IsNot Nothing Then lstnrRets.LastError = errApp
        End Try

        ' A result comes back on success and on failure alike, so callers must check LastError to
        ' tell them apart.
        Return lstnrRets
    End Function

    ''' <summary>
    ''' Runs MyCommandText as plain SQL and fills the result's DataSet with every result set it
    ''' produces. For example, a batch of two SELECTs adds two tables, named Table and Table1.
    ''' </summary>
    Public Overrides Function ExecuteDataSet(ByVal MyCommandText As String) As PPReturn
        Dim lstnrRets As PPReturn

        lstnrRets = New PPReturn

        Try
            Using conSqlServer As New SqlConnection(ConnectionString)

                conSqlServer.Open()

                If conSqlServer.State = ConnectionState.Open Then

                    Using cmdSqlServer As New SqlCommand(MyCommandText, conSqlServer)

                        cmdSqlServer.CommandType = CommandType.Text
                        Using sqlDA As New SqlDataAdapter(cmdSqlServer)
                            ' Fill finds the connection open and leaves it open; the Using block
                            ' closes it.
                            sqlDA.Fill(lstnrRets.DataSet)
                        End Using

                    End Using
                End If

            End Using

        Catch ex As Exception
            ' Same error shape as the text ExecuteNonQuery, differing only in the method name
            ' recorded.
            Dim errApp As New ApplicationError(ErrorTypeEnum.DBMSError, _
                                                ErrorSeverityEnum.Critical, _
                                                65535, ex.Message, _
                                                Me.GetType.Name, _
                                                "ExecuteDataSet")

            If lstnrRets IsNot Nothing Then lstnrRets.LastError = errApp
        End Try

        Return lstnrRets
    End Function

    ''' <summary>
    ''' Calls ProcedureName as a stored procedure and hands its rows to PrepareDataSet. Parameters
    ''' are added in list order, and a PPParameter whose GetSQLParameter returns Nothing is left off
    ''' the command and out of the result.
    ''' </summary>
    Public Overrides Function ExecuteReader(ByVal ProcedureName As String, _
                                            ByRef Parameters As List(Of PPParameter)) As PPReturn

        Dim lResult As PPReturn
        lResult = New PPReturn
        Dim lDrResults As SqlDataReader = Nothing

        Try
            Using conSqlServer As New SqlConnection(ConnectionString)

                conSqlServer.Open()

                If conSqlServer.State = ConnectionState.Open Then

                    Using cmdSqlServer As New SqlCommand(ProcedureName, conSqlServer)
                        Dim parFromProcedure As SqlParameter
                        Dim boolFound As Boolean = False

                        cmdSqlServer.CommandType = CommandType.StoredProcedure

                        ' Parameters must not be Nothing, because For Each over Nothing throws and
                        ' that exception ends up in LastError.
                        For Each lCurParam As PPParameter In Parameters
                            parFromProcedure = lCurParam.GetSQLParameter()

                            If parFromProcedure IsNot Nothing Then
                                ' The match is exact and case-sensitive, so "@Success" would not
                                ' count and IsSucess would stay unset.
                                If parFromProcedure.ParameterName.Equals("@success") Then
                                    boolFound = True
                                End If

                                cmdSqlServer.Parameters.Add(parFromProcedure)

                                ' Only output, input-output and return-value parameters are handed
                                ' back to the caller through the result.
                                If parFromProcedure.Direction <> ParameterDirection.Input Then
                                    lResult.ParameterCount += 1
                                    ' ParameterCount counts only the entries added here. With an
                                    ' input @a and an output @success, it ends at 1 and Parameters
                                    ' holds only @success.
                                    lResult.Parameters.Add(lCurParam)
                                End If
                            End If
                        Next

                        ' The reader is not in a Using block; it is closed explicitly only in the
                        ' @success branch below.
                        lDrResults = cmdSqlServer.ExecuteReader

                        If lDrResults IsNot Nothing Then
                            lResult.PrepareDataSet(lDrResults)
                            ' For a plain SELECT this is -1; it counts only inserted, updated or
                            ' deleted rows.
                            lResult.RecordsAffected = lDrResults.RecordsAffected
                            ' Without @success among the supplied parameters, IsSucess is never
                            ' set and no output values are read back, even though the procedure
                            ' ran.
                            If boolFound Then
                                ' Output parameter values, @success included, are only filled in
                                ' once the data reader is closed, so the reader must be closed
                                ' before they are read.
                                If Not lDrResults.IsClosed Then lDrResults.Close()
                                ' A NULL @success makes CBool throw on DBNull. That exception
                                ' lands in LastError after the rows have already been prepared.
                                lResult.IsSucess = CBool(cmdSqlServer.Parameters("@success").Value)

                                If lResult.ParameterCount > 0 Then
                                    For Each par As PPParameter In lResult.Parameters
                                        ' Bit entries are picked by the SqlDbType recorded on the
                                        ' PPParameter, not by the type on the command's
                                        ' SqlParameter.
                                        Dim t As SqlDbType = par.SqlDbType

                                        ' Only Bit outputs are written back here, converted with
                                        ' CBool.
                                        If t = SqlDbType.Bit Then
                                            If cmdSqlServer.Parameters(par.ParameterName) IsNot Nothing Then
                                                ' If @done is declared Bit and the procedure sets it
                                                ' to 1, par.Value becomes True. Outputs of other
                                                ' types are not written by this method.
                                                par.Value = CBool(cmdSqlServer.Parameters(par.ParameterName).Value)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If

                    End Using

                End If
            End Using

        Catch ex As Exception
            Dim errApp As New ApplicationError(ErrorTypeEnum.DBMSError, _
                                                ErrorSeverityEnum.Critical, _
                                                65535, ex.Message, _
                                                Me.GetType.Name, _
                                                "ExecuteReader")

            If lResult IsNot Nothing Then lResult.LastError = errApp
        End Try

        Return lResult
    End Function

    ''' <summary>
    ''' Stored-procedure counterpart of the text ExecuteNonQuery. It builds the command from
    ''' Parameters as ExecuteReader does and runs it without reading rows. It reports through
    ''' IsSucess and the output entries rather than a row count, so RecordsAffected is not set here.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal ProcedureName As String, _
                                            ByRef Parameters As List(Of PPParameter)) As PPReturn

        Dim lResult As New PPReturn
        Dim lDrResults As SqlDataReader = Nothing

        Try

            Using conSqlServer As New SqlConnection(ConnectionString)

                conSqlServer.Open()

                If conSqlServer.State = ConnectionState.Open Then

                    Using cmdSqlServer As New SqlCommand(ProcedureName, conSqlServer)
                        Dim parFromProcedure As SqlParameter
                        Dim boolFound As Boolean = False

                        cmdSqlServer.CommandType = CommandType.StoredProcedure

                        For Each CurParm As PPParameter In Parameters
                            parFromProcedure = CurParm.GetSQLParameter()

                            If parFromProcedure IsNot Nothing Then
                                If parFromProcedure.ParameterName.Equals("@success") Then
                                    boolFound = True
                                End If

                                cmdSqlServer.Parameters.Add(parFromProcedure)

                                If parFromProcedure.Direction <> ParameterDirection.Input Then
                                    lResult.ParameterCount += 1
                                    lResult.Parameters.Add(CurParm)
                                End If
                            End If
                        Next

                        ' The affected-row count returned by this call is discarded.
                        cmdSqlServer.ExecuteNonQuery()
                        ' The procedure must declare @success and the list must supply it;
                        ' otherwise this lookup throws and the result returns with LastError set
                        ' instead.
                        lResult.IsSucess = CBool(cmdSqlServer.Parameters("@success").Value)

                        ' Output values are copied back only when @success is true, and for every
                        ' type, unlike the Bit-only copy in ExecuteReader. With @success = 0, the
                        ' entries in lResult.Parameters keep their previous values.
                        If (lResult.IsSucess AndAlso lResult.ParameterCount > 0) Then
                            For Each par As PPParameter In lResult.Parameters
                                ' Values are assigned as returned, so a NULL output arrives as
                                ' DBNull.Value rather than Nothing.
                                par.Value = cmdSqlServer.Parameters(par.ParameterName).Value
                            Next
                        End If

                    End Using
                End If

            End Using

        Catch ex As Exception
            ' A failure is returned in the result rather than thrown, tagged with this method's
            ' name.
            Dim errApp As New ApplicationError(ErrorTypeEnum.DBMSError, _
                                                ErrorSeverityEnum.Critical, _
                                                65535, ex.Message, _
                                                Me.GetType.Name, _
                                                "ExecuteNonQuery")

            If lResult IsNot Nothing Then lResult.LastError = errApp
        End Try

        ' Returned in every case; LastError separates a caught failure from a run that simply
        ' reported IsSucess as False.
        Return lResult
    End Function
End Class
