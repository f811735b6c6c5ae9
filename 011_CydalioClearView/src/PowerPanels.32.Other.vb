' Left out (README): the chart group selection builder that nothing calls and its handler, resting on RibbonGraph, CurrentStylesExplorer and PivotGraph.ActiveChartGroupIndex of another design; moved line for line from PowerPanels.32.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1FlexGridPrinter
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports Lormetro.Core
Imports Lormetro.Client
Imports System.ServiceProcess
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Xml.Serialization

Partial Public Class PowerPanels

  ''' <summary>
  ''' Adds Primary and Secondary toggle buttons to RibbonGraph once, with both sent to
  ''' OnChartGroupSelection.
  ''' </summary>
  Private Sub CreateChartGroupSelection()
    Dim blnExists As Boolean

    ' An already filled RibbonGraph means the buttons exist; adding them again would duplicate the
    ' items and their click handlers.
    blnExists = (RibbonGraph.Items.Count > 0)
    If blnExists Then Exit Sub

    RTBChartGroup0 = New RibbonToggleButton
    RTBChartGroup1 = New RibbonToggleButton

    RTBChartGroup0.Name = "RTBChartGroup0"
    RTBChartGroup1.Name = "RTBChartGroup1"

    RTBChartGroup0.Text = "Primary"
    RTBChartGroup1.Text = "Secondary"

    RibbonGraph.Items.Add(RTBChartGroup0)
    RibbonGraph.Items.Add(RTBChartGroup1)

    AddHandler RTBChartGroup0.Click, AddressOf OnChartGroupSelection
    AddHandler RTBChartGroup1.Click, AddressOf OnChartGroupSelection

  End Sub

  ''' <summary>
  ''' Makes the clicked chart group button the only pressed one and points the graph at the matching
  ''' chart group.
  ''' </summary>
  Private Sub OnChartGroupSelection(ByVal MySender As Object, ByVal e As System.EventArgs)
    Dim MyGraph As PivotGraph

    If MySender Is Nothing Then Exit Sub

    MyGraph = CType(Me.PivotGraph, PivotGraph)
    If MyGraph Is Nothing Then Exit Sub

    ' Both buttons are cleared so that at most one ends up pressed.
    RTBChartGroup0.Pressed = False
    RTBChartGroup1.Pressed = False

    Select Case True
      Case MySender Is RTBChartGroup0
        RTBChartGroup0.Pressed = True
      Case MySender Is RTBChartGroup1
        RTBChartGroup1.Pressed = True
    End Select

    ' The index follows whether Secondary is pressed: Secondary gives True, while Primary, or an
    ' unknown sender that leaves both cleared, gives False.
    MyGraph.ActiveChartGroupIndex = RTBChartGroup1.Pressed

    ' The styles explorer is refreshed for the new group only while it is visible.
    If CurrentStylesExplorer.Visible Then
      CType(CurrentStylesExplorer, GraphStylesExplorer).InitialiseStyles(MyGraph, PivotGraphSelectedStyleEnum.Chart)
    End If
  End Sub

End Class
