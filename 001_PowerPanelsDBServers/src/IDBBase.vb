''' <summary>
''' Common members shared by server, database, table, view, procedure and function contracts.
''' </summary>
Public Interface IDBBase

    ReadOnly Property ObjectID() As String
    Property Name() As String
    ReadOnly Property UniqueName() As String

    ''' <summary>
    ''' The collection of all the database properties.
    ''' </summary>
    Property DBProperties() As PowerPanels.DBServers.DBProperties

End Interface
