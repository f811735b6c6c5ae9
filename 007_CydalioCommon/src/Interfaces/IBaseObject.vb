' Combines the object and tooltip contracts and adds a refresh operation.
Imports Cydalio.Common

Public Interface IBaseObject
    Inherits IObject, IToolTip
    Sub Refresh()
End Interface
