Imports System.Drawing.Drawing2D
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.DataTypes
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Data
Imports Cydalio.Solutions

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

        Inherits C1.Win.C1Chart.C1Chart
        Implements ISuperToolTip, IPivotGraph2D, IQuery, IColorSchema, ILicense, INewWindow, IRemoveFromOwner

#Region "Axis formatting"
#End Region

    End Class
End Namespace
