''' <summary>
''' An object of the OLAP model, known by its ID and its type.
''' </summary>
Public Interface IObject
    Inherits IToolTip
    ReadOnly Property ObjectID() As String
    ReadOnly Property ObjectType() As Global.Cydalio.Connectors.Olap.ObjectTypeEnum
End Interface
