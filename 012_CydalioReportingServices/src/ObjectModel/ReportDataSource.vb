' Wraps one named data source of a report together with its Reporting Services 2005
' DataSourceDefinition. The connection string, provider extension and Windows-credentials flag are
' read from that definition on each access. Server is reached through the owning report.
Namespace ObjectModel

    Public Class ReportDataSource
        Private mvarName As String
        Private mvarReport As Report
        Private mvarDatasourceDefinition As ReportingServices2005.DataSourceDefinition


        Public Sub New(ByVal MyReport As Report, ByVal MyName As String, ByVal MyDataSourceDefinition As ReportingServices2005.DataSourceDefinition)
            mvarReport = MyReport
            mvarDatasourceDefinition = MyDataSourceDefinition
            mvarName = MyName
        End Sub

#Region "Properties"
        Public ReadOnly Property Name() As String
            Get
                Return mvarName
            End Get
        End Property
        Public ReadOnly Property Report() As Report
            Get
                Return mvarReport
            End Get
        End Property

        Public ReadOnly Property Server() As ReportServer
            Get
                ' This needs a report passed to the constructor; with Nothing, the member access
                ' throws NullReferenceException.
                Return mvarReport.Server
            End Get

        End Property

        Public ReadOnly Property DatasourceDefinition() As ReportingServices2005.DataSourceDefinition
            Get
                Return mvarDatasourceDefinition
            End Get
        End Property


        ''' <summary>
        ''' This property and the next two read the stored definition on every call, so they need a
        ''' non-Nothing definition and show any later changes made to that object.
        ''' </summary>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return mvarDatasourceDefinition.ConnectString
            End Get
        End Property

        Public ReadOnly Property DataProvider() As String
            Get
                Return mvarDatasourceDefinition.Extension
            End Get
        End Property


        ''' <summary>
        ''' Exposes the definition's WindowsCredentials flag under the name IntegratedSecurity.
        ''' </summary>
        Public ReadOnly Property IntegratedSecurity() As Boolean
            Get
                Return mvarDatasourceDefinition.WindowsCredentials
            End Get
        End Property


#End Region

    End Class
End Namespace
