' Keeps a graph series style object (mraGraphSeriesStyle) and a set of colour panels, combo boxes
' and number boxes in step with each other. InitialiseSeriesControls copies the style's values
' into the controls, and the handlers copy the user's choices back into the style and then call
' OnStyleChanged. Each list setting is stored as a plain combo index, so the order of each combo's
' items must match the numbering the style uses. Every method returns early while no style is
' assigned.
Partial Public Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    Private Sub InitialiseSeriesControls()

        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        ' mvarFirstPass is True only while the controls are being filled from the style, and it is
        ' cleared again after the Try block.
        mvarFirstPass = True
        Try
            pnlColor1.BackColor = mraGraphSeriesStyle.Color1
            pnlColor2.BackColor = mraGraphSeriesStyle.Color2
            ' An index is applied only if it lies in 0 to Items.Count - 1. For example, a
            ' FillStyle of 5 with four items is skipped, and the combo keeps its current
            ' selection.
            If mraGraphSeriesStyle.FillStyle >= 0 AndAlso mraGraphSeriesStyle.FillStyle < cbrFillStyle.Items.Count Then
                cbrFillStyle.SelectedIndex = mraGraphSeriesStyle.FillStyle
            End If
            If mraGraphSeriesStyle.BarGradient >= 0 AndAlso mraGraphSeriesStyle.BarGradient < cbrGradient.Items.Count Then
                cbrGradient.SelectedIndex = mraGraphSeriesStyle.BarGradient
            End If
            If mraGraphSeriesStyle.BarHatch >= 0 AndAlso mraGraphSeriesStyle.BarHatch < cbrHatch.Items.Count Then
                cbrHatch.SelectedIndex = mraGraphSeriesStyle.BarHatch
            End If
            If mraGraphSeriesStyle.BarPattern >= 0 AndAlso mraGraphSeriesStyle.BarPattern < cbrPattern.Items.Count Then
                cbrPattern.SelectedIndex = mraGraphSeriesStyle.BarPattern
            End If
            ' NumericUpDown throws if the value is outside its Minimum and Maximum. The empty
            ' Catch then skips every later assignment, leaving those controls showing their old
            ' values.
            numBorderWidth.Value = mraGraphSeriesStyle.BorderWidth
            pnlBorderColor.BackColor = mraGraphSeriesStyle.BorderColor
            If mraGraphSeriesStyle.Symbol >= 0 AndAlso mraGraphSeriesStyle.Symbol < cbrShape.Items.Count Then
                cbrShape.SelectedIndex = mraGraphSeriesStyle.Symbol
            End If
            numSymbolSize.Value = mraGraphSeriesStyle.SymbolSize
            If mraGraphSeriesStyle.LineStyle >= 0 AndAlso mraGraphSeriesStyle.LineStyle < cbrLine.Items.Count Then
                cbrLine.SelectedIndex = mraGraphSeriesStyle.LineStyle
            End If
        Catch ex As Exception
        End Try
        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Matches the sender against the three colour buttons by reference. Each button opens the
    ''' shared colour dialog, seeded with its panel's current colour.
    ''' </summary>
    Private Sub OnColorChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        Dim mvarChanged As Boolean = False

        ' Select Case True runs the first Case whose condition is true. A sender that is none of
        ' the three buttons changes nothing.
        Select Case True
            Case MySender Is btnColor1
                dlgColor.FullOpen = True
                dlgColor.Color = pnlColor1.BackColor
                If dlgColor.ShowDialog() = DialogResult.OK Then
                    ' The first colour also becomes the line colour, so both style properties
                    ' always take the same pick from this button.
                    mraGraphSeriesStyle.LineColor = dlgColor.Color
                    mraGraphSeriesStyle.Color1 = dlgColor.Color
                    pnlColor1.BackColor = dlgColor.Color
                    mvarChanged = True
                End If
            Case MySender Is btnColor2
                dlgColor.FullOpen = True
                dlgColor.Color = pnlColor2.BackColor
                If dlgColor.ShowDialog() = DialogResult.OK Then
                    mraGraphSeriesStyle.Color2 = dlgColor.Color
                    pnlColor2.BackColor = dlgColor.Color
                    mvarChanged = True
                End If
            Case MySender Is btnBorderColor
                dlgColor.FullOpen = True
                dlgColor.Color = pnlBorderColor.BackColor
                If dlgColor.ShowDialog() = DialogResult.OK Then
                    mraGraphSeriesStyle.BorderColor = dlgColor.Color
                    pnlBorderColor.BackColor = dlgColor.Color
                    mvarChanged = True
                End If
        End Select

        ' OnStyleChanged is raised only when a dialog returned OK, so cancelling leaves the style
        ' untouched and sends no notice.
        If mvarChanged Then
            OnStyleChanged()
        End If

    End Sub

    Private Sub OnComboFillStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        ' SelectedIndex is -1 when nothing is selected, and that case is ignored rather than
        ' written into the style.
        If cbrFillStyle.SelectedIndex >= 0 Then
            mraGraphSeriesStyle.FillStyle = cbrFillStyle.SelectedIndex
            OnStyleChanged()
        End If

    End Sub

    Private Sub OnComboGradient(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        If cbrGradient.SelectedIndex >= 0 Then
            mraGraphSeriesStyle.BarGradient = cbrGradient.SelectedIndex
            OnStyleChanged()
        End If

    End Sub

    Private Sub OnComboHatch(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        If cbrHatch.SelectedIndex >= 0 Then
            mraGraphSeriesStyle.BarHatch = cbrHatch.SelectedIndex
            OnStyleChanged()
        End If

    End Sub

    Private Sub OnComboPattern(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        If cbrPattern.SelectedIndex >= 0 Then
            mraGraphSeriesStyle.BarPattern = cbrPattern.SelectedIndex
            OnStyleChanged()
        End If

    End Sub

    Private Sub OnComboShape(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If mraGraphSeriesStyle Is Nothing Then Exit Sub

        If cbrShape.SelectedIndex >= 0 Then
            ' The shape combo's index is stored as the style's Symbol value, which
            ' InitialiseSeriesControls reads back the same way.
            mraGraphSeriesStyle.Symbol = cbrShape.SelectedIndex
            OnStyleChanged()
        End If

    End Sub

End Class
