' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from GraphStyleSource.5.vb.

Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP

Partial Public Class GraphStyleSource

    ''' <summary>
    ''' Writes the picked gradient either to the graph's own chart area or to StyleData, as
    ''' ApplyToGraph decides. In both branches, positions 0 to 10 map to GradientStyleEnum values 0
    ''' to 10, and higher positions change nothing.
    ''' </summary>
    Private Sub OnComboGradient(ByVal MySender As Object, ByVal e As EventArgs)
        Dim x As PivotGraph
        If mvarFirstPass Then Return
        ' Without StyleData nothing is changed, even when ApplyToGraph would send the value to the
        ' graph instead.
        If Me.StyleData Is Nothing Then Return
        If Me.cboGradient.SelectedIndex >= 0 Then
            If Me.ApplyToGraph Then
                ' GraphData is converted with CType. Nothing converts to Nothing and the method
                ' returns, but an object of another type raises an InvalidCastException.
                x = CType(Me.GraphData, PivotGraph)
                If x Is Nothing Then Return
                Select Case Me.cboGradient.SelectedIndex
                    Case 0 : x.ChartArea.Style.GradientStyle = CType(0, GradientStyleEnum)
                    Case 1 : x.ChartArea.Style.GradientStyle = CType(1, GradientStyleEnum)
                    Case 2 : x.ChartArea.Style.GradientStyle = CType(2, GradientStyleEnum)
                    Case 3 : x.ChartArea.Style.GradientStyle = CType(3, GradientStyleEnum)
                    Case 4 : x.ChartArea.Style.GradientStyle = CType(4, GradientStyleEnum)
                    Case 5 : x.ChartArea.Style.GradientStyle = CType(5, GradientStyleEnum)
                    Case 6 : x.ChartArea.Style.GradientStyle = CType(6, GradientStyleEnum)
                    Case 7 : x.ChartArea.Style.GradientStyle = CType(7, GradientStyleEnum)
                    Case 8 : x.ChartArea.Style.GradientStyle = CType(8, GradientStyleEnum)
                    Case 9 : x.ChartArea.Style.GradientStyle = CType(9, GradientStyleEnum)
                    Case 10 : x.ChartArea.Style.GradientStyle = CType(10, GradientStyleEnum)
                End Select
            Else
                ' In this branch the style object itself takes the value and the graph is not
                ' touched directly; for example, position 6 sets GradientStyle to value 6.
                Select Case Me.cboGradient.SelectedIndex
                    Case 0 : Me.StyleData.GradientStyle = CType(0, GradientStyleEnum)
                    Case 1 : Me.StyleData.GradientStyle = CType(1, GradientStyleEnum)
                    Case 2 : Me.StyleData.GradientStyle = CType(2, GradientStyleEnum)
                    Case 3 : Me.StyleData.GradientStyle = CType(3, GradientStyleEnum)
                    Case 4 : Me.StyleData.GradientStyle = CType(4, GradientStyleEnum)
                    Case 5 : Me.StyleData.GradientStyle = CType(5, GradientStyleEnum)
                    Case 6 : Me.StyleData.GradientStyle = CType(6, GradientStyleEnum)
                    Case 7 : Me.StyleData.GradientStyle = CType(7, GradientStyleEnum)
                    Case 8 : Me.StyleData.GradientStyle = CType(8, GradientStyleEnum)
                    Case 9 : Me.StyleData.GradientStyle = CType(9, GradientStyleEnum)
                    Case 10 : Me.StyleData.GradientStyle = CType(10, GradientStyleEnum)
                End Select
            End If
        End If
    End Sub

End Class
