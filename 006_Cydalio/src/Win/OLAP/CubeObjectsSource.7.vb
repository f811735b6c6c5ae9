Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits TreeView
        Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

    End Class
End Namespace
