' Covers how CPSqlServer builds its connection string from the logon mode, and how PPParameter and
' PPReturn carry stored-procedure parameters. GetSQLParameter is non-public, so it is reached by
' reflection, and its SqlParameter is checked field by field.
Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit
Imports PowerPanels.DBServers

Public Class ServerParameterTests

    <Fact>
    Public Sub RepositoryConnectionStringFollowsTheLogonMode()
        ' GetServer picks the concrete server from the enum: MSSqlServer yields a CPSqlServer.
        Dim Server As CPServer = CPServer.GetServer(ServerEnum.MSSqlServer)
        Assert.IsType(Of CPSqlServer)(Server)
        ' With no credentials set yet, the connection test is expected to fail.
        Assert.False(Server.TestDBConnection())

        ' In integrated mode the empty database name falls back to PowerPanelsRepository, and the
        ' empty user and password are left out in favour of SSPI.
        Server.SetUserCredentials("SRV1", "", "", "", UserLogonMode.Integrated)
        Assert.True(Server.UserRegistered)
        Assert.Equal("Data Source=SRV1; Initial Catalog=PowerPanelsRepository; Persist Security Info=True;Integrated Security=SSPI;", Server.ConnectionString)

        Server.SetUserCredentials("SRV1", "Reports", "ann", "pw", UserLogonMode.Registered)
        Assert.Equal("Data Source=SRV1; Initial Catalog=Reports; Persist Security Info=True;User ID=ann; Password=pw; ", Server.ConnectionString)
    End Sub

    ' A logon password holding a semicolon reaches SqlClient as one value.
    <Fact>
    Public Sub APasswordWithASemicolonStaysOneValueInTheConnectionString()
        Dim Server As CPServer = CPServer.GetServer(ServerEnum.MSSqlServer)
        Server.SetUserCredentials("SRV1", "Reports", "ann", "pw;2", UserLogonMode.Registered)
        ' Parsing the string back with SqlConnectionStringBuilder checks the password as SqlClient
        ' would read it, not as raw text.
        Dim Parsed As New SqlConnectionStringBuilder(Server.ConnectionString)
        Assert.Equal("ann", Parsed.UserID)
        Assert.Equal("pw;2", Parsed.Password)
    End Sub

    ' The stored procedure calls build each parameter as name, SQL type, size, direction and value;
    ' CPSqlServer hands it to SqlClient through GetSQLParameter and reads outputs back by name.
    <Fact>
    Public Sub StoredProcedureParametersReachSqlClientAndComeBackByName()
        Dim Id As Guid = Guid.NewGuid()
        Dim Caller As New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Id)
        Dim Success As New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0)
        ' GetSQLParameter is not public, so it is looked up as a non-public instance method.
        Dim GetSql As MethodInfo = GetType(PPParameter).GetMethod("GetSQLParameter", BindingFlags.NonPublic Or BindingFlags.Instance)

        ' Invoked with no arguments on each PPParameter; the result is the SqlParameter that
        ' SqlClient receives.
        Dim Sql As SqlParameter = CType(GetSql.Invoke(Caller, Nothing), SqlParameter)
        Assert.Equal("@callerGUID", Sql.ParameterName)
        Assert.Equal(SqlDbType.UniqueIdentifier, Sql.SqlDbType)
        Assert.Equal(16, Sql.Size)
        Assert.Equal(ParameterDirection.Input, Sql.Direction)
        Assert.Equal(Id, Sql.Value)
        Sql = CType(GetSql.Invoke(Success, Nothing), SqlParameter)
        Assert.Equal(SqlDbType.Bit, Sql.SqlDbType)
        Assert.Equal(ParameterDirection.Output, Sql.Direction)

        Dim Result As New PPReturn
        Result.Parameters.Add(Success)
        ' Setting Value after the parameter is added, and then finding the same object by name,
        ' shows the collection holds the parameter itself.
        Success.Value = True
        Assert.Same(Success, Result.Parameters("@success"))
        Assert.True(CBool(Result.Parameters("@success").Value))
    End Sub

End Class
