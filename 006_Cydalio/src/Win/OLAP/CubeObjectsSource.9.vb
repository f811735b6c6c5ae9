Imports C1.Win.C1FlexGrid
Imports Cydalio.Common

Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits TreeView
    Implements IColorSchema, ISuperToolTip, ILicense


#Region "Methods"
#End Region

End Class
End Namespace
