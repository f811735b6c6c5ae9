' Graph3DStyleSource: members its own code uses and no file of the first commit holds.

Imports C1.Win.C1Chart3D

Partial Public Class Graph3DStyleSource

    ' The style picked in the area list, by the name it shows it under (none when no style is picked).
    Private ReadOnly Property ItemStyles() As Dictionary(Of String, Style)
        Get
            Dim MyStyles As New Dictionary(Of String, Style)
            Dim MyItem As Object = Me.CboSelectedArea.SelectedItem
            If TypeOf MyItem Is ComboItemStyle Then MyStyles(CType(MyItem, ComboItemStyle).DisplayName) = CType(MyItem, ComboItemStyle).Style
            Return MyStyles
        End Get
    End Property

    ' True when the chart's own style is the one selected in the area list.
    Private ReadOnly Property IsChartStyle() As Boolean
        Get
            Dim MyItem As Object = Me.CboSelectedArea.SelectedItem
            Return TypeOf MyItem Is ComboItemStyle AndAlso CType(MyItem, ComboItemStyle).DisplayName = STYLE_NAME_CHART
        End Get
    End Property

End Class
