' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.29.vb.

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

 Private Sub OnAxisYLabels(ByVal MySender As System.Object, ByVal e As System.EventArgs)

  If MySender Is Nothing Then
   Exit Sub
  End If

  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = CType(Me.PivotGraph, Cydalio.Win.OLAP.PivotGraph)
  ' With no chart, or a hidden one, the axis and the button states stay untouched.
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' Select Case True runs the first branch whose test is true. The tests compare object identity,
  ' so only these exact buttons match.
  Select Case True
   ' Hiding the labels turns off both tick kinds but leaves Compass as it was. A later West or
   ' East choice sets the side again.
   Case MySender Is RTBAxisYLabelsNone
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.None
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.None
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.None
    RTBAxisYLabelsNone.Pressed = True
   Case MySender Is RTBAxisYLabelsWest
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.NextToAxis
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.Compass = CompassEnum.West
    RTBAxisYLabelsWest.Pressed = True
   Case MySender Is RTBAxisYLabelsEast
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.NextToAxis
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.Compass = CompassEnum.East
    RTBAxisYLabelsEast.Pressed = True
  End Select

 End Sub

 Private Sub OnAxisYLabelsFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)

  If MySender Is Nothing Then
   Exit Sub
  End If

  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = CType(Me.PivotGraph, Cydalio.Win.OLAP.PivotGraph)
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' Read before anything changes, so the check at the end can tell whether a redraw is needed.
  Dim CurrentAxisYFormat As Integer
  CurrentAxisYFormat = GraphArea.GetAxisYFormat()

  ' Clear all four first so that exactly one ends up pressed. A sender matching none of them
  ' leaves all four cleared and the format unchanged.
  Me.RTBAxisYFormatDefault.Pressed = False
  Me.RTBAxisYFormatThousands.Pressed = False
  Me.RTBAxisYFormatMillions.Pressed = False
  Me.RTBAxisYFormatBillions.Pressed = False

  Select Case True
   Case MySender Is Me.RTBAxisYFormatDefault
    Me.RTBAxisYFormatDefault.Pressed = True
    ' Scale codes: 0 default, 1 thousands, 2 millions, 3 billions.
    GraphArea.SetAxisYFormat(0)
   Case MySender Is Me.RTBAxisYFormatThousands
    Me.RTBAxisYFormatThousands.Pressed = True
    GraphArea.SetAxisYFormat(1)
   Case MySender Is Me.RTBAxisYFormatMillions
    Me.RTBAxisYFormatMillions.Pressed = True
    GraphArea.SetAxisYFormat(2)
   Case MySender Is Me.RTBAxisYFormatBillions
    Me.RTBAxisYFormatBillions.Pressed = True
    GraphArea.SetAxisYFormat(3)
  End Select

  ' Redraw only when the scale code actually changed, so clicking the already active button causes
  ' no refresh.
  If CurrentAxisYFormat <> GraphArea.GetAxisYFormat() Then
   GraphArea.Refresh()
  End If
 End Sub

 Private Sub OnAxisYTitle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
  If MySender Is Nothing Then
   Exit Sub
  End If

  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = CType(Me.PivotGraph, Cydalio.Win.OLAP.PivotGraph)
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' Cleared up front so that only the clicked title button stays pressed.
  RTBAxisYTitleNone.Pressed = False
  RTBAxisYTitleFar.Pressed = False
  RTBAxisYTitleCenter.Pressed = False
  RTBAxisYTitleCenterNoOverlap.Pressed = False

  Select Case True
   ' An empty text hides the title. Alignment and overlap stay as they were for when a title
   ' returns.
   Case MySender Is RTBAxisYTitleNone
    Me.PivotGraph.ChartArea.AxisY.Text = String.Empty
    RTBAxisYTitleNone.Pressed = True
   Case MySender Is RTBAxisYTitleFar
    Dim MyGraphData As PivotGraphData = CType(Me.PivotGraph.Graph, PivotGraphData)
    ' Without graph data the current title text stays, and only alignment and overlap change.
    If MyGraphData IsNot Nothing Then
     Me.PivotGraph.ChartArea.AxisY.Text = MyGraphData.AxisYText
    End If
    Me.PivotGraph.ChartArea.AxisY.Alignment = System.Drawing.StringAlignment.Far
    ' Reset so that an earlier center-no-overlap choice does not carry over.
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
