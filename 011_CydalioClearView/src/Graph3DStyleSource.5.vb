' Click handlers let the user pick fore and border colors through one shared color dialog, which
' opens on the button's current back color so the button acts as a swatch. An accepted color is
' shown on the button, then written to the chart area or to the current Style.
Imports Cydalio.Common
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Drawing.Imaging


Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

#Region "Graph Style Properties"

    Private Sub OnButtonForeColor(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonForeColor.Click
        Dim Styles As Cydalio.Win.OLAP.PivotGraph3D
        Dim ApplyToGraph As Boolean

        ' Style must be set even when the color will go to the chart area, so no dialog opens
        ' without a style loaded.
        If Me.Style Is Nothing Then Exit Sub

        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.Color = Me.ButtonForeColor.BackColor

        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            Me.ButtonForeColor.BackColor = Me.ColorDialog1.Color

            ' IsChartStyle picks the target: true sends the fore color to the 3D chart's chart
            ' area, false sends it to Style.
            ApplyToGraph = Me.IsChartStyle

            If ApplyToGraph Then
                Styles = CType(Me.PivotGraph3D, Cydalio.Win.OLAP.PivotGraph3D)
                If Styles Is Nothing Then Exit Sub
                Styles.Chart3D.ChartArea.ForeColor = Me.ColorDialog1.Color
            Else
                Me.Style.ForeColor = Me.ColorDialog1.Color
            End If
        End If

    End Sub

    Private Sub OnButtonBorderColor(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonBorderColor.Click

        If Me.Style Is Nothing Then Exit Sub

        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.Color = Me.ButtonBorderColor.BackColor

        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            Me.ButtonBorderColor.BackColor = Me.ColorDialog1.Color
            ' Unlike the fore color, the border color has no chart-area branch and always goes to
            ' Style.Border.
            Me.Style.Border.Color = Me.ColorDialog1.Color
        End If

    End Sub



#End Region
End Class
