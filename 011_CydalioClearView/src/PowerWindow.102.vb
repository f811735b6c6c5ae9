' Exposes the form's pivot table through its style interface, so callers get styling only when the
' table implements it.
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region " IPivotTableStyle implementation "
    Public ReadOnly Property IPivotTableStyle() As Cydalio.Win.OLAP.IPivotTableStyle
        Get
            ' The current table's style, when the table keeps one.
            If TypeOf Me.PivotTable Is Cydalio.Win.OLAP.IPivotTableStyle Then Return DirectCast(Me.PivotTable, Cydalio.Win.OLAP.IPivotTableStyle)
            ' Callers must check for Nothing, which comes back when no table is set or it lacks
            ' the style interface.
            Return Nothing
        End Get
    End Property

#End Region


End Class
