''' <summary>
''' Contract for a data source with a settable ID that can disconnect.
''' </summary>
Public Interface IDataSource

    Property DataSourceID As String
    Sub Disconnect()

End Interface
