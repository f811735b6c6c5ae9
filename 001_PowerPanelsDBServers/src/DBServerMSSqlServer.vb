' Checks a SQL Server connection string and, once it opens, keeps it and names the server after
' its data source. DBDatabases then builds on the server's ConnectionString to list the databases
' on that server, and caches the list.
Imports System.Data.SqlClient
Imports PowerPanels.Common.Data.Objects
Imports PowerPanels.DBServers.Data.Objects

Public Class DBServerMSSqlServer
   Inherits DBServer

   Friend Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' A failed open that raises InvalidOperationException or SqlException gives False instead of an
   ''' error.
   ''' </summary>
   Public Overrides Function TestDBConnection(ByVal MyConnectionString As String) As Boolean
      Try
         Dim MyConnection As New SqlClient.SqlConnection(MyConnectionString)
         Using MyConnection
            AddHandler MyConnection.StateChange, AddressOf Me.OnConnectionStateChange
            MyConnection.Open()
            If MyConnection.State = ConnectionState.Open Then
               ' Stores the string as given: read back from the open connection it lacks a SQL
               ' login's password, and every later connection would fail.
               Me.SetProperty("ConnectionString", GetType(String), MyConnectionString)
               Me.Name = MyConnection.DataSource
               Return True
            End If
         End Using
      Catch ex As InvalidOperationException
      Catch ex As SqlException
      End Try
      Return False
   End Function

   Public Overrides ReadOnly Property DBDatabases() As DBDatabases
      Get
         If Me.mvarDBDatabases Is Nothing Then
            Me.mvarDBDatabases = New DBDatabases(Me)
         End If
         ' A filled list is returned without reconnecting, while an empty one queries the server
         ' again on each read.
         If Me.mvarDBDatabases.Count > 0 Then
            Return Me.mvarDBDatabases
         End If
         ' Any failure here is swallowed, so the caller gets whatever was added before it,
         ' possibly nothing.
         Try
            Dim sqlConStrBldr As SqlConnectionStringBuilder = New SqlConnectionStringBuilder(Me.ConnectionString)
            ' Clearing the catalog connects at server level, so every database is listed and not
            ' just the one named in the string.
            sqlConStrBldr.InitialCatalog = String.Empty
            Dim aConnection As New SqlConnection(sqlConStrBldr.ToString)
            Using aConnection
               aConnection.Open()
               If aConnection.State = ConnectionState.Open Then
                  Dim aDataTable As DataTable = aConnection.GetSchema(SqlClientMetaDataCollectionNames.Databases)
                  If (aDataTable IsNot Nothing) AndAlso (aDataTable.Rows.Count > 0) Then
                     Dim aDataRow As DataRow
                     For Each aDataRow In aDataTable.Rows
                        ' Each row of the Databases schema collection becomes one database object
                        ' named by its DATABASE_NAME column.
                        Dim MyDatabase As New DBDatabaseMSSqlServer(Me, CStr(aDataRow("DATABASE_NAME")))
                        Me.mvarDBDatabases.Add(MyDatabase)
                     Next
                  End If
               End If
            End Using
         Catch ex As Exception
         End Try
         Return Me.mvarDBDatabases
      End Get
   End Property
End Class
