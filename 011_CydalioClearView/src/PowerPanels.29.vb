' Ribbon button clicks set how the pivot graph's Y axis shows tick labels and how its values are
' scaled. Both handlers return early when there is no sender, no graph, or the graph is hidden.
' They pick their action by comparing the sender with specific ribbon buttons. The format handler
' records the graph's scale code before the change and redraws the axis only if that code moved.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, _
    Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
    Cydalio.Win.OLAP.IDAXTableEvents, _
    Cydalio.Win.OLAP.IRankTrendTableEvents, _
  IPowerPanel, _
  Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
  Cydalio.Win.OLAP.ISQLTableEvents




 ''' <summary>
 ''' One handler serves three buttons. The sender's identity chooses whether labels and tick marks
 ''' are hidden, or are shown outside the axis on the west (left) or east (right) side.
 ''' </summary>
 Private Sub OnAxisYLabels(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RTBAxisYNoLabels.Click, RTBAxisYLabelsLeft.Click, RTBAxisYLabelsRight.Click

  If MySender Is Nothing Then
   Exit Sub
  End If

  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' Select Case True runs the first case whose comparison is true, so a sender that is none of the
  ' three buttons changes nothing.
  Select Case True
   Case MySender Is RTBAxisYNoLabels
    ' The no-labels case leaves Compass untouched, so the previous side stays set until the left
    ' or right button is clicked again.
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.None
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.None
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.None
    RTBAxisYNoLabels.Pressed = True
   Case MySender Is RTBAxisYLabelsLeft
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.NextToAxis
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.Compass = CompassEnum.West
    RTBAxisYLabelsLeft.Pressed = True
   Case MySender Is RTBAxisYLabelsRight
    Me.PivotGraph.ChartArea.AxisY.TickLabels = TickLabelsEnum.NextToAxis
    Me.PivotGraph.ChartArea.AxisY.TickMajor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.TickMinor = TickMarksEnum.Outside
    Me.PivotGraph.ChartArea.AxisY.Compass = CompassEnum.East
    RTBAxisYLabelsRight.Pressed = True
  End Select

 End Sub

 Private Sub OnAxisYLabelsFormat(ByVal MySender As System.Object, ByVal e As System.EventArgs)

  If MySender Is Nothing Then
   Exit Sub
  End If

  Dim GraphArea As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
  If GraphArea Is Nothing Then
   Exit Sub
  End If
  If Not GraphArea.Visible Then
   Exit Sub
  End If

  ' The old code is kept so it can be compared after the Select Case.
  Dim CurrentAxisYFormat As Integer
  CurrentAxisYFormat = GraphArea.AxisYFormat

  ' All four buttons are cleared first so that, after a matching sender, only the clicked one
  ' shows as pressed.
  Me.RTBAxisYFormatDefault.Pressed = False
  Me.RTBAxisYFormatThousands.Pressed = False
  Me.RTBAxisYFormatMillions.Pressed = False
  Me.RTBAxisYFormatBillions.Pressed = False

  Select Case True
   Case MySender Is Me.RTBAxisYFormatDefault
    Me.RTBAxisYFormatDefault.Pressed = True
    ' Scale codes run from 0 to 3 in the order default, thousands, millions, billions; for
    ' example, the Millions button stores 2.
    GraphArea.AxisYFormat = 0
   Case MySender Is Me.RTBAxisYFormatThousands
    Me.RTBAxisYFormatThousands.Pressed = True
    GraphArea.AxisYFormat = 1
   Case MySender Is Me.RTBAxisYFormatMillions
    Me.RTBAxisYFormatMillions.Pressed = True
    GraphArea.AxisYFormat = 2
   Case MySender Is Me.RTBAxisYFormatBillions
    Me.RTBAxisYFormatBillions.Pressed = True
    GraphArea.AxisYFormat = 3
  End Select

  ' The axis takes the new format only when the scale code actually changed, so clicking the already
  ' active button changes nothing.
  If CurrentAxisYFormat <> GraphArea.AxisYFormat Then
   GraphArea.SetAxisYForGraph()
  End If
 End Sub

End Class
