Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

#Region " Dialog Events "

    ''' <summary>
    ''' The font always goes to Style, whatever ApplyToGraph says.
    ''' </summary>
    Private Sub OnButtonFont(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonFont.Click
        If Me.Style Is Nothing Then Return
        With Me.dialogFont
            .Font = Me.ButtonFont.Font
            If .ShowDialog() = DialogResult.Cancel Then Return
            ' The button gets a clone, so it does not share the Font object given to
            ' Style.
            Me.ButtonFont.Font = CType(.Font.Clone(), Font)
            Me.Style.Font = .Font
        End With
    End Sub

    Private Sub OnButtonForeColor(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonForeColor.Click
        If Me.Style Is Nothing Then Return
        With Me.dialogColor
            .FullOpen = True
            .Color = Me.ButtonForeColor.BackColor
            ' Any dialog result other than OK leaves both the swatch and the style unchanged.
            If .ShowDialog() <> DialogResult.OK Then Return
            Me.ButtonForeColor.BackColor = .Color
            ' With ApplyToGraph set, the colour goes to the chart area itself instead of
            ' Style.
            If Me.ApplyToGraph Then
                Dim x As PivotGraph = Me.PivotGraph2D
                If x Is Nothing Then Return
                x.ChartArea.Style.ForeColor = .Color
            Else
                Me.Style.ForeColor = .Color
            End If
        End With
    End Sub

    ''' <summary>
    ''' The border colour always goes to Style, whatever ApplyToGraph says.
    ''' </summary>
    Private Sub OnButtonBorderColor(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonBorderColor.Click
        If Me.Style Is Nothing Then Return
        With Me.dialogColor
            .FullOpen = True
            .Color = Me.ButtonBorderColor.BackColor
            If .ShowDialog() <> DialogResult.OK Then Return
            Me.ButtonBorderColor.BackColor = .Color
            Me.Style.Border.Color = .Color
        End With
    End Sub
#End Region
#Region " Combo Events "

    Private Sub CboColorGeneration_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles CboColorGeneration.SelectedIndexChanged
        Dim generation As ColorGeneration
        Dim value As String
        If mvarFirstPass Then Return
        If Me.cboColorGeneration.SelectedIndex >= 0 Then
            ' Any exception, including a failed cast of PivotGraph2D, is swallowed and the colour
            ' scheme stays as it was.
            Try
                Dim x As PivotGraph = Me.PivotGraph2D
                If x Is Nothing Then Return
                value = Me.cboColorGeneration.SelectedItem.Text
                ' The item text must match an enum name exactly, case included. With no match,
                ' the scheme is kept.
                For Each generation In System.Enum.GetValues(GetType(ColorGeneration))
                    If String.Equals(generation.ToString(), value) Then
                        ' Assigning only on change means reselecting the current scheme does
                        ' not reassign it.
                        If x.ColorGeneration <> generation Then x.ColorGeneration = generation
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region
#Region " Combo Gradient "


#End Region

End Class
