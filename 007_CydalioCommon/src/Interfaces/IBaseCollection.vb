''' <summary>
''' A collection of the OLAP model; it is known like its items.
''' </summary>
Public Interface IBaseCollection
    Inherits IObject
End Interface
