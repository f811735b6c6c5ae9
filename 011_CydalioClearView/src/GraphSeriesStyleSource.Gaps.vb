' GraphSeriesStyleSource: members its own code uses and no file of the first commit holds.

Imports C1.Win.C1InputPanel

Partial Public Class GraphSeriesStyleSource

    ' The hatch list offers every hatch style of the chart (called by New).
    Private Sub LoadHatches()
        If CboHatch.Items.Count > 0 Then Exit Sub
        For Each MyHatch As C1.Win.C1Chart.HatchStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.HatchStyleEnum))
            CboHatch.Items.Add(New InputOption(MyHatch.ToString))
        Next
    End Sub

    ' The series list offers the series of the graph's selected axis; empty while no graph is shown (called by New).
    Private Sub LoadSelectedSeries()
        CboSelectedSeries.Items.Clear()
        If mvarPivotGraph2D Is Nothing Then Exit Sub
        Dim MyGroup As C1.Win.C1Chart.ChartGroup = mvarPivotGraph2D.ChartGroups.Group0
        If mvarPivotGraph2D.IsAxisY2Selected Then MyGroup = mvarPivotGraph2D.ChartGroups.Group1
        For Each MyChartSeries As C1.Win.C1Chart.ChartDataSeries In MyGroup.ChartData.SeriesList
            CboSelectedSeries.Items.Add(New InputOption(MyChartSeries.Label))
        Next
    End Sub

    ' Shows the selected series' saved look in the style lists, boxes and colours.
    Private Sub LoadSeriesStyle()
        If mvarSeries Is Nothing Then Exit Sub
        SelectIndex(CboDisplay, mvarSeries.Display)
        SelectIndex(CboFillStyle, mvarSeries.FillType)
        SelectIndex(CboGradient, mvarSeries.GradientStyle)
        SelectIndex(CboHatch, mvarSeries.HatchStyle)
        SelectIndex(CboPattern, mvarSeries.LinePattern)
        SelectIndex(CboShape, mvarSeries.MarkerStyle)
        INBThickness.Value = mvarSeries.Thickness
        INBSymbolSize.Value = mvarSeries.Size
        TBFillColor1.BackColor = mvarSeries.Color
        TBFillColor2.BackColor = mvarSeries.Color2
        TBSymbolColor.BackColor = mvarSeries.SymbolColor
    End Sub

    Private Shared Sub SelectIndex(ByVal MyCombo As InputComboBox, ByVal MyIndex As Integer)
        If MyIndex >= 0 AndAlso MyIndex < MyCombo.Items.Count Then MyCombo.SelectedIndex = MyIndex
    End Sub

End Class
