''' <summary>
''' A SQL query or table dropped on a report sheet: the data source it runs on, the table
''' (name and schema) and the SQL text with its title. Callers read the same values under
''' several names (Source and DataBase are the DataSource, Name the TableName, SchemaName and
''' TableOwner the TableSchema, Body, SQL, SQLText and QueryText the Query).
''' </summary>
Public Class SQLData
    Public Property DataSource As Cydalio.Solutions.DataSource
    Public Property TableName As String
    Public Property TableSchema As String
    Public Property Query As String
    Public Property SQLTitle As String
    Public Property SortSQL As String
    Public Property FilterSQL As String
    ' The help text the SQL editor gives with the query (011 SolutionSource.11).
    Public Property QueryHelp As String

    Public Property Source As Cydalio.Solutions.DataSource
        Get
            Return DataSource
        End Get
        Set(ByVal value As Cydalio.Solutions.DataSource)
            DataSource = value
        End Set
    End Property

    Public ReadOnly Property DataBase As Cydalio.Solutions.DataSource
        Get
            Return DataSource
        End Get
    End Property

    Public Property Name As String
        Get
            Return TableName
        End Get
        Set(ByVal value As String)
            TableName = value
        End Set
    End Property

    Public Property SchemaName As String
        Get
            Return TableSchema
        End Get
        Set(ByVal value As String)
            TableSchema = value
        End Set
    End Property

    Public Property TableOwner As String
        Get
            Return TableSchema
        End Get
        Set(ByVal value As String)
            TableSchema = value
        End Set
    End Property

    Public Property SQL As String
        Get
            Return Query
        End Get
        Set(ByVal value As String)
            Query = value
        End Set
    End Property

    Public Property SQLText As String
        Get
            Return Query
        End Get
        Set(ByVal value As String)
            Query = value
        End Set
    End Property

    Public Property QueryText As String
        Get
            Return Query
        End Get
        Set(ByVal value As String)
            Query = value
        End Set
    End Property

    Public ReadOnly Property Body As String
        Get
            Return Query
        End Get
    End Property

    Public Property Caption As String
        Get
            Return SQLTitle
        End Get
        Set(ByVal value As String)
            SQLTitle = value
        End Set
    End Property

End Class

''' <summary>
''' A DAX query dropped on a report sheet: its data source (also read as Source), its name and
''' the query text (also read as Body).
''' </summary>
Public Class DAXData
    Public Property DataSource As Cydalio.Solutions.DataSource
    Public Property Name As String
    Public Property Query As String

    Public ReadOnly Property Source As Cydalio.Solutions.DataSource
        Get
            Return DataSource
        End Get
    End Property

    Public ReadOnly Property Body As String
        Get
            Return Query
        End Get
    End Property

    ''' <summary>
    ''' Takes the data source the query is to run on.
    ''' </summary>
    Public Sub Fill(ByVal MyDataSource As Cydalio.Solutions.DataSource)
        DataSource = MyDataSource
    End Sub

End Class
