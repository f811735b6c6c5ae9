' Ribbon click handlers that let the user set the active pivot graph's X and Y axis direction and
' visibility, and the X axis tick labels. Each handler matches the sender against its own ribbon
' buttons to choose a setting and writes it onto the chart's ChartArea axis. The two position
' handlers then read the axis back to decide which button shows as checked. Every handler does
' nothing when there is no active graph or the graph lacks the relevant axis.
Imports C1.C1Preview
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Imports C1.C1Excel
Imports C1.Win.C1Chart3D

Imports System
Imports System.Math
Imports System.ComponentModel.Design


Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.BIAnalysis.Data

Imports System.Drawing
Imports System.Windows.Forms

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.LookUp
Imports Cydalio.Win.Controls.LookUp.LookUpEdit

Imports Cydalio.Common
Imports Cydalio.Common.Reports

Imports Cydalio.DBServer
Imports Cydalio.DBServer.Globals
Imports Cydalio.DBServer.Entity
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "| PivotGraph Axis X |"

    ''' <summary>
    ''' Shared by three X axis buttons: RightLeft shows the axis reversed, LeftRight shows it in
    ''' normal order, and None hides it.
    ''' </summary>
    Private Sub OnAxisXPositon(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RTBAxisXRightLeft.Click, RTBAxisXLeftRight.Click, RTBAxisXNone.Click
        Dim GridBar As PivotGraph = Nothing

        If MySender Is Nothing Then Exit Sub

        ' The active pivot graph; Nothing when no graph is active.
        GridBar = Me.PivotGraph
        If GridBar Is Nothing Then Exit Sub
        ' Exiting here, before the buttons are unchecked, leaves the group's checked state as it
        ' was when the graph has no X axis.
        If Not GridBar.HasAxisX Then Exit Sub

        Me.RTBAxisXRightLeft.Checked = False
        Me.RTBAxisXLeftRight.Checked = False
        Me.RTBAxisXNone.Checked = False

        ' Select Case True runs the first branch whose condition holds, so the sender is matched
        ' by reference against each button in turn.
        Select Case True
            Case MySender Is Me.RTBAxisXRightLeft
                Me.PivotGraph.ChartArea.AxisX.Visible = True
                Me.PivotGraph.ChartArea.AxisX.Reversed = True
            Case MySender Is Me.RTBAxisXLeftRight
                Me.PivotGraph.ChartArea.AxisX.Visible = True
                Me.PivotGraph.ChartArea.AxisX.Reversed = False
            ' None only hides the axis and leaves Reversed untouched; the two visible options set
            ' Reversed explicitly.
            Case MySender Is Me.RTBAxisXNone
                Me.PivotGraph.ChartArea.AxisX.Visible = False
        End Select

        ' Checked state comes from the axis itself, so exactly one of the three is checked. For
        ' example, Visible=True with Reversed=True checks only RightLeft, and Visible=False checks
        ' only None whatever Reversed holds.
        Me.RTBAxisXRightLeft.Checked = GridBar.ChartArea.AxisX.Visible AndAlso GridBar.ChartArea.AxisX.Reversed
        Me.RTBAxisXLeftRight.Checked = GridBar.ChartArea.AxisX.Visible AndAlso Not GridBar.ChartArea.AxisX.Reversed
        Me.RTBAxisXNone.Checked = Not GridBar.ChartArea.AxisX.Visible
    End Sub

    ''' <summary>
    ''' Sets the X axis tick labels and marks for three buttons; the two label choices also move the
    ''' axis through Compass.
    ''' </summary>
    Private Sub OnAxisXLabels(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RTBAxisXNoLabels.Click, RTBAxisXLabelsTop.Click, RTBAxisXLabelsBottom.Click
        Dim GridBar As PivotGraph = Nothing

        If MySender Is Nothing Then Exit Sub

        GridBar = Me.PivotGraph
        If GridBar Is Nothing Then Exit Sub
        If Not GridBar.HasAxisX Then Exit Sub

        Select Case True
            ' Hiding the labels also removes major and minor tick marks but keeps the current
            ' Compass.
            Case MySender Is Me.RTBAxisXNoLabels
                Me.PivotGraph.ChartArea.AxisX.TickLabels = C1.Win.C1Chart.TickLabelsEnum.None
                Me.PivotGraph.ChartArea.AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                Me.PivotGraph.ChartArea.AxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                Me.RTBAxisXNoLabels.Checked = True
            Case MySender Is Me.RTBAxisXLabelsTop
                Me.PivotGraph.ChartArea.AxisX.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                Me.PivotGraph.ChartArea.AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                Me.PivotGraph.ChartArea.AxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                ' North places the axis and its labels along the top of the chart area; South, in
                ' the next branch, places them along the bottom.
                Me.PivotGraph.ChartArea.AxisX.Compass = C1.Win.C1Chart.CompassEnum.North
                Me.RTBAxisXLabelsTop.Checked = True
            Case MySender Is Me.RTBAxisXLabelsBottom
                Me.PivotGraph.ChartArea.AxisX.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                Me.PivotGraph.ChartArea.AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                Me.PivotGraph.ChartArea.AxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                Me.PivotGraph.ChartArea.AxisX.Compass = C1.Win.C1Chart.CompassEnum.South
                Me.RTBAxisXLabelsBottom.Checked = True
        End Select
    End Sub


#End Region

#Region "| PivotGraph Axis Y |"
    ''' <summary>
    ''' Y axis counterpart of OnAxisXPositon: TopBottom reverses the axis so values run downward,
    ''' BottomTop keeps normal order, and None hides it.
    ''' </summary>
    Private Sub OnAxisYPositon(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RTBAxisYTopBottom.Click, RTBAxisYBottomTop.Click, RTBAxisYNone.Click
        Dim GridBar As PivotGraph = Nothing

        If MySender Is Nothing Then Exit Sub

        GridBar = Me.PivotGraph
        If GridBar Is Nothing Then Exit Sub
        If Not GridBar.HasAxisY Then Exit Sub

        Me.RTBAxisYTopBottom.Checked = False
        Me.RTBAxisYBottomTop.Checked = False
        Me.RTBAxisYNone.Checked = False

        Select Case True
            Case MySender Is Me.RTBAxisYTopBottom
                Me.PivotGraph.ChartArea.AxisY.Visible = True
                Me.PivotGraph.ChartArea.AxisY.Reversed = True
            Case MySender Is Me.RTBAxisYBottomTop
                Me.PivotGraph.ChartArea.AxisY.Visible = True
                Me.PivotGraph.ChartArea.AxisY.Reversed = False
            Case MySender Is Me.RTBAxisYNone
                Me.PivotGraph.ChartArea.AxisY.Visible = False
        End Select

        ' Read back from the chart as for the X axis, giving one checked button per state;
        ' Visible=False checks only None.
        Me.RTBAxisYTopBottom.Checked = Me.PivotGraph.ChartArea.AxisY.Visible AndAlso Me.PivotGraph.ChartArea.AxisY.Reversed
        Me.RTBAxisYBottomTop.Checked = Me.PivotGraph.ChartArea.AxisY.Visible AndAlso Not Me.PivotGraph.ChartArea.AxisY.Reversed
        Me.RTBAxisYNone.Checked = Not Me.PivotGraph.ChartArea.AxisY.Visible
    End Sub
#End Region

End Class
