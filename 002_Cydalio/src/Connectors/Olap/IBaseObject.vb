Imports Cydalio.Common

Namespace Connectors.Olap

    ''' <summary>
    ''' A cube metadata item: its names and its property bag, besides the ID, type and tool tips of IObject.
    ''' </summary>
    Public Interface IBaseObject
        Inherits IObject

        Property Caption() As String
        Property Description() As String
        Property Name() As String
        Property OlapProperties() As OlapProperties
        Property UniqueName() As String

    End Interface

End Namespace
