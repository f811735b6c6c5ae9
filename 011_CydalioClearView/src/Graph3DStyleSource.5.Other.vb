' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from Graph3DStyleSource.5.vb.

Imports Cydalio.Common
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Drawing.Imaging

Partial Public Class Graph3DStyleSource

    ''' <summary>
    ''' Applies the colour set picked in the list to the 3D chart. The list position is used
    ''' directly as the ColorSetEnum value, so the list must follow the enum's order. Any exception
    ''' raised while setting it is caught and discarded.
    ''' </summary>
    Private Sub OnCboColorset(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Styles As Cydalio.Win.OLAP.PivotGraph3D
        Dim FirstPass As Boolean

        FirstPass = mvarFirstPass

        ' No change reaches the chart while mvarFirstPass is set.
        If FirstPass Then Exit Sub

        Styles = CType(Me.PivotGraph3D, Cydalio.Win.OLAP.PivotGraph3D)
        If Styles Is Nothing Then Exit Sub

        If Me.cboColorset.SelectedIndex >= 0 Then
            Try
                Styles.Graph.Chart.ColorSet = CType(cboColorset.SelectedIndex, C1.Win.C1Chart3D.ColorSetEnum)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sets the gradient of the style picked in the area list. List positions 0 to 10 become
    ''' GradientStyleEnum values 0 to 10, so position 4 gives value 4. Any higher position leaves
    ''' the gradient unchanged.
    ''' </summary>
    Private Sub OnComboGradient(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Dim FirstPass As Boolean

        FirstPass = mvarFirstPass

        If FirstPass Then Exit Sub

        If Me.Style Is Nothing Then Exit Sub

        If Me.cboGradient.SelectedIndex >= 0 Then
            ' The chart's own style, the area-list entry shown under STYLE_NAME_CHART, never takes
            ' a gradient from this list.
            If Me.IsChartStyle Then Exit Sub

            index = cboGradient.SelectedIndex

            Select Case index
                Case 0
                    Me.Style.Gradient = CType(0, GradientStyleEnum)
                Case 1
                    Me.Style.Gradient = CType(1, GradientStyleEnum)
                Case 2
                    Me.Style.Gradient = CType(2, GradientStyleEnum)
                Case 3
                    Me.Style.Gradient = CType(3, GradientStyleEnum)
                Case 4
                    Me.Style.Gradient = CType(4, GradientStyleEnum)
                Case 5
                    Me.Style.Gradient = CType(5, GradientStyleEnum)
                Case 6
                    Me.Style.Gradient = CType(6, GradientStyleEnum)
                Case 7
                    Me.Style.Gradient = CType(7, GradientStyleEnum)
                Case 8
                    Me.Style.Gradient = CType(8, GradientStyleEnum)
                Case 9
                    Me.Style.Gradient = CType(9, GradientStyleEnum)
                Case 10
                    Me.Style.Gradient = CType(10, GradientStyleEnum)
                Case Else
            End Select
        End If

    End Sub

End Class
