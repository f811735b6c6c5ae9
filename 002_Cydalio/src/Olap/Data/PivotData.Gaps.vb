Namespace Olap.Data
    ' The sets a query puts on columns (AXIS(0)) and on rows (AXIS(1)), which 011's MDX editor
    ' checks before it accepts a query; no file holds them. Empty when the query has no such axis.
    Partial Public Class PivotData

        Public ReadOnly Property ColumnsExpression() As String
            Get
                Return AxisExpression(0)
            End Get
        End Property

        Public ReadOnly Property RowsExpression() As String
            Get
                Return AxisExpression(1)
            End Get
        End Property

        Private Function AxisExpression(ByVal MyNumber As Integer) As String
            For Each MyAxis As PivotAxis In Me.PivotAxes
                If MyAxis.Number = MyNumber AndAlso Not String.IsNullOrEmpty(MyAxis.MDX) Then Return MyAxis.MDX
            Next
            Return String.Empty
        End Function

    End Class
End Namespace
