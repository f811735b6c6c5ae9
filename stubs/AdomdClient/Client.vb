' Stand-in for ADOMD.NET (Microsoft.AnalysisServices.AdomdClient): connection, command, parameters,
' restrictions, data reader and exceptions. The server they talk to is the in-process Analysis
' Services stand-in: the connection string's Data Source names a cube file (see CubeStore.vb).
Imports System.ComponentModel
Imports System.Data.Common

Namespace Microsoft.AnalysisServices.AdomdClient

    Public Class AdomdException
        Inherits Exception

        Public ReadOnly Property ErrorCode As Integer
            Get
                Return HResult
            End Get
        End Property

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>The server refused the request: an unknown object or a query it can't evaluate.</summary>
    Public NotInheritable Class AdomdErrorResponseException
        Inherits AdomdException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>No server (cube file) could be reached.</summary>
    Public NotInheritable Class AdomdConnectionException
        Inherits AdomdException

        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class AdomdRestriction
        Public Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub

        Public Property Name As String
        Public Property Value As Object
    End Class

    Public NotInheritable Class AdomdRestrictionCollection
        Inherits System.Collections.ObjectModel.Collection(Of AdomdRestriction)

        Public Overloads Function Add(name As String, value As Object) As AdomdRestriction
            Dim restriction As New AdomdRestriction(name, value)
            Add(restriction)
            Return restriction
        End Function
    End Class

    Public NotInheritable Class AdomdParameter
        Public Sub New()
        End Sub

        Public Sub New(parameterName As String, value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub

        Public Property ParameterName As String = ""
        Public Property Value As Object
    End Class

    Public NotInheritable Class AdomdParameterCollection
        Inherits System.Collections.ObjectModel.Collection(Of AdomdParameter)

        Public Overloads Function Add(parameter As AdomdParameter) As AdomdParameter
            MyBase.Add(parameter)
            Return parameter
        End Function

        Public Overloads Function Add(parameterName As String, value As Object) As AdomdParameter
            Return Add(New AdomdParameter(parameterName, value))
        End Function
    End Class

    ''' <summary>The schema rowsets that GetSchemaDataSet serves, by Guid.</summary>
    Public NotInheritable Class AdomdSchemaGuid
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Unlike ADOMD.NET, whose AdomdSchemaGuid fields hold the fixed schema rowset Guids of OLE
        ''' DB for OLAP, these Guids are MD5 hashes of the rowset names. A rowset Guid that does not
        ''' come from this class is therefore never matched by RowsetOf, which throws
        ''' AdomdErrorResponseException for it.
        ''' </summary>
        Public Shared ReadOnly Actions As Guid = Named("MDSCHEMA_ACTIONS")
        Public Shared ReadOnly Cubes As Guid = Named("MDSCHEMA_CUBES")
        Public Shared ReadOnly Dimensions As Guid = Named("MDSCHEMA_DIMENSIONS")
        Public Shared ReadOnly Hierarchies As Guid = Named("MDSCHEMA_HIERARCHIES")
        Public Shared ReadOnly Levels As Guid = Named("MDSCHEMA_LEVELS")
        Public Shared ReadOnly Members As Guid = Named("MDSCHEMA_MEMBERS")
        Public Shared ReadOnly Measures As Guid = Named("MDSCHEMA_MEASURES")
        Public Shared ReadOnly Properties As Guid = Named("MDSCHEMA_PROPERTIES")
        Public Shared ReadOnly Sets As Guid = Named("MDSCHEMA_SETS")
        Public Shared ReadOnly MeasureGroupDimensions As Guid = Named("MDSCHEMA_MEASUREGROUP_DIMENSIONS")

        ''' <summary>A Guid of the stand-in's own, derived from the rowset's name.</summary>
        Private Shared Function Named(rowset As String) As Guid
            Using md5 = Security.Cryptography.MD5.Create()
                Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(rowset)))
            End Using
        End Function

        Friend Shared Function RowsetOf(schema As Guid) As String
            For Each rowset In {"MDSCHEMA_ACTIONS", "MDSCHEMA_CUBES", "MDSCHEMA_DIMENSIONS", "MDSCHEMA_HIERARCHIES", "MDSCHEMA_LEVELS",
                                "MDSCHEMA_MEMBERS", "MDSCHEMA_MEASURES", "MDSCHEMA_PROPERTIES", "MDSCHEMA_SETS", "MDSCHEMA_MEASUREGROUP_DIMENSIONS"}
                If Named(rowset) = schema Then Return rowset
            Next
            Throw New AdomdErrorResponseException("The Analysis Services stand-in serves no schema rowset " & schema.ToString() & ".")
        End Function
    End Class

    Public NotInheritable Class AdomdConnection
        Inherits Component

        Private mConnectionString As String = ""
        Private mState As ConnectionState = ConnectionState.Closed
        Private mDatabase As CubeDatabase
        Private mFileName As String
        Private mSessionID As String = ""

        Public Sub New()
        End Sub

        ''' <summary>A new, closed connection with the same connection string.</summary>
        Public Sub New(connection As AdomdConnection)
            mConnectionString = connection.ConnectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return mConnectionString
            End Get
            Set(value As String)
                mConnectionString = If(value, "")
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mState
            End Get
        End Property

        ''' <summary>The database (catalog) of the cube file once open, else the Initial Catalog asked for.</summary>
        Public ReadOnly Property Database As String
            Get
                If mDatabase IsNot Nothing Then Return mDatabase.Name
                Return Setting("Initial Catalog", "Catalog")
            End Get
        End Property

        ''' <summary>The stand-in's own version, for client, provider and server alike.</summary>
        Public ReadOnly Property ClientVersion As String
            Get
                Return GetType(AdomdConnection).Assembly.GetName().Version.ToString()
            End Get
        End Property

        Public ReadOnly Property ProviderVersion As String
            Get
                Return ClientVersion
            End Get
        End Property

        Public ReadOnly Property ServerVersion As String
            Get
                Return ClientVersion
            End Get
        End Property

        ''' <summary>A new identifier each time the connection opens.</summary>
        Public ReadOnly Property SessionID As String
            Get
                Return mSessionID
            End Get
        End Property

        Public ReadOnly Property Cubes As CubeCollection
            Get
                Return New CubeCollection(Opened.Cubes)
            End Get
        End Property

        Friend ReadOnly Property Opened As CubeDatabase
            Get
                If mState <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
                Return mDatabase
            End Get
        End Property

        Private Function Setting(ParamArray keys() As String) As String
            Dim builder As New DbConnectionStringBuilder()
            Try
                builder.ConnectionString = mConnectionString
            Catch ex As ArgumentException
                Throw New AdomdConnectionException("The connection string can't be read: " & ex.Message, ex)
            End Try
            For Each key In keys
                If builder.ContainsKey(key) Then Return CStr(builder(key))
            Next
            Return ""
        End Function

        ''' <summary>Opens the cube file that Data Source names and checks the Initial Catalog against it.</summary>
        Public Sub Open()
            Dim source = Setting("Data Source", "DataSource", "Location")
            mFileName = CubeStore.Locate(source)
            If mFileName Is Nothing Then
                mState = ConnectionState.Broken
                Throw New AdomdConnectionException("A connection cannot be made: the Analysis Services stand-in finds no cube file '" & source & "'.")
            End If
            Try
                mDatabase = CubeStore.Load(mFileName)
            Catch ex As Exception When TypeOf ex Is Xml.XmlException OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentException
                mState = ConnectionState.Broken
                Throw New AdomdConnectionException("The cube file '" & mFileName & "' can't be read: " & ex.Message, ex)
            End Try
            mState = ConnectionState.Open
            mSessionID = Guid.NewGuid().ToString().ToUpperInvariant()
            Dim catalog = Setting("Initial Catalog", "Catalog")
            If catalog <> "" Then ChangeDatabase(catalog)
        End Sub

        ''' <summary>Opens the connection, as Open does.</summary>
        Public Sub Connect()
            Open()
        End Sub

        ''' <summary>
        ''' Unlike ADOMD.NET, where ChangeDatabase switches the connection to another database on
        ''' the server, this stub holds a single database, the one in the cube file. It only accepts
        ''' that database's name, compared ignoring case, and changes nothing. Any other name throws
        ''' AdomdErrorResponseException, and so does a call while closed, through Opened.
        ''' </summary>
        Public Sub ChangeDatabase(database As String)
            If Not String.Equals(database, Opened.Name, StringComparison.OrdinalIgnoreCase) Then
                Throw New AdomdErrorResponseException("The database '" & database & "' does not exist on the server.")
            End If
        End Sub

        ''' <summary>Reads the cube file again if it changed.</summary>
        Public Sub RefreshMetadata()
            If mState = ConnectionState.Open Then mDatabase = CubeStore.Load(mFileName)
        End Sub

        Public Sub Close()
            mState = ConnectionState.Closed
            mDatabase = Nothing
        End Sub

        ''' <summary>Closes the connection; an in-process server keeps no session to end or keep.</summary>
        Public Sub Close(endSession As Boolean)
            Close()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub


        Public Function GetSchemaDataSet(schemaName As String, restrictions As AdomdRestrictionCollection) As DataSet
            Return SchemaRowsets.Fill(Opened, schemaName, restrictions)
        End Function

        ''' <summary>Restrictions given by position: CATALOG_NAME, SCHEMA_NAME, CUBE_NAME, then the rowset's own.</summary>
        Public Function GetSchemaDataSet(schemaName As String, restrictions As Object()) As DataSet
            Return SchemaRowsets.Fill(Opened, schemaName, restrictions)
        End Function

        Public Function GetSchemaDataSet(schema As Guid, restrictions As AdomdRestrictionCollection) As DataSet
            Return SchemaRowsets.Fill(Opened, AdomdSchemaGuid.RowsetOf(schema), restrictions)
        End Function

        Public Function GetSchemaDataSet(schema As Guid, restrictions As Object()) As DataSet
            Return SchemaRowsets.Fill(Opened, AdomdSchemaGuid.RowsetOf(schema), restrictions)
        End Function
    End Class

    Public NotInheritable Class AdomdCommand
        Inherits Component

        Private ReadOnly mParameters As New AdomdParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Sub New(commandText As String, connection As AdomdConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        ''' <summary>
        ''' CommandTimeout is stored but never read, so a query here never times out, unlike
        ''' ADOMD.NET, which ends a command that runs past its timeout.
        ''' </summary>
        Public Property CommandTimeout As Integer
        Public Property Connection As AdomdConnection

        Public ReadOnly Property Parameters As AdomdParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        ''' <summary>Evaluates the MDX query over the facts of the connection's cube file.</summary>
        Public Function ExecuteCellSet() As CellSet
            If Connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Return New MdxQuery(Connection.Opened, CommandText, mParameters).Execute()
        End Function

        ''' <summary>The query's cell set flattened: one row a row position, one column a row hierarchy's
        ''' captions then one a column position. A DAX query's rows (Dax.vb), or a DRILLTHROUGH's (DrillThrough.vb).</summary>
        Public Function ExecuteReader() As AdomdDataReader
            If Connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            If DaxQuery.IsDax(CommandText) Then Return New AdomdDataReader(New DaxQuery(Connection.Opened, CommandText).Execute())
            If DrillThroughQuery.IsDrillThrough(CommandText) Then Return New AdomdDataReader(DrillThroughQuery.Execute(Connection.Opened, CommandText, mParameters))
            Return New AdomdDataReader(MdxQuery.Flatten(ExecuteCellSet()))
        End Function

        ''' <summary>Queries run to their end before they return; nothing is left to cancel.</summary>
        Public Sub Cancel()
        End Sub
    End Class

    Public NotInheritable Class AdomdDataReader
        Implements IDisposable

        Private ReadOnly mTable As DataTable
        Private mRow As Integer = -1
        Private mClosed As Boolean

        Friend Sub New(table As DataTable)
            mTable = table
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return mTable.Columns.Count
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return mClosed
            End Get
        End Property

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return mTable.Rows(mRow)(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return mTable.Rows(mRow)(name)
            End Get
        End Property

        Public Function Read() As Boolean
            If mClosed Then Throw New InvalidOperationException("The reader is closed.")
            mRow += 1
            Return mRow < mTable.Rows.Count
        End Function

        ''' <summary>One row a column: ColumnName, ColumnOrdinal and DataType.</summary>
        Public Function GetSchemaTable() As DataTable
            ' Unlike ADOMD.NET's schema table, which also carries columns such as ColumnSize and
            ' AllowDBNull, this table has only these three columns.
            Dim schema As New DataTable("SchemaTable")
            schema.Columns.Add("ColumnName", GetType(String))
            schema.Columns.Add("ColumnOrdinal", GetType(Integer))
            schema.Columns.Add("DataType", GetType(Type))
            For Each column As DataColumn In mTable.Columns
                schema.Rows.Add(column.ColumnName, column.Ordinal, column.DataType)
            Next
            Return schema
        End Function

        Public Sub Close()
            mClosed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
