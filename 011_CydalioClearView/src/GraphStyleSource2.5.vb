' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

#Region " Events "

    ''' <summary>
    ''' Handles the border color button: it lets the user pick a color and, on OK, writes it both to
    ''' the swatch control and to the border of the chart style held in mvarChartStyle.
    ''' </summary>
    Private Sub OnButtonBorderColor(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' With no chart style loaded the dialog never opens, so there is nothing for the chosen
        ' color to change.
        If mvarChartStyle IsNot Nothing Then

            ' Do a color dialog
            With ColorDialog1
                .FullOpen = True
                ' The dialog opens on the swatch's current back color, so cancelling leaves both
                ' the swatch and the style as they were.
                .Color = BorderColorControl1.BackColor
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                    ' The swatch is updated before the style, so the control shows the new color
                    ' even if setting the border then fails.
                    BorderColorControl1.Color = .Color

                    ' Set style 
                    mvarChartStyle.Border.Color = .Color

                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Handles a gradient combo change by sending the selected index either to the live graph's
    ''' chart area or to the stored chart style, depending on mvarApplyToGraph.
    ''' </summary>
    Private Sub OnComboGradient(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' While mvarFirstPass is set, a selection change returns at once and touches neither the
        ' graph nor the style.
        If mvarFirstPass Then Exit Sub
        If mvarChartStyle Is Nothing Then Exit Sub
        ' SelectedIndex is -1 when no item is selected, and that case is ignored.
        If ComboGradient.SelectedIndex < 0 Then Exit Sub

        If mvarApplyToGraph Then

            ' CType turns Nothing into Nothing, which the next line catches; any other type that
            ' is not a PivotGraph throws InvalidCastException here.
            Dim graph As Cydalio.Win.OLAP.PivotGraph = CType(mvarGraph, Cydalio.Win.OLAP.PivotGraph)
            If graph Is Nothing Then Exit Sub

            ' Set chart
            Select Case ComboGradient.SelectedIndex
                ' Each index becomes the enum member with the same number, so index 3 sets value
                ' 3; an index above 10 matches no case and changes nothing.
                Case 0
                    graph.ChartArea.Style.GradientStyle = CType(0, C1.Win.C1Chart.GradientStyleEnum)
                Case 1
                    graph.ChartArea.Style.GradientStyle = CType(1, C1.Win.C1Chart.GradientStyleEnum)
                Case 2
                    graph.ChartArea.Style.GradientStyle = CType(2, C1.Win.C1Chart.GradientStyleEnum)
                Case 3
                    graph.ChartArea.Style.GradientStyle = CType(3, C1.Win.C1Chart.GradientStyleEnum)
                Case 4
                    graph.ChartArea.Style.GradientStyle = CType(4, C1.Win.C1Chart.GradientStyleEnum)
                Case 5
                    graph.ChartArea.Style.GradientStyle = CType(5, C1.Win.C1Chart.GradientStyleEnum)
                Case 6
                    graph.ChartArea.Style.GradientStyle = CType(6, C1.Win.C1Chart.GradientStyleEnum)
                Case 7
                    graph.ChartArea.Style.GradientStyle = CType(7, C1.Win.C1Chart.GradientStyleEnum)
                Case 8
                    graph.ChartArea.Style.GradientStyle = CType(8, C1.Win.C1Chart.GradientStyleEnum)
                Case 9
                    graph.ChartArea.Style.GradientStyle = CType(9, C1.Win.C1Chart.GradientStyleEnum)
                Case 10
                    graph.ChartArea.Style.GradientStyle = CType(10, C1.Win.C1Chart.GradientStyleEnum)
            End Select

        Else

            ' Set style 
            Select Case ComboGradient.SelectedIndex
                ' The same index-to-value rule applies here as on the graph branch, but the value
                ' goes to mvarChartStyle instead.
                Case 0
                    mvarChartStyle.GradientStyle = CType(0, C1.Win.C1Chart.GradientStyleEnum)
                Case 1
                    mvarChartStyle.GradientStyle = CType(1, C1.Win.C1Chart.GradientStyleEnum)
                Case 2
                    mvarChartStyle.GradientStyle = CType(2, C1.Win.C1Chart.GradientStyleEnum)
                Case 3
                    mvarChartStyle.GradientStyle = CType(3, C1.Win.C1Chart.GradientStyleEnum)
                Case 4
                    mvarChartStyle.GradientStyle = CType(4, C1.Win.C1Chart.GradientStyleEnum)
                Case 5
                    mvarChartStyle.GradientStyle = CType(5, C1.Win.C1Chart.GradientStyleEnum)
                Case 6
                    mvarChartStyle.GradientStyle = CType(6, C1.Win.C1Chart.GradientStyleEnum)
                Case 7
                    mvarChartStyle.GradientStyle = CType(7, C1.Win.C1Chart.GradientStyleEnum)
                Case 8
                    mvarChartStyle.GradientStyle = CType(8, C1.Win.C1Chart.GradientStyleEnum)
                Case 9
                    mvarChartStyle.GradientStyle = CType(9, C1.Win.C1Chart.GradientStyleEnum)
                Case 10
                    mvarChartStyle.GradientStyle = CType(10, C1.Win.C1Chart.GradientStyleEnum)
            End Select

        End If

    End Sub
#End Region

End Class
