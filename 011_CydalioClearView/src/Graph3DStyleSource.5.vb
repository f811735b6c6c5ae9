Imports Cydalio.Common
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Drawing.Imaging


Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

#Region "Graph Style Properties"

    Private Sub OnButtonForeColor(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Styles As Cydalio.Win.OLAP.PivotGraph3D
        Dim ApplyToGraph As Boolean

        ' Style is required even when the colour goes to the chart area.
        If Me.Style Is Nothing Then Exit Sub

        Me.ColorDialog1.FullOpen = True
        ' The dialog opens on the button's colour, which acts as the current value.
        Me.ColorDialog1.Color = Me.btnForeColor.BackColor

        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            Me.btnForeColor.BackColor = Me.ColorDialog1.Color

            ApplyToGraph = Me.IsChartStyle

            ' The button keeps the new colour even if the graph is Nothing and the chart is left
            ' unchanged.
            If ApplyToGraph Then
                Styles = CType(Me.PivotGraph3D, Cydalio.Win.OLAP.PivotGraph3D)
                If Styles Is Nothing Then Exit Sub
                Styles.Chart3D.ChartArea.ForeColor = Me.ColorDialog1.Color
            Else
                Me.Style.ForeColor = Me.ColorDialog1.Color
            End If
        End If

    End Sub

    Private Sub OnButtonBorderColor(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Me.Style Is Nothing Then Exit Sub

        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.Color = Me.btnBorderColor.BackColor

        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            Me.btnBorderColor.BackColor = Me.ColorDialog1.Color
            ' Border colour always goes to Style, even in chart-style mode.
            Me.Style.Border.Color = Me.ColorDialog1.Color
        End If

    End Sub

    Private Sub OnCboColorset(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Styles As Cydalio.Win.OLAP.PivotGraph3D
        Dim FirstPass As Boolean

        FirstPass = mvarFirstPass

        If FirstPass Then Exit Sub

        Styles = CType(Me.PivotGraph3D, Cydalio.Win.OLAP.PivotGraph3D)
        If Styles Is Nothing Then Exit Sub

        If Me.cboColorset.SelectedIndex >= 0 Then
            Try
                ' The combo's index is cast straight to ColorSetEnum, so item order must match the
                ' enum values; a failed assignment is ignored and the previous colour set stays.
                Styles.Graph.Chart.ColorSet = CType(cboColorset.SelectedIndex, C1.Win.C1Chart3D.ColorSetEnum)
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub OnComboGradient(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Dim FirstPass As Boolean

        FirstPass = mvarFirstPass

        If FirstPass Then Exit Sub

        If Me.Style Is Nothing Then Exit Sub

        If Me.cboGradient.SelectedIndex >= 0 Then
            ' In chart-style mode a gradient choice is never applied.
            If Me.IsChartStyle Then Exit Sub

            index = cboGradient.SelectedIndex

            ' Index n sets GradientStyleEnum value n, so list order must match the enum; indexes
            ' above 10 change nothing.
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

#End Region
End Class
