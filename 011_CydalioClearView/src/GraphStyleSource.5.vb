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

    Private Sub OnComboGradient(ByVal MySender As Object, ByVal e As EventArgs)
        Dim x As PivotGraph
        If mvarFirstPass Then Return
        If Me.StyleData Is Nothing Then Return
        If Me.cboGradient.SelectedIndex >= 0 Then
            If Me.ApplyToGraph Then
                x = CType(Me.GraphData, PivotGraph)
                If x Is Nothing Then Return
                ' The combo index becomes the enum value directly, so the items must list
                ' gradient styles in enum order 0 to 10. Index 3 gives value 3, and an index
                ' above 10 changes nothing.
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
                ' This uses the same index-to-value mapping as above, applied to StyleData.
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

#End Region

End Class
