Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region " IPivotTableStyle implementation "
    Public ReadOnly Property IPivotTableStyle() As Cydalio.Win.OLAP.IPivotTableStyle
        Get
            ' PivotField takes precedence over the active view. DirectCast throws
            ' InvalidCastException if the object does not implement IPivotTableStyle.
            If Me.PivotField IsNot Nothing Then Return DirectCast(Me.PivotField, Cydalio.Win.OLAP.IPivotTableStyle)
            If Me.ActiveViewControl IsNot Nothing Then Return DirectCast(Me.ActiveViewControl, Cydalio.Win.OLAP.IPivotTableStyle)
            Return Nothing
        End Get
    End Property

#End Region


End Class
