' Holds a provider-neutral description of a command parameter and turns it into a parameter object
' for SQL Server, Oracle, OLE DB or ODBC. Each constructor first runs the parameterless one to set
' defaults, then overwrites only what it is given. A Friend factory method then copies the name,
' that provider's own type, size, direction and value into a new provider parameter. Each provider
' keeps its own type field, so setting SqlDbType leaves what GetOracleParameter emits unchanged.
' PPParameters keys the parameters by name so they can be read back by name.
Option Explicit On

Imports System.Data
Imports System.Data.Common

Public Class PPParameter : Inherits DBParameter
    ''' <summary>
    ''' These fields back the DbParameter overrides below.
    ''' </summary>
    Private mvarDbType As DbType
    Private mvarDirection As ParameterDirection
    Private mvarIsNullable As Boolean
    Private mvarParameterName As String
    Private mvarSize As Integer
    Private mvarSourceColumn As String
    Private mvarSourceColumnNullMapping As Boolean
    Private mvarSourceVersion As DataRowVersion
    Private mvarValue As Object

    ''' <summary>
    ''' There is one type field per provider, and each factory method reads only its own, so a
    ''' parameter meant for several providers needs each of these set.
    ''' </summary>
    Private mvarSqlDbType As SqlDbType
    Private mvarOracleType As OracleClient.OracleType
    Private mvarOleDbType As OleDb.OleDbType
    Private mvarOdbcType As Odbc.OdbcType
    Private mvarIndex As Integer

    Public Sub New()
        mvarDbType = DbType.String
        mvarDirection = ParameterDirection.Input
        mvarIsNullable = False
        mvarParameterName = String.Empty
        mvarSize = 8192
        mvarSourceColumn = String.Empty
        mvarValue = Nothing
        mvarSqlDbType = SqlDbType.NVarChar
        mvarOracleType = OracleClient.OracleType.VarChar
        mvarOleDbType = OleDb.OleDbType.VarWChar
        mvarOdbcType = Odbc.OdbcType.NChar
        mvarIndex = 1
    End Sub

    ''' <summary>
    ''' Only the name and value are set here, so all four provider types keep their wide-character
    ''' or varchar defaults.
    ''' </summary>
    Public Sub New(ByVal parameterName As String, ByVal value As Object)
        Me.New()
        mvarParameterName = parameterName
        mvarValue = value
    End Sub

    ''' <summary>
    ''' Only the SQL Server type is set here, so the Oracle, OLE DB and ODBC types stay at their
    ''' defaults and Value stays Nothing.
    ''' </summary>
    Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType)
        Me.New()
        mvarParameterName = parameterName
        mvarSqlDbType = dbType

    End Sub

    ''' <summary>
    ''' The form the repository's stored procedure calls use: name, SQL Server type, size,
    ''' direction and value.
    ''' </summary>
    Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType, ByVal size As Integer,
                   ByVal direction As ParameterDirection, ByVal value As Object)
        ' The chained call comes first so the defaults are in place before the arguments overwrite
        ' them. Any field not passed here, such as the Oracle type, keeps its default.
        Me.New()
        mvarParameterName = parameterName
        mvarSqlDbType = dbType
        mvarSize = size
        mvarDirection = direction
        mvarValue = value
    End Sub

    ''' <summary>
    ''' DbType is only stored; none of the four factory methods reads it, so the provider-specific
    ''' type properties decide the emitted type.
    ''' </summary>
    Public Overrides Property DbType() As System.Data.DbType
        Get
            Return mvarDbType
        End Get
        Set(value As System.Data.DbType)
            mvarDbType = value
        End Set
    End Property

    Public Overrides Property Direction() As System.Data.ParameterDirection
        Get
            Return mvarDirection
        End Get
        Set(value As System.Data.ParameterDirection)
            mvarDirection = value
        End Set
    End Property

    Public Overrides Property IsNullable() As Boolean
        Get
            Return mvarIsNullable
        End Get
        Set(value As Boolean)
            mvarIsNullable = value
        End Set
    End Property

    Public Overrides Property ParameterName() As String
        Get
            Return mvarParameterName
        End Get
        Set(value As String)
            mvarParameterName = value
        End Set
    End Property

    ''' <summary>
    ''' Size is copied into every provider parameter, so it stays 8192 unless a constructor or this
    ''' setter changes it.
    ''' </summary>
    Public Overrides Property Size() As Integer
        Get
            Return mvarSize
        End Get
        Set(value As Integer)
            mvarSize = value
        End Set
    End Property

    ''' <summary>
    ''' None of the factory methods copies SourceColumn, SourceColumnNullMapping, SourceVersion or
    ''' IsNullable, so they affect only code that reads them from this object.
    ''' </summary>
    Public Overrides Property SourceColumn() As String
        Get
            Return mvarSourceColumn
        End Get
        Set(value As String)
            mvarSourceColumn = value
        End Set
    End Property

    Public Overrides Property SourceColumnNullMapping() As Boolean
        Get
            Return mvarSourceColumnNullMapping
        End Get
        Set(value As Boolean)
            mvarSourceColumnNullMapping = value
        End Set
    End Property

    Public Overrides Property SourceVersion() As System.Data.DataRowVersion
        Get
            Return mvarSourceVersion
        End Get
        Set(value As System.Data.DataRowVersion)
            mvarSourceVersion = value
        End Set
    End Property

    Public Overrides Property Value() As Object
        Get

            Return mvarValue
        End Get
        Set(ByVal value As Object)
            mvarValue = value
        End Set
    End Property

    Public Property SqlDbType() As SqlDbType
        Get
            Return mvarSqlDbType
        End Get
        Set(value As SqlDbType)
            mvarSqlDbType = value
        End Set
    End Property

    Public Property OracleType() As OracleClient.OracleType
        Get
            Return mvarOracleType
        End Get
        Set(value As OracleClient.OracleType)
            mvarOracleType = value
        End Set
    End Property

    Public Property OleDbType() As OleDb.OleDbType
        Get
            Return mvarOleDbType
        End Get
        Set(value As OleDb.OleDbType)
            mvarOleDbType = value
        End Set
    End Property

    Public Property OdbcType() As Odbc.OdbcType
        Get
            Return mvarOdbcType
        End Get
        Set(value As Odbc.OdbcType)
            mvarOdbcType = value
        End Set
    End Property


    ' Returns the 1 based index of the parameter
    Public Property Index() As Integer
        Get
            Return mvarIndex
        End Get
        Set(value As Integer)
            ' The value is stored as given, with no range check; the parameterless constructor
            ' starts it at 1.
            mvarIndex = value
        End Set
    End Property

    Public Overrides Sub ResetDbType()
    End Sub

    Public Sub ResetSqlDbType()

    End Sub

    Public Sub ResetOracleType()

    End Sub
#Region "Factory Methods"
    ''' <summary>
    ''' Each call builds a new SqlParameter from the current name, SqlDbType, size, direction and
    ''' value. A later change to this object does not reach parameters that were built earlier.
    ''' </summary>
    Friend Function GetSQLParameter() As SqlClient.SqlParameter
        Dim param As SqlClient.SqlParameter
        param = New SqlClient.SqlParameter()
        param.ParameterName = Me.ParameterName
        param.SqlDbType = Me.SqlDbType
        param.Size = Me.Size
        param.Direction = Me.Direction
        param.Value = Me.Value
        Return param
    End Function

    ''' <summary>
    ''' This is the Oracle counterpart of GetSQLParameter and takes its type from OracleType.
    ''' </summary>
    Friend Function GetOracleParameter() As OracleClient.OracleParameter
        Dim param As OracleClient.OracleParameter
        param = New OracleClient.OracleParameter()
        param.ParameterName = Me.ParameterName
        param.OracleType = Me.OracleType
        param.Size = Me.Size
        param.Direction = Me.Direction
        param.Value = Me.Value
        Return param
    End Function

    ''' <summary>
    ''' The OLE DB provider binds parameters by position for text commands, so the order in which
    ''' the results are added matters more than ParameterName.
    ''' </summary>
    Friend Function GetOleDBParameter() As OleDb.OleDbParameter
        Dim param As OleDb.OleDbParameter
        param = New OleDb.OleDbParameter()
        param.ParameterName = Me.ParameterName
        param.OleDbType = Me.OleDbType
        param.Size = Me.Size
        param.Direction = Me.Direction
        param.Value = Me.Value
        Return param
    End Function

    ''' <summary>
    ''' Like the OLE DB method, this copies the same five values, with OdbcType as the type. ODBC
    ''' text commands also bind parameters by position.
    ''' </summary>
    Friend Function GetOdbcParameter() As Odbc.OdbcParameter
        Dim param As Odbc.OdbcParameter
        param = New Odbc.OdbcParameter()
        param.ParameterName = Me.ParameterName
        param.OdbcType = Me.OdbcType
        param.Size = Me.Size
        param.Direction = Me.Direction
        param.Value = Me.Value
        Return param
    End Function
#End Region
End Class

''' <summary>
''' The output parameters that a stored procedure call hands back in PPReturn.Parameters, looked
''' up by their ParameterName.
''' </summary>
Public Class PPParameters : Inherits System.Collections.ObjectModel.KeyedCollection(Of String, PPParameter)
    ''' <summary>
    ''' The key is ParameterName under the default case-sensitive string comparer. Adding a second
    ''' parameter with the same name throws an ArgumentException.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As PPParameter) As String
        Return item.ParameterName
    End Function
End Class
