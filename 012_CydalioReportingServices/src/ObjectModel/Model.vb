' Marks model items from a folder listing; adds no members to CatalogItem.
Namespace ObjectModel
Public Class Model : Inherits CatalogItem

End Class
End Namespace
