Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Design
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Cydalio.Common
Imports Cydalio.Common.Graph

Namespace Win.OLAP

    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart


#Region " Property Procedures "

#End Region


    End Class

End Namespace
