' Left out (README): the legend orientation and style handlers that nothing wires (CreateLegendMenus adds no handler for them) and that rest on GetPowerPanelControl, RBLegendOrientationOption3/4 and GetGraphStyleExplorer of another design; moved line for line from PowerPanels.31.vb.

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

    ''' <summary>
    ''' Handles all five orientation buttons, not just Auto. A Nothing sender leaves both the
    ''' chart and the check marks unchanged.
    ''' </summary>
    Private Sub OnLegendOrientationAuto(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If

        ' CType gives Nothing only when no control is returned. A control of another type
        ' raises InvalidCastException, so the check below does not catch it.
        Dim graph As PivotGraph = CType(GetPowerPanelControl(), PivotGraph)
        If graph Is Nothing Then
            Exit Sub
        End If

        ' Every check is cleared first. The checked button is then taken from the chart's
        ' orientation after assignment, so the ribbon shows what the legend actually holds.
        RTBLegendOrientationAuto.Checked = False
        RTBLegendOrientationVertical.Checked = False
        RBLegendOrientationOption3.Checked = False
        RTBLegendOrientationHorizontal.Checked = False
        RBLegendOrientationOption4.Checked = False

        ' If the sender is none of the five buttons, the orientation is left as it was. The
        ' second Select then restores the matching check.
        Select Case True
            Case MySender Is RTBLegendOrientationAuto
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Auto
            Case MySender Is RTBLegendOrientationVertical
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Vertical
            Case MySender Is RBLegendOrientationOption3
                ' Values 3 and 4 are cast from integers. They must match the casts in the
                ' Select below, or no button ends up checked.
                graph.Legend.Orientation = CType(3, C1.Win.C1Chart.LegendOrientationEnum)
            Case MySender Is RTBLegendOrientationHorizontal
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Horizontal
            Case MySender Is RBLegendOrientationOption4
                graph.Legend.Orientation = CType(4, C1.Win.C1Chart.LegendOrientationEnum)
        End Select

        ' If the orientation is none of these five values, every button stays unchecked.
        Select Case graph.Legend.Orientation
            Case C1.Win.C1Chart.LegendOrientationEnum.Auto
                RTBLegendOrientationAuto.Checked = True
            Case C1.Win.C1Chart.LegendOrientationEnum.Horizontal
                RTBLegendOrientationHorizontal.Checked = True
            Case C1.Win.C1Chart.LegendOrientationEnum.Vertical
                RTBLegendOrientationVertical.Checked = True
            Case CType(3, C1.Win.C1Chart.LegendOrientationEnum)
                RBLegendOrientationOption3.Checked = True
            Case CType(4, C1.Win.C1Chart.LegendOrientationEnum)
                RBLegendOrientationOption4.Checked = True
        End Select
    End Sub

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
