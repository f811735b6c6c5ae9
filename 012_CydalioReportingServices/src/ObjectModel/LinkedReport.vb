' Marks linked report items from a folder listing; adds nothing to CatalogItem.
Namespace ObjectModel
Public Class LinkedReport : Inherits CatalogItem
End Class
End Namespace
