Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1InputPanel

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits System.Windows.Forms.TreeView
        Implements Common.IColorSchema
        Implements Common.ISuperToolTip
        Implements Common.ILicense


    End Class
End Namespace
