' Provides the SQL Server side of a database object: it builds a connection string aimed at this
' database, reads the lists of tables, views, procedures and functions from ADO.NET schema
' metadata, and runs text commands or stored procedures. Each catalog property caches its list in
' a base-class field and asks the server only while that list is empty. Any failure there is
' caught and the property returns whatever was collected. The Execute methods open a new
' SqlConnection from ConnectionString on each call, pack results into a PPReturn and store
' exceptions in LastError instead of throwing; ExecuteAsReader instead passes its reader or error
' object to OnRaiseEvent.
#Region "Imports"
Imports System.Data.SqlClient
Imports Cydalio.Common
#End Region
Public Class DBDatabaseMSSqlServer
    Inherits DBDatabase
#Region "Constructors"
    ''' <summary>
    ''' Passes only the server to the base constructor, which takes the SQL Server server type,
    ''' while the two-argument overload accepts any DBServer along with a name.
    ''' </summary>
    Public Sub New(ByVal MyServer As DBServerMSSqlServer)
        MyBase.New(MyServer)
    End Sub
    Public Sub New(ByVal MyServer As DBServer, ByVal MyName As String)
        MyBase.New(MyServer, MyName)
    End Sub
#End Region
#Region "Properties"
    Public Overloads Overrides ReadOnly Property ConnectionString() As String
        Get
            ' Starts from the base, server-level connection string and replaces Initial Catalog
            ' with Name. Every connection built from this property therefore opens in this
            ' database: with Name "Sales", the result carries Initial Catalog=Sales whatever
            ' catalog the base string named.
            Dim CN As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(MyBase.ConnectionString)
            CN.InitialCatalog = Me.Name
            Return CN.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property Tables() As DBTables
        Get
            If mvarTables Is Nothing Then
                mvarTables = New DBTables(Me)
            End If
            ' A non-empty list counts as already loaded. A database with no base tables therefore
            ' runs the schema query again on every access.
            If mvarTables.Count > 0 Then
                Return mvarTables
            End If
            Try
                Dim cnStringBuilder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(Me.ConnectionString)
                cnStringBuilder.InitialCatalog = Me.Name
                Using cn As SqlConnection = New SqlConnection(cnStringBuilder.ToString)
                    cn.Open()
                    If cn.State = ConnectionState.Open Then
                        ' The restriction slots are catalog, schema, table name and table type.
                        ' Only the type is set, so base tables from every schema are returned and
                        ' views are left out.
                        Dim dt As DataTable = cn.GetSchema(SqlClientMetaDataCollectionNames.Tables, New String() {Nothing, Nothing, Nothing, "BASE TABLE"})
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                ' Each row becomes its own DBTable carrying its schema, so tables
                                ' named Orders in both dbo and sales give two entries.
                                Dim DBTRd As DBTable = New DBTable(Me, CStr(dr("TABLE_NAME")))
                                DBTRd.Schema = CStr(dr("TABLE_SCHEMA"))
                                mvarTables.Add(DBTRd)
                            Next
                        End If
                    End If
                End Using
            Catch ex As Exception

            End Try
            ' If the connection or the schema query fails, the list stays empty or partly filled
            ' and no error reaches the caller. An empty list is queried again on the next access.
            Return mvarTables
        End Get
    End Property
    Public Overrides ReadOnly Property Views() As DBViews
        Get
            If mvarViews Is Nothing Then
                mvarViews = New DBViews(Me)
            End If
            If mvarViews.Count > 0 Then
                Return mvarViews
            End If
            Try
                Dim cnStringBuilder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(Me.ConnectionString)
                cnStringBuilder.InitialCatalog = Me.Name
                Using cn As SqlConnection = New SqlConnection(cnStringBuilder.ToString)
                    cn.Open()
                    If cn.State = ConnectionState.Open Then
                        ' No restrictions are passed, so views from every schema in this catalog
                        ' are listed.
                        Dim dt As DataTable = cn.GetSchema(SqlClientMetaDataCollectionNames.Views)
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                Dim DBVRd As DBView = New DBView(Me, CStr(dr("TABLE_NAME")))
                                DBVRd.Schema = CStr(dr("TABLE_SCHEMA"))
                                mvarViews.Add(DBVRd)
                            Next
                        End If
                    End If
                End Using
            Catch ex As Exception
            End Try
            Return mvarViews
        End Get
    End Property
    Public Overrides ReadOnly Property Procedures() As DBProcedures
        Get
            If mvarProcedures Is Nothing Then
                mvarProcedures = New DBProcedures(Me)
            End If
            If mvarProcedures.Count > 0 Then
                Return mvarProcedures
            End If
            Try
                Dim cnStringBuilder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(Me.ConnectionString)
                cnStringBuilder.InitialCatalog = Me.Name
                Using cn As SqlConnection = New SqlConnection(cnStringBuilder.ToString)
                    cn.Open()
                    If cn.State = ConnectionState.Open Then
                        ' The fourth restriction of the Procedures collection is the routine type.
                        ' "PROCEDURE" keeps functions out of this list.
                        Dim dt As DataTable = cn.GetSchema(SqlClientMetaDataCollectionNames.Procedures, New String() {Nothing, Nothing, Nothing, "PROCEDURE"})
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                ' Names come from SPECIFIC_NAME and SPECIFIC_SCHEMA, the
                                ' routine-level columns of this collection, not TABLE_NAME.
                                Dim DBPRd As DBProcedure = New DBProcedure(Me, CStr(dr("SPECIFIC_NAME")))
                                DBPRd.Schema = CStr(dr("SPECIFIC_SCHEMA"))
                                mvarProcedures.Add(DBPRd)
                            Next
                        End If
                    End If
                End Using
            Catch ex As Exception

            End Try
            Return mvarProcedures
        End Get
    End Property
    Public Overrides ReadOnly Property Functions() As DBFunctions
        Get
            If mvarFunctions Is Nothing Then
                mvarFunctions = New DBFunctions(Me)
            End If
            If mvarFunctions.Count > 0 Then
                Return mvarFunctions
            End If
            Try
                Dim cnStringBuilder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(Me.ConnectionString)
                cnStringBuilder.InitialCatalog = Me.Name
                Using cn As SqlConnection = New SqlConnection(cnStringBuilder.ToString)
                    cn.Open()
                    If cn.State = ConnectionState.Open Then
                        ' Functions come from the same Procedures collection as stored procedures,
                        ' separated only by the "FUNCTION" routine-type restriction.
                        Dim dt As DataTable = cn.GetSchema(SqlClientMetaDataCollectionNames.Procedures, New String() {Nothing, Nothing, Nothing, "FUNCTION"})
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                Dim DBFRd As DBFunction = New DBFunction(Me, CStr(dr("SPECIFIC_NAME")))
                                DBFRd.Schema = CStr(dr("SPECIFIC_SCHEMA"))
                                mvarFunctions.Add(DBFRd)
                            Next
                        End If
                    End If
                End Using
            Catch ex As Exception

            End Try
            Return mvarFunctions
        End Get
    End Property
    Public Overrides ReadOnly Property UniqueName() As String
        Get
            ' The value is just the database name with no server part, so databases with the same
            ' name on different servers give the same UniqueName.
            Return Me.Name
        End Get
    End Property
#End Region
#Region "Methods"
    ''' <summary>
    ''' Runs the text as is, with no parameters. Errors set LastError, and RecordsAffected keeps
    ''' its initial value on failure.
    ''' </summary>
    Public Overrides Function ExecuteNonQuery(ByVal MyCommandText As String) As PPReturn
        Dim MyReturn As PPReturn = New PPReturn
        Try
            Using CN As SqlConnection = New SqlConnection(Me.ConnectionString)
                CN.Open()
                ' If the connection does not report Open, nothing runs and the returned PPReturn
                ' has neither a result nor an error.
                If CN.State = ConnectionState.Open Then

                    Using cmd As SqlCommand = New SqlCommand(MyCommandText, CN)
                        cmd.CommandType = CommandType.Text
                        MyReturn.RecordsAffected = cmd.ExecuteNonQuery
                    End Using
                End If
            End Using
        Catch ex As Exception
            MyReturn.LastError = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.SystemException, ErrorInfo.ErrorSeverityEnum.Normal, ex, Me.GetType.Name)
        End Try
        Return MyReturn
    End Function
    Public Overrides Function ExecuteDataSet(ByVal MyCommandText As String) As PPReturn
        Dim MyReturn As PPReturn = New PPReturn
        Try
            Using CN As SqlConnection = New SqlConnection(Me.ConnectionString)
                CN.Open()
                If CN.State = ConnectionState.Open Then

                    Using cmd As SqlCommand = New SqlCommand(MyCommandText, CN)
                        cmd.CommandType = CommandType.Text
                        Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                            ' Results are loaded into MyReturn.DataSet under the table name
                            ' "Hello". When there are several result sets, the adapter names them
                            ' Hello, Hello1 and so on. A null DataSet makes Fill throw, and the
                            ' catch stores that in LastError.
                            da.Fill(MyReturn.DataSet, "Hello")
                        End Using
                    End Using
                End If
            End Using
        Catch ex As Exception
            MyReturn.LastError = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.SystemException, ErrorInfo.ErrorSeverityEnum.Normal, ex, Me.GetType.Name)
        End Try
        Return MyReturn
    End Function
    ''' <summary>
    ''' Returns nothing. Listeners receive the open SqlDataReader as an Object through OnRaiseEvent
    ''' and must read it before their handler returns, because the reader is closed and the
    ''' connection disposed right afterwards.
    ''' </summary>
    Public Overrides Sub ExecuteAsReader(ByVal MyCommandText As String)
        Dim dr As SqlDataReader
        Try
            Using CN As SqlConnection = New SqlConnection(Me.ConnectionString)
                CN.Open()
                If CN.State = ConnectionState.Open Then
                    Using cmd As SqlCommand = New SqlCommand(MyCommandText, CN)
                        cmd.CommandType = CommandType.Text
                        dr = cmd.ExecuteReader
                        If Not dr Is Nothing Then
                            Me.OnRaiseEvent(CObj(dr))
                            If Not dr.IsClosed Then
                                dr.Close()
                            End If
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            Dim errNew As ErrorInfo.ApplicationError
            errNew = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.SystemException, ErrorInfo.ErrorSeverityEnum.Normal, ex, Me.GetType.Name)
            ' Errors go through the same event as the reader, so a handler must check whether it
            ' was given a reader or an ApplicationError.
            Me.OnRaiseEvent(CObj(errNew))
        End Try
    End Sub
    Public Overrides Function ExecuteReader(ByVal MyCommandText As String) As PPReturn
        Dim MyReturn As PPReturn = New PPReturn
        Dim dr As SqlDataReader = Nothing
        Try
            Using CN As SqlConnection = New SqlConnection(Me.ConnectionString)
                CN.Open()
                If CN.State = ConnectionState.Open Then
                    Using cmd As SqlCommand = New SqlCommand(MyCommandText, CN)
                        cmd.CommandType = CommandType.Text
                        dr = cmd.ExecuteReader
                        If Not dr Is Nothing Then
                            ' PrepareDataSet reads from the reader while the connection is still
                            ' open. Afterwards the reader is closed here, or is cleaned up when
                            ' the connection's Using block ends.
                            MyReturn.PrepareDataSet(dr)
                            ' This is read before Close; for a query that only selects rows it is
                            ' -1.
                            MyReturn.RecordsAffected = dr.RecordsAffected
                            If Not dr.IsClosed Then
                                dr.Close()
                            End If
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            MyReturn.LastError = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.SystemException, ErrorInfo.ErrorSeverityEnum.Normal, ex, Me.GetType.Name)
        End Try
        Return MyReturn
    End Function
    ''' <summary>
    ''' Converts each PPParameter with GetSQLParameter and skips any that give Nothing. Parameters
    ''' whose direction is not Input are copied into MyReturn.Parameters and counted, so the caller
    ''' can find them. The list passed ByRef is never replaced.
    ''' </summary>
    Public Overrides Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn
        Dim MyReturn As PPReturn = New PPReturn
        Dim dr As SqlDataReader = Nothing
        Try
            Using CN As SqlConnection = New SqlConnection(Me.ConnectionString)
                CN.Open()
                If CN.State = ConnectionState.Open Then
                    Using cmd As SqlCommand = New SqlCommand(ProcedureName, CN)
                        Dim AddParameter As Boolean = False
                        cmd.CommandType = CommandType.StoredProcedure
                        Dim Param As PPParameter
                        Dim MSSQLParameter As SqlParameter
                        For Each Param In Parameters
                            MSSQLParameter = Param.GetSQLParameter
                            If Not MSSQLParameter Is Nothing Then
                                ' The match is exact and case-sensitive, so a parameter named
                                ' "@Success" does not trigger the later IsSucess read.
                                If MSSQLParameter.ParameterName.Equals("@success") Then
                                    AddParameter = True
                                End If
                                cmd.Parameters.Add(MSSQLParameter)
                                ' Output, InputOutput and ReturnValue parameters all land here.
                                ' ParameterCount grows in step with MyReturn.Parameters.
                                If MSSQLParameter.Direction <> ParameterDirection.Input Then
                                    MyReturn.ParameterCount += 1
                                    MyReturn.Parameters.Add(Param)
                                End If
                            End If
                        Next

                        dr = cmd.ExecuteReader
                        If Not dr Is Nothing Then
                            MyReturn.PrepareDataSet(dr)
                            MyReturn.RecordsAffected = dr.RecordsAffected
                            ' Output parameter values are filled in only once the reader is
                            ' closed, which is why Close comes before @success is read. Without
                            ' @success the reader is left open until the connection is disposed.
                            If AddParameter = True Then
                                If Not dr.IsClosed Then
                                    dr.Close()
                                End If
                                ' If the procedure leaves @success NULL, CBool throws. The
                                ' exception is caught into LastError and IsSucess keeps its
                                ' initial value, while the data set and RecordsAffected are
                                ' already set.
                                MyReturn.IsSucess = CBool(cmd.Parameters("@success").Value)
                            End If
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            MyReturn.LastError = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.SystemException, ErrorInfo.ErrorSeverityEnum.Normal, ex, Me.GetType.Name)
        End Try
        Return MyReturn
    End Function

#End Region
End Class
