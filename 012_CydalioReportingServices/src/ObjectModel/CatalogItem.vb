Imports Cydalio.ReportingServices.ReportingServices2005

Namespace ObjectModel
    ''' <summary>
    ''' Base for wrapped catalog entries; only subclasses can be created.
    ''' </summary>
    Public MustInherit Class CatalogItem
        Private mvarServer As ReportServer
        ''' <summary>
        ''' Starts non-null so Name works before ServiceItem is assigned.
        ''' </summary>
        Private mvarCatalogItem As ReportingServices2005.CatalogItem = New ReportingServices2005.CatalogItem
        Public Property Server() As ReportServer
            Get
                Server = mvarServer
            End Get
            Set(ByVal Value As ReportServer)
                mvarServer = Value
            End Set
        End Property
        Public Property ServiceItem() As ReportingServices2005.CatalogItem
            Get
                Return mvarCatalogItem
            End Get
            Set(ByVal value As ReportingServices2005.CatalogItem)
                mvarCatalogItem = value
            End Set
        End Property
        ''' <summary>
        ''' The wrapped ServiceItem, under the name the explorers and viewers read it by.
        ''' </summary>
        Public ReadOnly Property CatalogItem() As ReportingServices2005.CatalogItem
            Get
                Return mvarCatalogItem
            End Get
        End Property
        ''' <summary>
        ''' An obfuscated name that Folder sets to each child's service item and reads its own path
        ''' from: the wrapped ServiceItem.
        ''' </summary>
        Friend Property a() As ReportingServices2005.CatalogItem
            Get
                Return mvarCatalogItem
            End Get
            Set(ByVal value As ReportingServices2005.CatalogItem)
                mvarCatalogItem = value
            End Set
        End Property
        Public ReadOnly Property ServerUrl() As String
            Get
                ' Needs Server set first, or this throws NullReferenceException.
                ServerUrl = mvarServer.Url
            End Get
        End Property
        ''' <summary>
        ''' Stored on the wrapped ServiceItem, so assigning a new ServiceItem replaces the name too.
        ''' </summary>
        Public Property Name() As String
            Get
                Name = mvarCatalogItem.Name
            End Get
            Set(ByVal value As String)
                mvarCatalogItem.Name = value
            End Set
        End Property

    End Class
End Namespace
