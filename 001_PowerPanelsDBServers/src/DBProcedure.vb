''' <summary>
''' Represents a stored procedure that belongs to a DBDatabase, on top of the inherited DBBase
''' property store. Constructors are Friend, and the owner is assigned only in them and exposed
''' read-only. The schema is written and read under the "Schema" property key, and UniqueName
''' prefixes it to Name when present.
''' </summary>
Public Class DBProcedure
    Inherits DBBase
    Implements IDBProcedure


#Region "Friend Code"

    Friend Sub New(ByVal MyServer As DBDatabase)
        mvarDBDatabase = MyServer
    End Sub

    ''' <summary>
    ''' Delegates to the one-argument constructor so the owner is set first, then assigns Name.
    ''' </summary>
    Friend Sub New(ByVal MyServer As DBDatabase, ByVal MyName As String)
        Me.New(MyServer)
        Me.Name = MyName
    End Sub

#End Region

#Region "IServerDBObject"

    Protected mvarDBDatabase As DBDatabase

    Public ReadOnly Property DBDatabase() As DBDatabase Implements IDBProcedure.DBDatabase
        Get
            Return mvarDBDatabase
        End Get
    End Property


#End Region


    Public Property Schema() As String Implements IDBProcedure.Schema
        Get
            Dim prop As DBProperty
            Dim ret_val As String

            ' The getter returns String.Empty when the property is absent or holds Nothing, never
            ' Nothing itself.
            prop = Me.DBProperties("Schema")

            If (prop IsNot Nothing AndAlso prop.Value IsNot Nothing) Then
                ret_val = CType(prop.Value, String)
            Else
                ret_val = String.Empty
            End If

            Return ret_val
        End Get
        Set(ByVal Value As String)
            SetProperty("Schema", GetType(String), Value)
        End Set
    End Property

    Public Overrides ReadOnly Property UniqueName() As String Implements IDBProcedure.UniqueName
        Get
            Dim blnUseSchema As Boolean
            Dim strRet As String

            ' Example: Schema "sales" and Name "AddOrder" produce "sales.AddOrder". With an empty
            ' schema the result is "AddOrder".
            blnUseSchema = Not (String.IsNullOrEmpty(Me.Schema))

            If (blnUseSchema) Then
                strRet = Me.Schema + "." + Me.Name
            Else
                strRet = Me.Name
            End If

            Return strRet
        End Get
    End Property

End Class
