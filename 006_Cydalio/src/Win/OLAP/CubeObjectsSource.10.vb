Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Namespace Win.OLAP

    Partial Public Class CubeObjectsSource
        Inherits TreeView

#Region " Cube Objects Creator for Warehouse "

#End Region


    End Class

End Namespace
