' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region "Private Member Variables"
#End Region

#Region "Formatting"

    ''' <summary>
    ''' Loads the ribbon's formatting controls from the given cell style, so that the font, colour,
    ''' text effect, alignment and border controls show that style's values. A Nothing style leaves
    ''' every control as it was.
    ''' </summary>
    Private Sub ResetStyle(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)
        If MyStyle Is Nothing Then Exit Sub

        ' While this flag is True, the change handlers below return at once. Assigning control
        ' values here can fire those handlers, and without the flag they would write the values
        ' straight back into the pivot style.
        mvarStyleFieldChanged = True

        Try

            'Font
            rtbStyleFontFamilyName.Text = MyStyle.Font.Name
            ' CInt rounds a fractional point size to the nearest integer, and .NET rounds halves
            ' to even. For example, 10.5 shows as 10 and 11.5 shows as 12.
            rtbStyleFontSize.Text = CStr(CInt(MyStyle.Font.Size))

            rtbFontBold.Checked = MyStyle.Font.Bold
            rtbFontItalic.Checked = MyStyle.Font.Italic
            rtbFontUnderline.Checked = MyStyle.Font.Underline

            rcpStyleBackColor.Color = MyStyle.BackColor
            rcpStyleForeColor.Color = MyStyle.ForeColor
            ' The default colours are set to the style's current colours, as well as the selected
            ' ones.
            rcpStyleBackColor.DefaultColor = MyStyle.BackColor
            rcpStyleForeColor.DefaultColor = MyStyle.ForeColor

            ' Each toggle group checks only the button whose value matches the style. If the style
            ' holds an enum value with no button in the group, every button in that group is
            ' unchecked.
            rtbTextEffectsNone.Checked = (MyStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat)
            rtbTextEffectsEngraved.Checked = (MyStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset)
            rtbTextEffectsEmbossed.Checked = (MyStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised)

            rcpStyleBorderColor.Color = MyStyle.Border.Color
            rcpStyleBorderColor.DefaultColor = MyStyle.Border.Color

            rtbStyleVerticalAlignmentTop.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Near)
            rtbStyleVerticalAlignmentMiddle.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Center)
            rtbStyleVerticalAlignmentBottom.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Far)

            rtbStyleHorizontalAlignmentLeft.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Near)
            rtbStyleHorizontalAlignmentCenter.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Center)
            rtbStyleHorizontalAlignmentRight.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Far)

            rtbStyleBorderNone.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None)
            rtbStyleBorderDotted.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Dotted)
            rtbStyleBorderDouble.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Double)
            rtbStyleBorderFillet.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet)
            rtbStyleBorderFlat.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat)
            rtbStyleBorderGroove.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Groove)
            rtbStyleBorderInset.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Inset)
            rtbStyleBorderRaised.Checked = (MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Raised)

            ' Both maps to the all-sides button. Any other direction value leaves all three
            ' direction buttons unchecked.
            rtbStyleBorderAllSides.Checked = (MyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both)
            rtbStyleBorderHorizontal.Checked = (MyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal)
            rtbStyleBorderVertical.Checked = (MyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical)

        Catch ex As Exception
        End Try

        ' This runs after the Try block, so the handlers are re-enabled even when reading the
        ' style throws part way through.
        mvarStyleFieldChanged = False
    End Sub

    ''' <summary>
    ''' Refreshes the ribbon from a changed style, but only while the window has a pivot table.
    ''' </summary>
    Private Sub OnPivotTableStyleChanged(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)
        Dim PivotTable As Cydalio.Win.OLAP.PivotTable
        PivotTable = Me.PivotTable

        If Not PivotTable Is Nothing Then
            ResetStyle(MyStyle)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the pivot style's font from the family-name and size text boxes, measured in
    ''' points, and then passes the style on to ApplyStyleChange.
    ''' </summary>
    Private Sub OnRCBFontNamesChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged Then Exit Sub
        ' The handlers also do nothing while mvarFirstPass is set.
        If mvarFirstPass Then Exit Sub

        Try
            Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle = Me.Pivot_Style

            If MyCellStyle Is Nothing Then Exit Sub

            ' A size that is not a whole number throws before the style is touched. The new font
            ' keeps the current bold, italic and underline.
            Dim AnyFont As System.Drawing.Font = New Font(Me.rtbStyleFontFamilyName.Text, CInt(Me.rtbStyleFontSize.Text), MyCellStyle.Font.Style, System.Drawing.GraphicsUnit.Point)
            ' The font is assigned only after construction succeeds. If construction throws, the
            ' Catch swallows the error and the style keeps its old font.
            MyCellStyle.Font = AnyFont

            Call ApplyStyleChange(MyCellStyle)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the pivot style's font from the three bold, italic and underline toggles, and then
    ''' applies the changed style.
    ''' </summary>
    Private Sub OnRBBoldItalicUnderline(ByVal sender As Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged Then Exit Sub
        If mvarFirstPass Then Exit Sub

        Try
            Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle = Me.Pivot_Style

            If MyCellStyle Is Nothing Then Exit Sub

            Dim AnyFont As System.Drawing.Font

            ' Every checked button among bold, italic and underline is combined into the font
            ' style. With none checked, the font is regular.
            Dim AnyStyle As FontStyle = FontStyle.Regular
            If Me.rtbFontBold.Checked Then AnyStyle = AnyStyle Or FontStyle.Bold
            If Me.rtbFontItalic.Checked Then AnyStyle = AnyStyle Or FontStyle.Italic
            ' For example, with bold and underline checked, AnyStyle is Bold Or Underline, which
            ' is 1 Or 4, giving 5.
            If Me.rtbFontUnderline.Checked Then AnyStyle = AnyStyle Or FontStyle.Underline
            ' This Font constructor copies the family and size from the current font and replaces
            ' only the style flags.
            AnyFont = New Font(MyCellStyle.Font, AnyStyle)

            MyCellStyle.Font = AnyFont

            Call ApplyStyleChange(MyCellStyle)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Treats the three text-effect buttons as one exclusive choice, then maps that choice onto the
    ''' style's TextEffect. The style is passed to ApplyStyleChange even when TextEffect was not
    ''' changed.
    ''' </summary>
    Private Sub OnRTBTextEffects(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged Then Exit Sub
        If mvarFirstPass Then Exit Sub

        Try
            Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle = Me.Pivot_Style

            If MyCellStyle Is Nothing Then Exit Sub

            ' The first Select checks the sender's button and unchecks the other two. A sender
            ' that is none of the three buttons selects None.
            Select Case True
                Case MySender Is rtbTextEffectsNone
                    rtbTextEffectsNone.Checked = True
                    rtbTextEffectsEngraved.Checked = False
                    rtbTextEffectsEmbossed.Checked = False
                Case MySender Is rtbTextEffectsEngraved
                    rtbTextEffectsNone.Checked = False
                    rtbTextEffectsEngraved.Checked = True
                    rtbTextEffectsEmbossed.Checked = False
                Case MySender Is rtbTextEffectsEmbossed
                    rtbTextEffectsNone.Checked = False
                    rtbTextEffectsEngraved.Checked = False
                    rtbTextEffectsEmbossed.Checked = True
                Case Else
                    rtbTextEffectsNone.Checked = True
                    rtbTextEffectsEngraved.Checked = False
                    rtbTextEffectsEmbossed.Checked = False
            End Select

            ' The second Select reads the buttons after the first one has settled them. It writes
            ' TextEffect only when the value differs. None maps to Flat, Engraved to Inset and
            ' Embossed to Raised, which is the same mapping ResetStyle uses in reverse.
            Select Case True
                Case Me.rtbTextEffectsNone.Checked
                    If MyCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                        MyCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                    End If
                Case Me.rtbTextEffectsEngraved.Checked
                    If MyCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Inset Then
                        MyCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
                    End If
                Case Me.rtbTextEffectsEmbossed.Checked
                    If MyCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Raised Then
                        MyCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised
                    End If
                Case Else
                    If MyCellStyle.TextEffect <> C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                        MyCellStyle.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                    End If
            End Select

            'Apply Settings
            Call ApplyStyleChange(MyCellStyle)

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
