' Makes the abstract CatalogItem wrapper instantiable as a data source, without adding any
' members.
Imports Cydalio.ReportingServices.ReportingServices2005

Namespace ObjectModel
    Public Class DataSource
        Inherits CatalogItem

    End Class
End Namespace
