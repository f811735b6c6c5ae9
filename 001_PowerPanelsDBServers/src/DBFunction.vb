''' <summary>
''' Models a database function owned by a DBDatabase, with a schema and a schema-qualified name
''' layered on the property store inherited from DBBase. The owner is fixed at construction. Schema
''' is kept under the "Schema" key, and UniqueName reads it back through the Schema getter.
''' </summary>
Public Class DBFunction
    Inherits DBBase
    Implements IDBFunction


#Region "Friend Code"

    Friend Sub New(ByVal MyServer As DBDatabase)
        mvarDBDatabase = MyServer
    End Sub

    ''' <summary>
    ''' Chains to the owner-only constructor first, so the owning database is stored before Name is
    ''' assigned.
    ''' </summary>
    Friend Sub New(ByVal MyServer As DBDatabase, ByVal MyName As String)
        Me.New(MyServer)
        Me.Name = MyName
    End Sub

#End Region

#Region "IServerDBObject"

    Protected mvarDBDatabase As DBDatabase

    Public ReadOnly Property DBDatabase() As DBDatabase Implements IDBFunction.DBDatabase
        Get
            Return mvarDBDatabase
        End Get
    End Property


#End Region


    Public Property Schema() As String Implements IDBFunction.Schema
        Get
            Dim prop As DBProperty
            Dim ret_val As String

            prop = Me.DBProperties("Schema")

            ' A missing entry and a Nothing value both give String.Empty, so UniqueName's
            ' emptiness test covers both.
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

    Public Overrides ReadOnly Property UniqueName() As String Implements IDBFunction.UniqueName
        Get
            Dim blnUseSchema As Boolean
            Dim strRet As String

            ' Example: Schema "dbo" and Name "GetTotal" give "dbo.GetTotal". An unset schema gives
            ' just "GetTotal".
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
