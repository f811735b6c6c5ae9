' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Imports C1.Win.C1Chart
Imports Cydalio.Win.Common

Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pushes edits from the panel's combo boxes and numeric box into the chart style held in
    ''' mvarStyle, and applies named schemas across ten style areas. Each property handler returns
    ''' early while mvarFirstPass is True, when mvarStyle is Nothing, or when its control has no
    ''' selection. As a result, setting control values while mvarFirstPass is True, or with no style
    ''' bound, writes nothing back. The alignment and border handlers cast the selected index
    ''' straight to the enum value, so each combo's item order must follow the enum's numeric order.
    ''' </summary>
    Private Sub OnComboHorizontal(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub
        If mvarStyle Is Nothing Then Exit Sub
        ' SelectedIndex is -1 when the combo has no selection, so this guard keeps the cast below
        ' from producing an undefined alignment.
        If GROUPHORZANCHOR.SelectedIndex < 0 Then Exit Sub

        Select Case GROUPHORZANCHOR.SelectedIndex
            Case 0
                ' Index and enum value are the same number: selecting the fourth item (index 3)
                ' stores CType(3, AlignHorzEnum). Any index above 4 matches no Case and leaves
                ' HorizontalAlignment unchanged.
                mvarStyle.HorizontalAlignment = CType(0, AlignHorzEnum)
            Case 1
                mvarStyle.HorizontalAlignment = CType(1, AlignHorzEnum)
            Case 2
                mvarStyle.HorizontalAlignment = CType(2, AlignHorzEnum)
            Case 3
                mvarStyle.HorizontalAlignment = CType(3, AlignHorzEnum)
            Case 4
                mvarStyle.HorizontalAlignment = CType(4, AlignHorzEnum)
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same guard order as the horizontal handler, but only indices 0 to 2 are mapped.
    ''' </summary>
    Private Sub OnComboVertical(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub
        If mvarStyle Is Nothing Then Exit Sub
        If GROUPVERTANCHOR.SelectedIndex < 0 Then Exit Sub

        Select Case GROUPVERTANCHOR.SelectedIndex
            Case 0
                ' Selecting index 2 stores CType(2, AlignVertEnum). Reordering the combo's items
                ' would silently change which alignment each entry sets.
                mvarStyle.VerticalAlignment = CType(0, AlignVertEnum)
            Case 1
                mvarStyle.VerticalAlignment = CType(1, AlignVertEnum)
            Case 2
                mvarStyle.VerticalAlignment = CType(2, AlignVertEnum)
        End Select

    End Sub

    Private Sub OnComboRotation(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub
        If mvarStyle Is Nothing Then Exit Sub
        If GROUPROTATION.SelectedIndex < 0 Then Exit Sub

        ' Unlike the alignment handlers, this one maps to named RotationEnum members. The combo
        ' items therefore only need to run 0, 90, 180, 270 in that order, whatever numbers the
        ' enum uses.
        Select Case GROUPROTATION.SelectedIndex
            Case 0
                mvarStyle.Rotation = RotationEnum.Rotate0
            Case 1
                mvarStyle.Rotation = RotationEnum.Rotate90
            Case 2
                mvarStyle.Rotation = RotationEnum.Rotate180
            Case 3
                mvarStyle.Rotation = RotationEnum.Rotate270
        End Select

    End Sub

    Private Sub OnComboBorderStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub
        If mvarStyle Is Nothing Then Exit Sub
        If GROUPBORDERS.SelectedIndex < 0 Then Exit Sub

        ' Twelve entries map one to one onto BorderStyleEnum values 0 through 11. The style is
        ' written through mvarStyle.Border, so it changes the border object the style already
        ' holds.
        Select Case GROUPBORDERS.SelectedIndex
            Case 0
                mvarStyle.Border.BorderStyle = CType(0, BorderStyleEnum)
            Case 1
                mvarStyle.Border.BorderStyle = CType(1, BorderStyleEnum)
            Case 2
                mvarStyle.Border.BorderStyle = CType(2, BorderStyleEnum)
            Case 3
                mvarStyle.Border.BorderStyle = CType(3, BorderStyleEnum)
            Case 4
                mvarStyle.Border.BorderStyle = CType(4, BorderStyleEnum)
            Case 5
                mvarStyle.Border.BorderStyle = CType(5, BorderStyleEnum)
            Case 6
                mvarStyle.Border.BorderStyle = CType(6, BorderStyleEnum)
            Case 7
                mvarStyle.Border.BorderStyle = CType(7, BorderStyleEnum)
            Case 8
                mvarStyle.Border.BorderStyle = CType(8, BorderStyleEnum)
            Case 9
                mvarStyle.Border.BorderStyle = CType(9, BorderStyleEnum)
            Case 10
                mvarStyle.Border.BorderStyle = CType(10, BorderStyleEnum)
            Case 11
                mvarStyle.Border.BorderStyle = CType(11, BorderStyleEnum)
        End Select

    End Sub

    ''' <summary>
    ''' Has no mvarFirstPass or mvarStyle guard, so it applies schemas whenever the selection
    ''' changes, including while controls are being filled.
    ''' </summary>
    Private Sub CboSchema_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If CboSchema.SelectedIndex < 0 Then Exit Sub

        ' Selected index n gives StyleArea1 through StyleArea10 the names SCH-(10n+1) through
        ' SCH-(10n+10). For example, index 2 gives StyleArea1 "SCH-21" and StyleArea10 "SCH-30".
        ' Indices above 4 apply nothing.
        Select Case CboSchema.SelectedIndex
            Case 0
                ApplySchema(StyleArea1, "SCH-1")
                ApplySchema(StyleArea2, "SCH-2")
                ApplySchema(StyleArea3, "SCH-3")
                ApplySchema(StyleArea4, "SCH-4")
                ApplySchema(StyleArea5, "SCH-5")
                ApplySchema(StyleArea6, "SCH-6")
                ApplySchema(StyleArea7, "SCH-7")
                ApplySchema(StyleArea8, "SCH-8")
                ApplySchema(StyleArea9, "SCH-9")
                ApplySchema(StyleArea10, "SCH-10")

            Case 1
                ApplySchema(StyleArea1, "SCH-11")
                ApplySchema(StyleArea2, "SCH-12")
                ApplySchema(StyleArea3, "SCH-13")
                ApplySchema(StyleArea4, "SCH-14")
                ApplySchema(StyleArea5, "SCH-15")
                ApplySchema(StyleArea6, "SCH-16")
                ApplySchema(StyleArea7, "SCH-17")
                ApplySchema(StyleArea8, "SCH-18")
                ApplySchema(StyleArea9, "SCH-19")
                ApplySchema(StyleArea10, "SCH-20")

            Case 2
                ApplySchema(StyleArea1, "SCH-21")
                ApplySchema(StyleArea2, "SCH-22")
                ApplySchema(StyleArea3, "SCH-23")
                ApplySchema(StyleArea4, "SCH-24")
                ApplySchema(StyleArea5, "SCH-25")
                ApplySchema(StyleArea6, "SCH-26")
                ApplySchema(StyleArea7, "SCH-27")
                ApplySchema(StyleArea8, "SCH-28")
                ApplySchema(StyleArea9, "SCH-29")
                ApplySchema(StyleArea10, "SCH-30")

            Case 3
                ApplySchema(StyleArea1, "SCH-31")
                ApplySchema(StyleArea2, "SCH-32")
                ApplySchema(StyleArea3, "SCH-33")
                ApplySchema(StyleArea4, "SCH-34")
                ApplySchema(StyleArea5, "SCH-35")
                ApplySchema(StyleArea6, "SCH-36")
                ApplySchema(StyleArea7, "SCH-37")
                ApplySchema(StyleArea8, "SCH-38")
                ApplySchema(StyleArea9, "SCH-39")
                ApplySchema(StyleArea10, "SCH-40")

            Case 4
                ApplySchema(StyleArea1, "SCH-41")
                ApplySchema(StyleArea2, "SCH-42")
                ApplySchema(StyleArea3, "SCH-43")
                ApplySchema(StyleArea4, "SCH-44")
                ApplySchema(StyleArea5, "SCH-45")
                ApplySchema(StyleArea6, "SCH-46")
                ApplySchema(StyleArea7, "SCH-47")
                ApplySchema(StyleArea8, "SCH-48")
                ApplySchema(StyleArea9, "SCH-49")
                ApplySchema(StyleArea10, "SCH-50")

        End Select

    End Sub

    Private Sub NUDBorderWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub
        If mvarStyle Is Nothing Then Exit Sub

        ' NumericUpDown.Value is a Decimal, and CInt rounds it to the nearest integer, with halves
        ' going to the even neighbour. So 2.5 becomes 2 and 3.5 becomes 4. Set DecimalPlaces to 0
        ' on the control if fractional widths must not be rounded this way.
        mvarStyle.Border.Thickness = CInt(NUDBorderWidth.Value)

    End Sub

End Class
