' Left out (README): the Y axis title handler, on title buttons RTBAxisYTitle* and PivotGraph.Graph (PivotGraphData.AxisYText) of another design; the axis title menu (PowerPanels.26) makes other buttons; moved line for line from PowerPanels.29.vb.

Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerPanels

 ''' <summary>
 ''' Handles the four Y axis title buttons. Each choice sets the title text and may also set its
 ''' alignment and overlap mode, and only the clicked button is left pressed.
 ''' </summary>
 Private Sub OnAxisYTitle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
  If MySender Is Nothing Then
   Exit Sub
  End If

  ' GraphArea is used only for the guards below; the changes themselves go through Me.PivotGraph.
  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = CType(Me.PivotGraph, Cydalio.Win.OLAP.PivotGraph)
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  ' A hidden graph returns before the buttons are reset, so their pressed states stay as they
  ' were.
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' All four are cleared first. If the sender is none of them, no Case matches and all four stay
  ' unpressed.
  RTBAxisYTitleNone.Pressed = False
  RTBAxisYTitleFar.Pressed = False
  RTBAxisYTitleCenter.Pressed = False
  RTBAxisYTitleCenterNoOverlap.Pressed = False

  Select Case True
   Case MySender Is RTBAxisYTitleNone
    Me.PivotGraph.ChartArea.AxisY.Text = String.Empty
    RTBAxisYTitleNone.Pressed = True
   Case MySender Is RTBAxisYTitleFar
    ' When Graph is not a PivotGraphData value or is Nothing, the title text stays as it was, but
    ' alignment and overlap still change.
    Dim MyGraphData As PivotGraphData = CType(Me.PivotGraph.Graph, PivotGraphData)
    If MyGraphData IsNot Nothing Then
     Me.PivotGraph.ChartArea.AxisY.Text = MyGraphData.AxisYText
    End If
    ' Far and Center differ only in alignment; NoAnnoOverlap is True only for the "center, no
    ' overlap" button.
    Me.PivotGraph.ChartArea.AxisY.Alignment = System.Drawing.StringAlignment.Far
    Me.PivotGraph.ChartArea.AxisY.NoAnnoOverlap = False
    RTBAxisYTitleFar.Pressed = True
   Case MySender Is RTBAxisYTitleCenter
    Dim MyGraphData As PivotGraphData = CType(Me.PivotGraph.Graph, PivotGraphData)
    If MyGraphData IsNot Nothing Then
     Me.PivotGraph.ChartArea.AxisY.Text = MyGraphData.AxisYText
    End If
    Me.PivotGraph.ChartArea.AxisY.Alignment = System.Drawing.StringAlignment.Center
    Me.PivotGraph.ChartArea.AxisY.NoAnnoOverlap = False
    RTBAxisYTitleCenter.Pressed = True
   Case MySender Is RTBAxisYTitleCenterNoOverlap
    Dim MyGraphData As PivotGraphData = CType(Me.PivotGraph.Graph, PivotGraphData)
    If MyGraphData IsNot Nothing Then
     Me.PivotGraph.ChartArea.AxisY.Text = MyGraphData.AxisYText
    End If
    Me.PivotGraph.ChartArea.AxisY.Alignment = System.Drawing.StringAlignment.Center
    Me.PivotGraph.ChartArea.AxisY.NoAnnoOverlap = True
    RTBAxisYTitleCenterNoOverlap.Pressed = True
  End Select
 End Sub

End Class
