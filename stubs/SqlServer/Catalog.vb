' Stand-in (see README.md) for SQL Server's databases: each one a SQLite file in the data folder. Runs batches,
' the catalogue statements of SqlClient's GetSchema (sysdatabases, INFORMATION_SCHEMA TABLES/VIEWS/ROUTINES, answered
' from the SQLite files themselves) and stored procedures, whose bodies CREATE PROCEDURE keeps in sysprocedures.
Imports System.Collections.Generic
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

' One result set of a batch or procedure: column names and rows as SQLite gives them.
Friend Class ResultSet
    Public Names As New List(Of String)
    Public Rows As New List(Of Object())
End Class

Friend Module Catalog

    ''' <summary>
    ''' Views are left out and every schema reads as dbo, while SQL Server's
    ''' INFORMATION_SCHEMA.TABLES also lists views, with TABLE_TYPE 'VIEW'.
    ''' </summary>
    Private Const TablesView As String = "(SELECT @CurrentDatabase AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sys%' AND name NOT LIKE 'sqlite%')"
    Private Const ViewsView As String = "(SELECT @CurrentDatabase AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'NONE' AS CHECK_OPTION, 'NO' AS IS_UPDATABLE FROM main.sqlite_master WHERE type = 'view')"
    ''' <summary>
    ''' Only procedures kept in sysprocedures appear, while SQL Server's ROUTINES also lists
    ''' functions and has many more columns.
    ''' </summary>
    Private Const RoutinesView As String = "(SELECT @CurrentDatabase AS SPECIFIC_CATALOG, 'dbo' AS SPECIFIC_SCHEMA, name AS SPECIFIC_NAME, @CurrentDatabase AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE, created AS CREATED, created AS LAST_ALTERED FROM main.sysprocedures)"

    Private Function FileOf(ByVal database As String) As String
        Return Path.Combine(DataFolder, database & ".db")
    End Function

    Public Function Exists(ByVal database As String) As Boolean
        Return Not String.IsNullOrEmpty(database) AndAlso database.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 AndAlso File.Exists(FileOf(database))
    End Function

    ' Opens a database; its own name also reaches it as schema dbo, so dbo.Table works as in SQL Server.
    Public Function Open(ByVal database As String) As SqliteConnection
        Dim connection As New SqliteConnection("Data Source=" & FileOf(database) & ";BinaryGUID=False")
        connection.Open()
        Using command As SqliteCommand = connection.CreateCommand()
            command.CommandText = "CREATE TABLE IF NOT EXISTS sysprocedures(name varchar(128) PRIMARY KEY COLLATE NOCASE, body text, created datetime DEFAULT CURRENT_TIMESTAMP); ATTACH DATABASE @file AS dbo"
            command.Parameters.AddWithValue("@file", FileOf(database))
            command.ExecuteNonQuery()
        End Using
        Return connection
    End Function

    ' Makes a database missing from the data folder from its script beside this program (batches split by GO lines).
    Public Sub CreateFromScript(ByVal database As String)
        If File.Exists(FileOf(database)) Then Exit Sub
        Dim script As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, database & ".sql"))
        Using connection As SqliteConnection = Open(database)
            For Each batch As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim().Length > 0 Then RunBatch(connection, database, batch, New Dictionary(Of String, Object))
            Next
        End Using
        Console.WriteLine("Created database " & database)
    End Sub

    Public Function CheckLogin(ByVal user As String, ByVal password As String) As Boolean
        Using connection As SqliteConnection = Open("master")
            Using command As SqliteCommand = connection.CreateCommand()
                ' The password is compared as plain text in syslogins, where SQL Server checks it
                ' against a stored hash.
                command.CommandText = "SELECT COUNT(*) FROM syslogins WHERE name = @name COLLATE NOCASE AND password = @password"
                command.Parameters.AddWithValue("@name", user)
                command.Parameters.AddWithValue("@password", password)
                Return CLng(command.ExecuteScalar()) > 0
            End Using
        End Using
    End Function

    ' Runs a batch or an sp_executesql statement with its parameters; CREATE PROCEDURE stores the procedure.
    Public Function RunBatch(ByVal connection As SqliteConnection, ByVal database As String, ByVal sql As String,
                             ByVal parameters As Dictionary(Of String, Object), Optional ByRef affected As Integer = -1) As List(Of ResultSet)
        Dim results As New List(Of ResultSet)
        Dim create As Match = Regex.Match(sql, "^\s*CREATE\s+PROC(EDURE)?\s+(dbo\.)?\[?(\w+)\]?\s+AS\s+(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        If create.Success Then
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = "INSERT INTO main.sysprocedures(name, body) VALUES (@name, @body)"
                command.Parameters.AddWithValue("@name", create.Groups(3).Value)
                command.Parameters.AddWithValue("@body", create.Groups(4).Value)
                command.ExecuteNonQuery()
            End Using
            Return results
        End If

        ' SqlClient's catalogue statements, answered from the SQLite files.
        Dim elseBranch As Match = Regex.Match(sql, "ELSE EXEC sp_executesql N'(.*?)',N'", RegexOptions.Singleline)
        ' Only the ELSE branch is run; SQL Server would evaluate the OBJECT_ID test and could take
        ' the other branch.
        If sql.TrimStart().StartsWith("IF OBJECT_ID", StringComparison.OrdinalIgnoreCase) AndAlso elseBranch.Success Then sql = elseBranch.Groups(1).Value
        If sql.IndexOf("sysdatabases", StringComparison.OrdinalIgnoreCase) >= 0 Then
            FillDatabaseList(connection)
            sql = Regex.Replace(sql, "(master\.\.)?sysdatabases", "temp.sysdatabases", RegexOptions.IgnoreCase)
        End If
        sql = Regex.Replace(sql, "INFORMATION_SCHEMA\.TABLES", TablesView, RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "INFORMATION_SCHEMA\.VIEWS", ViewsView, RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "INFORMATION_SCHEMA\.ROUTINES", RoutinesView, RegexOptions.IgnoreCase)

        Using command As SqliteCommand = connection.CreateCommand()
            command.CommandText = sql
            command.Parameters.AddWithValue("@CurrentDatabase", database)
            For Each pair As KeyValuePair(Of String, Object) In parameters
                command.Parameters.AddWithValue(pair.Key, pair.Value)
            Next
            Using reader As SqliteDataReader = command.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then results.Add(ReadResult(reader))
                Loop While reader.NextResult()
                affected = reader.RecordsAffected
            End Using
        End Using
        Return results
    End Function

    Private Sub FillDatabaseList(ByVal connection As SqliteConnection)
        Using command As SqliteCommand = connection.CreateCommand()
            ' Only name, dbid and crdate exist, and dbid numbers the files in the order the folder
            ' lists them, unlike SQL Server's sysdatabases, which has more columns and always
            ' gives master dbid 1.
            command.CommandText = "CREATE TEMP TABLE IF NOT EXISTS sysdatabases(name varchar(128), dbid int, crdate datetime); DELETE FROM temp.sysdatabases"
            command.ExecuteNonQuery()
            command.CommandText = "INSERT INTO temp.sysdatabases VALUES (@name, @dbid, @crdate)"
            Dim id As Integer = 0
            For Each file As String In Directory.GetFiles(DataFolder, "*.db")
                id += 1
                command.Parameters.Clear()
                command.Parameters.AddWithValue("@name", Path.GetFileNameWithoutExtension(file))
                command.Parameters.AddWithValue("@dbid", id)
                command.Parameters.AddWithValue("@crdate", IO.File.GetCreationTime(file))
                command.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function ReadResult(ByVal reader As SqliteDataReader) As ResultSet
        Dim result As New ResultSet
        For i As Integer = 0 To reader.FieldCount - 1
            result.Names.Add(reader.GetName(i))
        Next
        While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            result.Rows.Add(row)
        End While
        Return result
    End Function

    ' Runs a stored procedure's body statement by statement. Input parameters and the output parameters (a new
    ' GUID for a uniqueidentifier output, @success = 1) are bound by name; a result whose columns are all named
    ' "@..." sets those output parameters instead of going to the client, and @success = 0 ends the procedure.
    Public Function RunProcedure(ByVal connection As SqliteConnection, ByVal name As String,
                                 ByVal parameters As Dictionary(Of String, Object), ByVal outputs As Dictionary(Of String, Object)) As List(Of ResultSet)
        Dim body As String
        Using command As SqliteCommand = connection.CreateCommand()
            command.CommandText = "SELECT body FROM main.sysprocedures WHERE name = @name"
            command.Parameters.AddWithValue("@name", Regex.Replace(name, "^(\[?dbo\]?\.)", "", RegexOptions.IgnoreCase).Trim("["c, "]"c))
            body = TryCast(command.ExecuteScalar(), String)
        End Using
        If body Is Nothing Then Throw New SqliteException("Could not find stored procedure '" & name & "'.")

        Dim results As New List(Of ResultSet)
        For Each statement As String In Regex.Split(body, ";\s*$", RegexOptions.Multiline)
            If statement.Trim().Length = 0 Then Continue For
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = statement
                For Each pair As KeyValuePair(Of String, Object) In parameters
                    command.Parameters.AddWithValue(pair.Key, If(outputs.ContainsKey(pair.Key), outputs(pair.Key), pair.Value))
                Next
                Using reader As SqliteDataReader = command.ExecuteReader()
                    If reader.FieldCount = 0 Then Continue For
                    Dim result As ResultSet = ReadResult(reader)
                    ' SQL Server instead sets output parameters by assignment and ends a procedure
                    ' with RETURN.
                    If result.Names.TrueForAll(Function(n) n.StartsWith("@")) Then
                        If result.Rows.Count > 0 Then
                            For i As Integer = 0 To result.Names.Count - 1
                                outputs(result.Names(i)) = result.Rows(0)(i)
                            Next
                        End If
                        If outputs.ContainsKey("@success") AndAlso Not Convert.ToBoolean(outputs("@success")) Then Exit For
                    Else
                        results.Add(result)
                    End If
                End Using
            End Using
        Next
        Return results
    End Function

    ' SQL functions the scripts and procedures use: NEWID() as in SQL Server, HASHVALUE(text) = Base64 of SHA-512
    ' of the UTF-8 text (as the repository stores logon hashes) and DOMAINNAME() (this machine's user domain).
    Public Sub Register()
        SqliteFunction.RegisterFunction(GetType(NewIdFunction))
        SqliteFunction.RegisterFunction(GetType(HashValueFunction))
        SqliteFunction.RegisterFunction(GetType(DomainNameFunction))
    End Sub

    <SqliteFunction(Name:="NEWID", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Private Class NewIdFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            ' Returns the GUID as text, where SQL Server's NEWID gives a uniqueidentifier value.
            Return Guid.NewGuid().ToString()
        End Function
    End Class

    <SqliteFunction(Name:="HASHVALUE", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Private Class HashValueFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            Using hash As SHA512 = SHA512.Create()
                Return Convert.ToBase64String(hash.ComputeHash(Encoding.UTF8.GetBytes(Convert.ToString(args(0)))))
            End Using
        End Function
    End Class

    <SqliteFunction(Name:="DOMAINNAME", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Private Class DomainNameFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            Return Environment.UserDomainName
        End Function
    End Class

End Module
