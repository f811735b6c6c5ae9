''' <summary>
''' Change delegates pass an index and an item, and clear delegates pass nothing, for both level and
''' node collections.
''' </summary>
Public Delegate Sub LevelCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As StartPageLevel)

Public Delegate Sub LevelCollectionClear()

Public Delegate Sub NodeCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As StartPageNode)

Public Delegate Sub NodeCollectionClear()
