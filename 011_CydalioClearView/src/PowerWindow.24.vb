' Ribbon button handlers that let the user set the chart's X and Y axes to normal, reversed or
' hidden, place or hide the X tick labels, and switch the X axis title. Each handler returns early
' unless the sender is set, the chart converts to PivotGraph and the relevant axis is valid, then
' uses the sender's identity to pick the settings. The position and title handlers clear their
' group's Pressed flags first and afterwards rebuild them from the chart's resulting axis state,
' so the buttons reflect the chart rather than the click.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Pivot Connectivity"

    ''' <summary>
    ''' One handler serves all three Y position buttons, and the sender reference decides which case
    ''' runs.
    ''' </summary>
    Private Sub OnAxisYPositon(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyPivotGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        ' CType throws on an incompatible type rather than returning Nothing, so the check below
        ' only catches a chart that is Nothing.
        MyPivotGraph = CType(C1Chart1, PivotGraph)

        If MyPivotGraph Is Nothing Then Exit Sub

        If Not MyPivotGraph.IsAxisYValid Then Exit Sub

        ' Reset
        Me.NodeEditPivotAxisYReversed.Pressed = False
        Me.NodeEditPivotAxisYNormal.Pressed = False
        Me.NodeEditPivotAxisYHidden.Pressed = False

        ' Select Case True runs the first Case whose condition is True; a sender matching none
        ' leaves the axis alone, but the buttons are still rebuilt below.
        Select Case True

            Case MySender Is Me.NodeEditPivotAxisYReversed

                C1Chart1.ChartArea.AxisY.Visible = True
                C1Chart1.ChartArea.AxisY.Reversed = True

            Case MySender Is Me.NodeEditPivotAxisYNormal

                C1Chart1.ChartArea.AxisY.Visible = True
                C1Chart1.ChartArea.AxisY.Reversed = False

            Case MySender Is Me.NodeEditPivotAxisYHidden

                ' Reversed is left as it was here, which is harmless because choosing Normal or
                ' Reversed later sets it again.
                C1Chart1.ChartArea.AxisY.Visible = False

        End Select

        ' Exactly one flag ends up True: visible and reversed presses Reversed, visible and not
        ' reversed presses Normal, and hidden presses Hidden whatever Reversed holds.
        Me.NodeEditPivotAxisYReversed.Pressed = C1Chart1.ChartArea.AxisY.Visible AndAlso C1Chart1.ChartArea.AxisY.Reversed
        Me.NodeEditPivotAxisYNormal.Pressed = C1Chart1.ChartArea.AxisY.Visible AndAlso Not C1Chart1.ChartArea.AxisY.Reversed
        Me.NodeEditPivotAxisYHidden.Pressed = Not C1Chart1.ChartArea.AxisY.Visible

    End Sub

    ''' <summary>
    ''' Same scheme as the Y handler, applied to the X axis and its three buttons.
    ''' </summary>
    Private Sub OnAxisXPositon(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPivotGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        MyPivotGraph = CType(C1Chart1, PivotGraph)

        If MyPivotGraph Is Nothing Then Exit Sub

        If Not MyPivotGraph.IsAxisXValid Then Exit Sub

        ' Reset
        Me.NodeEditPivotAxisXReversed.Pressed = False
        Me.NodeEditPivotAxisXNormal.Pressed = False
        Me.NodeEditPivotAxisXHidden.Pressed = False

        Select Case True

            Case MySender Is Me.NodeEditPivotAxisXReversed
                C1Chart1.ChartArea.AxisX.Visible = True
                C1Chart1.ChartArea.AxisX.Reversed = True

            Case MySender Is Me.NodeEditPivotAxisXNormal
                C1Chart1.ChartArea.AxisX.Visible = True
                C1Chart1.ChartArea.AxisX.Reversed = False

            Case MySender Is Me.NodeEditPivotAxisXHidden
                C1Chart1.ChartArea.AxisX.Visible = False

        End Select

        ' MyPivotGraph is C1Chart1 after the cast, so reading through either gives the same axis
        ' state.
        Me.NodeEditPivotAxisXReversed.Pressed = MyPivotGraph.ChartArea.AxisX.Visible AndAlso MyPivotGraph.ChartArea.AxisX.Reversed
        Me.NodeEditPivotAxisXNormal.Pressed = MyPivotGraph.ChartArea.AxisX.Visible AndAlso Not MyPivotGraph.ChartArea.AxisX.Reversed
        Me.NodeEditPivotAxisXHidden.Pressed = Not MyPivotGraph.ChartArea.AxisX.Visible

    End Sub

    ''' <summary>
    ''' Unlike the position handlers, this one does not clear the other label buttons; it only
    ''' presses the clicked one.
    ''' </summary>
    Private Sub OnAxisXLabels(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyPivotGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        MyPivotGraph = CType(C1Chart1, PivotGraph)

        If MyPivotGraph Is Nothing Then Exit Sub

        If Not MyPivotGraph.IsAxisXValid Then Exit Sub

        Select Case True

            ' Compass is not touched when hiding, so the last Top or Bottom placement returns when
            ' labels are turned back on.
            Case MySender Is Me.NodeEditPivotAxisXLabelsOff

                '------------------------------------
                ' Labels Hide
                '------------------------------------

                C1Chart1.ChartArea.AxisX.TickLabels = TickLabelsEnum.None
                C1Chart1.ChartArea.AxisX.TickMajor = TickMarksEnum.None
                C1Chart1.ChartArea.AxisX.TickMinor = TickMarksEnum.None

                Me.NodeEditPivotAxisXLabelsOff.Pressed = True

            Case MySender Is Me.NodeEditPivotAxisXLabelsTop

                '------------------------------------
                ' Labels Top
                '------------------------------------

                C1Chart1.ChartArea.AxisX.TickLabels = TickLabelsEnum.NextToAxis
                C1Chart1.ChartArea.AxisX.TickMajor = TickMarksEnum.Outside
                C1Chart1.ChartArea.AxisX.TickMinor = TickMarksEnum.None
                ' North draws the axis and its labels along the top of the chart area, and South
                ' along the bottom.
                C1Chart1.ChartArea.AxisX.Compass = CompassEnum.North

                Me.NodeEditPivotAxisXLabelsTop.Pressed = True

            Case MySender Is Me.NodeEditPivotAxisXLabelsBottom

                '------------------------------------
                ' Labels Bottom
                '------------------------------------

                C1Chart1.ChartArea.AxisX.TickLabels = TickLabelsEnum.NextToAxis
                C1Chart1.ChartArea.AxisX.TickMajor = TickMarksEnum.Outside
                C1Chart1.ChartArea.AxisX.TickMinor = TickMarksEnum.None
                C1Chart1.ChartArea.AxisX.Compass = CompassEnum.South

                Me.NodeEditPivotAxisXLabelsBottom.Pressed = True

        End Select
    End Sub

    ''' <summary>
    ''' The title state is stored only in the axis text, where an empty string means the title is
    ''' off.
    ''' </summary>
    Private Sub OnAxisXTitle(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyPivotGraph As PivotGraph
        Dim MyPivotData As PivotGraphData

        '------------------------------------
        ' Pivot Overlay Valid?
        '------------------------------------

        If MySender Is Nothing Then Exit Sub

        MyPivotGraph = CType(C1Chart1, PivotGraph)

        If MyPivotGraph Is Nothing Then Exit Sub

        If Not MyPivotGraph.IsAxisXValid Then Exit Sub

        Me.NodeEditPivotAxisXTitleOff.Pressed = False
        Me.NodeEditPivotAxisXTitleOn.Pressed = False

        Select Case True

            Case MySender Is Me.NodeEditPivotAxisXTitleOff

                '------------------------------------
                ' Title Off
                '------------------------------------

                C1Chart1.ChartArea.AxisX.Text = String.Empty

            Case MySender Is Me.NodeEditPivotAxisXTitleOn

                '------------------------------------
                ' Title On
                '------------------------------------

                MyPivotData = CType(C1Chart1.DataSource, PivotGraphData)

                If Not MyPivotData Is Nothing Then
                    C1Chart1.ChartArea.AxisX.Text = MyPivotData.AxisXTitle
                End If

        End Select

        ' Pressed comes from the text, not the click: if AxisXTitle is empty, clicking On still
        ' ends with Off pressed.
        Me.NodeEditPivotAxisXTitleOff.Pressed = String.Equals(C1Chart1.ChartArea.AxisX.Text, String.Empty)
        Me.NodeEditPivotAxisXTitleOn.Pressed = Not String.Equals(C1Chart1.ChartArea.AxisX.Text, String.Empty)

    End Sub

#End Region

End Class
