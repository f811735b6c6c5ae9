#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.Dialog
Imports Cydalio.Common.Enums
Imports Cydalio.Common.Data
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Common.Dialog.Options
Imports Cydalio.Win.Controls

Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Imports System.Drawing.Printing


#End Region

Namespace Win.OLAP

    Partial Public MustInherit Class PivotGraph
        Inherits C1Chart

#Region " Chart Setting Load "

#Region " 2D Graph "
#End Region

#End Region

    End Class

End Namespace
