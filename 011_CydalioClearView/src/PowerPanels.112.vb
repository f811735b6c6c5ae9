' Ribbon handlers apply the text effect, fore and back colour, and alignment chosen on the ribbon
' to the grid cell style returned by SelectedStyle, then pass that style to
' OnPivotTableStyleChanged. Each handler returns without touching the style while
' mvarStyleFieldChanged or mvarFirstPass is true, or when SelectedStyle is Nothing. The three text
' effect buttons are kept as a group with exactly one pressed. For alignment, a row or column of
' buttons with nothing pressed is first filled in from the style's StringFormat, and the pressed
' vertical and horizontal buttons are then combined into one TextAlignEnum value.
Partial Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Methods"
    Private Sub OnRTBTextEffects(ByVal MySender As Object, ByVal e As EventArgs)
        ' Either flag being true turns the whole handler into a no-op, so no style write and no
        ' OnPivotTableStyleChanged call happens while a flag is set.
        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub
        Try
            Dim aCellStyle As C1.Win.C1FlexGrid.CellStyle = Me.SelectedStyle
            If aCellStyle Is Nothing Then Exit Sub
            'keep only one text effect button pressed
            Select Case True
                Case MySender Is Me.RTBTextEffectFlat
                    Me.RTBTextEffectFlat.Pressed = True
                    Me.RTBTextEffectInset.Pressed = False
                    Me.RTBTextEffectRaised.Pressed = False
                Case MySender Is Me.RTBTextEffectInset
                    Me.RTBTextEffectFlat.Pressed = False
                    Me.RTBTextEffectInset.Pressed = True
                    Me.RTBTextEffectRaised.Pressed = False
                Case MySender Is Me.RTBTextEffectRaised
                    Me.RTBTextEffectFlat.Pressed = False
                    Me.RTBTextEffectInset.Pressed = False
                    Me.RTBTextEffectRaised.Pressed = True
                ' A sender that is none of the three buttons resets the group to Flat, so after
                ' this Select exactly one effect button is always pressed.
                Case Else
                    Me.RTBTextEffectFlat.Pressed = True
                    Me.RTBTextEffectInset.Pressed = False
                    Me.RTBTextEffectRaised.Pressed = False
            End Select
            'apply the pressed text effect
            Select Case True
                ' The cases are tested in Flat, Inset, Raised order. The first Select leaves just
                ' one pressed, so the choice here matches the sender.
                Case Me.RTBTextEffectFlat.Pressed
                    ' The effect is written only when it differs from the current one, but
                    ' OnPivotTableStyleChanged runs either way.
                    If aCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                        aCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                    End If
                Case Me.RTBTextEffectInset.Pressed
                    If aCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Inset Then
                        aCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
                    End If
                Case Me.RTBTextEffectRaised.Pressed
                    If aCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Raised Then
                        aCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised
                    End If
                Case Else
                    If aCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                        aCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                    End If
            End Select
            Me.OnPivotTableStyleChanged(aCellStyle)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnRBForeColorChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub
        Dim aCellStyle As C1.Win.C1FlexGrid.CellStyle
        Try
            aCellStyle = Me.SelectedStyle
            If aCellStyle Is Nothing Then Exit Sub
            ' A sender other than RBForeColor or RBBackColor changes no colour, but the style is
            ' still passed to OnPivotTableStyleChanged below.
            Select Case True
                Case MySender Is Me.RBForeColor
                    aCellStyle.ForeColor = Me.RBForeColor.Color
                Case MySender Is Me.RBBackColor
                    aCellStyle.BackColor = Me.RBBackColor.Color
            End Select
            Me.OnPivotTableStyleChanged(aCellStyle)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnRTBAlignment(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub
        Try
            Dim aCellStyle As C1.Win.C1FlexGrid.CellStyle = Me.SelectedStyle
            If aCellStyle Is Nothing Then Exit Sub
            'no vertical alignment pressed: take it from the style
            If Not (Me.RTBTop.Pressed OrElse Me.RTBMiddle.Pressed OrElse Me.RTBBottom.Pressed) Then
                Me.RTBTop.Pressed = (aCellStyle.StringFormat.LineAlignment = StringAlignment.Near)
                Me.RTBMiddle.Pressed = (aCellStyle.StringFormat.LineAlignment = StringAlignment.Center)
                Me.RTBBottom.Pressed = (aCellStyle.StringFormat.LineAlignment = StringAlignment.Far)
            End If
            'no horizontal alignment pressed: take it from the style
            If Not (Me.RTBNear.Pressed OrElse Me.RTBCenter.Pressed OrElse Me.RTBFar.Pressed) Then
                Me.RTBNear.Pressed = (aCellStyle.StringFormat.Alignment = StringAlignment.Near)
                Me.RTBCenter.Pressed = (aCellStyle.StringFormat.Alignment = StringAlignment.Center)
                Me.RTBFar.Pressed = (aCellStyle.StringFormat.Alignment = StringAlignment.Far)
            End If
            ' Vertical buttons are checked in Top, Middle, Bottom order and horizontal ones in
            ' Near, Center, Far order, so if two are pressed in a row, the earlier one wins. For
            ' example, Middle with Far gives TextAlignEnum.RightCenter.
            If Me.RTBTop.Pressed Then
                If Me.RTBNear.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                ElseIf Me.RTBCenter.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                ElseIf Me.RTBFar.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                End If
            ElseIf Me.RTBMiddle.Pressed Then
                If Me.RTBNear.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                ElseIf Me.RTBCenter.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                ElseIf Me.RTBFar.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                End If
            ElseIf Me.RTBBottom.Pressed Then
                If Me.RTBNear.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                ElseIf Me.RTBCenter.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                ElseIf Me.RTBFar.Pressed Then
                    aCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                End If
            End If
            ' The style is passed on even when the TextAlign it ends with equals its previous
            ' value.
            Me.OnPivotTableStyleChanged(aCellStyle)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnSelectedStyle(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)
        If MyStyle Is Nothing Then
            Exit Sub
        End If
        Select Case True
            Case MyStyle.Name.StartsWith("ExceptionMin")
            Case MyStyle.Name.StartsWith("ExceptionMax")
            Case MyStyle.Name.StartsWith("SegmentStyle")
        End Select
    End Sub
#End Region
End Class
