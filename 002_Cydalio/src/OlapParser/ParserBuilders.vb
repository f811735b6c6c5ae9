' Holds a list of ParserBuilder items and adds no members beyond List.
Imports Cydalio.Connectors.Olap

Namespace OlapParser

    Public Class ParserBuilders
        Inherits List(Of ParserBuilder)

#Region "declarations"

#End Region

#Region "Instance Management"

#End Region

    End Class
End Namespace
