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

        ' The cube's measures the query's axes name, as the MDX editor's check reads them before the query runs (a
        ' table's result later keeps the measures its cell set shows).
        Private Sub AddNamedMeasures()
            If mvarCube Is Nothing OrElse mvarCube.Measures Is Nothing Then Exit Sub
            For Each MyMeasure As Connectors.Olap.Measure In mvarCube.Measures
                If Me.SelectClause.IndexOf(MyMeasure.UniqueName, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Me.PivotMeasures.Add(New PivotMeasure(mvarCube) With {.Name = MyMeasure.UniqueName, .Caption = MyMeasure.Caption, .FormatString = MyMeasure.FormatString})
                End If
            Next
        End Sub

    End Class
End Namespace
