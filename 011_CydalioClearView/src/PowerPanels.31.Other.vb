' Left out (README): the legend style handler that nothing wires (CreateLegendMenus adds no handler for it) and that rests on GetPowerPanelControl and GetGraphStyleExplorer of another design; moved line for line from PowerPanels.31.vb.

Imports System.Data.OleDb
Imports Microsoft.Win32
Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Olap.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels

    Private Sub OnRBLegendStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The style editor is not opened when the current panel control is not a graph.
        Dim graph As PivotGraph = CType(GetPowerPanelControl(), PivotGraph)
        If graph Is Nothing Then
            Exit Sub
        End If

        ' Style-only mode is set only when the explorer is about to open. An explorer that is
        ' already shown keeps its current mode.
        If Not GetGraphStyleExplorer().IsShown Then
            GetGraphStyleExplorer().OnlyStyleMode = True
        End If
        ' The explorer is shown before its styles are initialised for this graph, with the
        ' legend selected.
        Me.ShowExplorer(GetGraphStyleExplorer())
        ' DirectCast requires the explorer to be a GraphStylesExplorer and raises otherwise.
        DirectCast(GetGraphStyleExplorer(), GraphStylesExplorer).InitialiseStyles(graph, PivotGraphSelectedStyleEnum.Legend)
    End Sub

End Class
