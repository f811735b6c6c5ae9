Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

#Region " Dialog Events "

    ''' <summary>
    ''' The font always goes to StyleData, whatever ApplyToGraph says.
    ''' </summary>
    Private Sub OnButtonFont(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.StyleData Is Nothing Then Return
        With Me.FontDialog
            .Font = Me.MyButtonFont.Font
            If .ShowDialog() = DialogResult.Cancel Then Return
            ' The button gets a clone, so it does not share the Font object given to
            ' StyleData.
            Me.MyButtonFont.Font = CType(.Font.Clone(), Font)
            Me.StyleData.Font = .Font
        End With
    End Sub

    Private Sub OnButtonForeColor(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.StyleData Is Nothing Then Return
        With Me.ColorDialog
            .FullOpen = True
            .Color = Me.MyButtonFontColor.BackColor
            ' Any dialog result other than OK leaves both the swatch and the style unchanged.
            If .ShowDialog() <> DialogResult.OK Then Return
            Me.MyButtonFontColor.BackColor = .Color
            ' With ApplyToGraph set, the colour goes to the chart area itself instead of
            ' StyleData.
            If Me.ApplyToGraph Then
                Dim x As PivotGraph = CType(Me.GraphData, PivotGraph)
                If x Is Nothing Then Return
                x.ChartArea.Style.ForeColor = .Color
            Else
                Me.StyleData.ForeColor = .Color
            End If
        End With
    End Sub

    ''' <summary>
    ''' The border colour always goes to StyleData, whatever ApplyToGraph says.
    ''' </summary>
    Private Sub OnButtonBorderColor(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.StyleData Is Nothing Then Return
        With Me.ColorDialog
            .FullOpen = True
            .Color = Me.MyButtonBorderColor.BackColor
            If .ShowDialog() <> DialogResult.OK Then Return
            Me.MyButtonBorderColor.BackColor = .Color
            Me.StyleData.Border.Color = .Color
        End With
    End Sub
#End Region
#Region " Combo Events "

    Private Sub CboColorGeneration_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim generation As ColorGeneration
        Dim value As String
        If mvarFirstPass Then Return
        If Me.cboColorGeneration.SelectedIndex >= 0 Then
            ' Any exception, including a failed cast of GraphData, is swallowed and the colour
            ' scheme stays as it was.
            Try
                Dim x As PivotGraph = CType(Me.GraphData, PivotGraph)
                If x Is Nothing Then Return
                value = CStr(Me.cboColorGeneration.SelectedItem)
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
