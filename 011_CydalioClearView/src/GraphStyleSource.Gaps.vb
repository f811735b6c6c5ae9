' GraphStyleSource: members its own code uses and no file of the first commit holds.

Partial Public Class GraphStyleSource

    ' True when the chart labels' style is the one selected in the area list.
    Private ReadOnly Property IsPointLabelSelected() As Boolean
        Get
            Return String.Equals(Me.StyleName, STYLE_NAME_CHART_LABELS)
        End Get
    End Property

    ' True when the chart's own style is the one selected in the area list.
    Private ReadOnly Property ApplyToGraph() As Boolean
        Get
            Return String.Equals(Me.StyleName, STYLE_NAME_CHART)
        End Get
    End Property

End Class
