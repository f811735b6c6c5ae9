Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel

Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Datatypes
Imports Cydalio.BIAnalysis.PivotTables
Imports Cydalio.Common.Framework
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Utilities

Imports Lormetro.Client.net2
Imports Lormetro.Core.net2
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports Cydalio.Win.DBServer
Imports Cydalio.Win.OLAP.Provider

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Private Methods"

    ''' <summary>
    ''' Click handler for buttons whose Tag holds the 2D chart type to convert the active graph to.
    ''' Anything else is ignored without an error.
    ''' </summary>
    Private Sub OnGraphTypeOthers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim ribbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim pivotGraph As PivotGraph

        ribbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        ' The exact type check on Tag means the CType below cannot fail. A missing Tag, or a Tag
        ' of another type, ends the call here.
        If ((ribbonButton Is Nothing) OrElse (ribbonButton.Tag Is Nothing) OrElse (ribbonButton.Tag.GetType <> GetType(Graph2dType))) Then Return
        pivotGraph = Me.PivotGraph
        ' With no active graph the click does nothing.
        If (pivotGraph Is Nothing) Then Return
        pivotGraph.Graph2dType = CType(ribbonButton.Tag, Graph2dType)

    End Sub

#End Region

End Class
