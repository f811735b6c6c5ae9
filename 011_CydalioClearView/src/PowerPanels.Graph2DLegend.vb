Partial Public Class PowerPanels

    ''' <summary>
    ''' The legend side of the current pivot graph; East, the chart's own default, while none is open.
    ''' </summary>
    Public ReadOnly Property Graph2DLegendPosition() As C1.Win.C1Chart.CompassEnum Implements IPowerPanel.Graph2DLegendPosition
        Get
            If Me.PivotGraph Is Nothing Then Return C1.Win.C1Chart.CompassEnum.East
            Return Me.PivotGraph.Legend.Compass
        End Get
    End Property

End Class
