' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.25.vb.

Imports C1.Win
Imports C1.Win.C1Ribbon
Imports Cydalio
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common.Crypto.String
Imports Cydalio.Common.Crypto.Numeric
Imports Cydalio.Common.Crypto.Communication
Imports Cydalio.OlapServer
Imports Cydalio.SQLServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.FindAndReplace
Imports Cydalio.Win.Controls.[Global]
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.TOTDictionaryEditors
Imports Cydalio.Win.Security
Imports Cydalio.Olap
Imports Cydalio.Olap.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Excel
Imports Cydalio.Olap.IDWS
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Repositories
Imports PowerPanels.Repositories
Imports PowerPanels.Repositories.Common
Imports PowerPanels.Repositories.ClientMenu
Imports Lormetro.Client.net2.Common.ClientSpec
Imports Lormetro.Core.net2.General
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports C1.C1Report
Imports C1.C1Excel

Partial Public Class PowerWindow

    ''' <summary>
    ''' Sets the Y axis tick labels and tick marks of the current PivotGraph from the sending
    ''' button. It acts only when the graph is in the pivots view.
    ''' </summary>
    Private Sub OnAxisYLabels(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim GR As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
        If GR Is Nothing Then
            Exit Sub
        End If
        ' Outside the pivots view, nothing on the chart or the buttons changes.
        If Not GR.IsPivotsView Then
            Exit Sub
        End If
        Select Case True
            Case MySender Is Me.RTBAxisYLabelsNone
                ' None hides the labels and both kinds of tick mark but leaves Compass as it was.
                Me.PivotGraph.Chart.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.None
                Me.PivotGraph.Chart.AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                Me.PivotGraph.Chart.AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                Me.RTBAxisYLabelsNone.Pressed = True
            ' Only the sender's button is set pressed here; the other two buttons are not released
            ' in this method.
            Case MySender Is Me.RTBAxisYLabelsLeft
                Me.PivotGraph.Chart.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                Me.PivotGraph.Chart.AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                Me.PivotGraph.Chart.AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside
                ' Left and Right differ only in Compass: West for the left side and East for the
                ' right.
                Me.PivotGraph.Chart.AxisY.Compass = C1.Win.C1Chart.CompassEnum.West
                Me.RTBAxisYLabelsLeft.Pressed = True
            Case MySender Is Me.RTBAxisYLabelsRight
                Me.PivotGraph.Chart.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                Me.PivotGraph.Chart.AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                Me.PivotGraph.Chart.AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside
                Me.PivotGraph.Chart.AxisY.Compass = C1.Win.C1Chart.CompassEnum.East
                Me.RTBAxisYLabelsRight.Pressed = True
        End Select
    End Sub

    ''' <summary>
    ''' Maps the four format toggles to AxisYScale 0 to 3 and redraws the graph only if the scale
    ''' really changed.
    ''' </summary>
    Private Sub OnAxisYLabelsFormat(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim GR As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
        If GR Is Nothing Then
            Exit Sub
        End If
        If Not GR.IsPivotsView Then
            Exit Sub
        End If
        ' The old scale is kept so the comparison below can skip a needless redraw.
        Dim AC As Integer = GR.AxisYScale
        ' All four are released first and only the sender is pressed again, so at most one stays
        ' pressed.
        RTBAxisYFormatDefault.Pressed = False
        RTBAxisYFormatThousands.Pressed = False
        RTBAxisYFormatMillions.Pressed = False
        RTBAxisYFormatBillions.Pressed = False
        Select Case True
            Case MySender Is RTBAxisYFormatDefault
                RTBAxisYFormatDefault.Pressed = True
                GR.AxisYScale = 0
            Case MySender Is RTBAxisYFormatThousands
                RTBAxisYFormatThousands.Pressed = True
                GR.AxisYScale = 1
            Case MySender Is RTBAxisYFormatMillions
                RTBAxisYFormatMillions.Pressed = True
                GR.AxisYScale = 2
            Case MySender Is RTBAxisYFormatBillions
                RTBAxisYFormatBillions.Pressed = True
                GR.AxisYScale = 3
        End Select
        ' Worked case: clicking Thousands while the scale is already 1 gives AC = 1 = AxisYScale,
        ' so there is no refresh. Clicking it at scale 0 does refresh. A sender that matches no
        ' case leaves the scale alone and all four released.
        If Not (AC = GR.AxisYScale) Then
            GR.RefreshGraph()
        End If
    End Sub

    ''' <summary>
    ''' Sets the Y axis title from the sending button: hide it, or show the graph data caption
    ''' aligned far, centred, or centred and vertical.
    ''' </summary>
    Private Sub OnAxisYTitle(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim GR As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
        If GR Is Nothing Then
            Exit Sub
        End If
        If Not GR.IsPivotsView Then
            Exit Sub
        End If
        ' All four title buttons are released so that only the chosen one ends pressed.
        Me.RTBAxisYHideTitle.Pressed = False
        Me.RTBAxisYTitleFar.Pressed = False
        Me.RTBAxisYTitleCenter.Pressed = False
        Me.RTBAxisYTitleVertical.Pressed = False
        Select Case True
            Case MySender Is Me.RTBAxisYHideTitle
                ' Hiding only clears the text and keeps the alignment and orientation. Choosing a
                ' shown option later restores the text from the caption.
                Me.PivotGraph.Chart.AxisY.Text = String.Empty
                Me.RTBAxisYHideTitle.Pressed = True
            Case MySender Is Me.RTBAxisYTitleFar
                ' When GraphData is Nothing, the cast gives Nothing and the previous title text is
                ' kept. GraphData of another type makes CType throw.
                Dim PGD As Cydalio.Olap.Data.PivotGraphData = CType(Me.PivotGraph.GraphData, Cydalio.Olap.Data.PivotGraphData)
                If Not PGD Is Nothing Then
                    Me.PivotGraph.Chart.AxisY.Text = PGD.Caption
                End If
                ' Far and Center both keep the title horizontal; they differ only in alignment.
                Me.PivotGraph.Chart.AxisY.Alignment = System.Drawing.StringAlignment.Far
                Me.PivotGraph.Chart.AxisY.TextVertical = False
                Me.RTBAxisYTitleFar.Pressed = True
            Case MySender Is Me.RTBAxisYTitleCenter
                Dim PGD As Cydalio.Olap.Data.PivotGraphData = CType(Me.PivotGraph.GraphData, Cydalio.Olap.Data.PivotGraphData)
                If Not PGD Is Nothing Then
                    Me.PivotGraph.Chart.AxisY.Text = PGD.Caption
                End If
                Me.PivotGraph.Chart.AxisY.Alignment = System.Drawing.StringAlignment.Center
                Me.PivotGraph.Chart.AxisY.TextVertical = False
                Me.RTBAxisYTitleCenter.Pressed = True
            Case MySender Is Me.RTBAxisYTitleVertical
                Dim PGD As Cydalio.Olap.Data.PivotGraphData = CType(Me.PivotGraph.GraphData, Cydalio.Olap.Data.PivotGraphData)
                If Not PGD Is Nothing Then
                    Me.PivotGraph.Chart.AxisY.Text = PGD.Caption
                End If
                ' The vertical option is centred and turns the text vertical, so any later
                ' horizontal choice must set TextVertical back to False, as the two cases above
                ' do.
                Me.PivotGraph.Chart.AxisY.Alignment = System.Drawing.StringAlignment.Center
                Me.PivotGraph.Chart.AxisY.TextVertical = True
                Me.RTBAxisYTitleVertical.Pressed = True
        End Select
    End Sub

End Class
