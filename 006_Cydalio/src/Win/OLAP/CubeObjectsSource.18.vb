Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

#Region " Variables Declaration  "
#End Region

#Region " Menu Events  "
#End Region

End Class
End Namespace
