' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.104.vb.

Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow

    ''' <summary>
    ''' Fills the style list, turns the style combo and the font, alignment and border groups on or
    ''' off depending on whether a table style is present, resolves the selected style (falling back
    ''' to Standard), shows its short name and loads its values into the ribbon through ResetStyle.
    ''' </summary>
    Private Sub InitialisePivotTableStyles()
        Dim tempTableStyle As Cydalio.Win.OLAP.IPivotTableStyle
        Dim MyShortStyleName As String

        'Pivot Table Styles
        FillPivotTableStyles()

        ' FillPivotTableStyles runs first so that the combo is filled before its selection is read
        ' below.
        tempTableStyle = IPivotTableStyle

        ' All four controls share one condition, so they are enabled or disabled together.
        PivotTableStyleComboBox.Enabled = tempTableStyle IsNot Nothing
        StyleFontRibbonGroup.Enabled = tempTableStyle IsNot Nothing
        StyleAlignmentRibbonGroup.Enabled = tempTableStyle IsNot Nothing
        StyleBorderRibbonGroup.Enabled = tempTableStyle IsNot Nothing

        If tempTableStyle Is Nothing Then
            Exit Sub
        End If

        Dim tempStyle As CellStyle = Nothing
        Dim tempStyleName As String = String.Empty

        ' Styles are looked up by the combo item's string form; a style that is not found leaves
        ' tempStyle Nothing for the fallback below.
        If PivotTableStyleComboBox.SelectedItem IsNot Nothing Then
            tempStyle = tempTableStyle.GetStyle(PivotTableStyleComboBox.SelectedItem.ToString())
            If tempStyle IsNot Nothing Then
                tempStyleName = tempTableStyle.GetStyleName(PivotTableStyleComboBox.SelectedItem.ToString())
            End If
        End If

        ' Setting the enum value Standard makes ToString return its member name, "Standard", which
        ' becomes the key of the second lookup.
        If tempStyle Is Nothing Then
            PivotTableStyleComboBox.SelectedItem = Cydalio.Win.OLAP.PivotTableStyles.Standard
            tempStyle = tempTableStyle.GetStyle(PivotTableStyleComboBox.SelectedItem.ToString())
            If tempStyle IsNot Nothing Then
                tempStyleName = tempTableStyle.GetStyleName(PivotTableStyleComboBox.SelectedItem.ToString())
            End If
        End If

        '(none)
        PivotTableStyleComboBox.Text = "(none)"

        ' With no style, even after the fallback, the combo keeps "(none)" and the ribbon controls
        ' keep their old values.
        If tempStyle IsNot Nothing Then
            If Not String.IsNullOrEmpty(tempStyleName) Then
                MyShortStyleName = tempStyleName
                ' A name longer than 20 characters is cut to 20 and followed by "...", as with the
                ' toolbar style button.
                If MyShortStyleName.Length > 20 Then
                    PivotTableStyleComboBox.Text = MyShortStyleName.Substring(0, Math.Min(20, MyShortStyleName.Length)) & "..."
                Else
                    PivotTableStyleComboBox.Text = tempStyleName
                End If
            End If

            ' ResetStyle copies the style's font, colors, alignment and border into the ribbon
            ' controls.
            ResetStyle(tempStyle)
        End If
    End Sub
    ''' <summary>
    ''' Loads one cell style into the font, color, text effect, alignment and border controls while
    ''' mvarStyleFieldChanged is set, so handlers that test the flag ignore the changes this method
    ''' makes.
    ''' </summary>
    Private Sub ResetStyle(ByVal MyStyle As CellStyle)
        If MyStyle Is Nothing Then
            Exit Sub
        End If
        mvarStyleFieldChanged = True

        ' Any exception ends the copy at the failing control, leaving later controls with their
        ' old values, and is swallowed so that the flag below is still cleared.
        Try
            StyleFontRibbonComboBox.Text = MyStyle.Font.Name
            ' CInt rounds half to even, so a size of 10.5 shows as "10" and 11.5 as "12".
            StyleFontSizeRibbonComboBox.Text = CStr(CInt(MyStyle.Font.Size))
            StyleBoldCheckBox.Checked = MyStyle.Font.Bold
            StyleItalicCheckBox.Checked = MyStyle.Font.Italic
            StyleUnderlineCheckBox.Checked = MyStyle.Font.Underline

            ' DefaultColor is set along with Color, so each picker's default also becomes this
            ' style's color.
            StyleBackColorRibbonColorPicker.DefaultColor = MyStyle.BackColor
            StyleForeColorRibbonColorPicker.DefaultColor = MyStyle.ForeColor
            StyleBackColorRibbonColorPicker.Color = MyStyle.BackColor
            StyleForeColorRibbonColorPicker.Color = MyStyle.ForeColor

            ' Each group compares one style value, so at most one button per group is checked; a
            ' value outside the listed ones leaves the whole group unchecked.
            TextEffectFlatButtonToolStripButton.Checked = (MyStyle.TextEffect = TextEffectEnum.Flat)
            TextEffectInsetButtonToolStripButton.Checked = (MyStyle.TextEffect = TextEffectEnum.Inset)
            TextEffectRaisedButtonToolStripButton.Checked = (MyStyle.TextEffect = TextEffectEnum.Raised)

            RCBBorderColor.DefaultColor = MyStyle.Border.Color
            RCBBorderColor.Color = MyStyle.Border.Color

            AlignTopButtonToolStripButton.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Near)
            AlignMiddleButtonToolStripButton.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Center)
            AlignBottomButtonToolStripButton.Checked = (MyStyle.StringFormat.LineAlignment = StringAlignment.Far)
            AlignLeftButtonToolStripButton.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Near)
            AlignCenterButtonToolStripButton.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Center)
            AlignRightButtonToolStripButton.Checked = (MyStyle.StringFormat.Alignment = StringAlignment.Far)

            ' Border style and direction use the same one-checked rule; a style not listed here,
            ' for example, leaves all eight border buttons unchecked.
            RBBorderNone.Checked = (MyStyle.Border.Style = BorderStyleEnum.None)
            RBBorderDotted.Checked = (MyStyle.Border.Style = BorderStyleEnum.Dotted)
            RBBorderDouble.Checked = (MyStyle.Border.Style = BorderStyleEnum.Double)
            RBBorderFillet.Checked = (MyStyle.Border.Style = BorderStyleEnum.Fillet)
            RBBorderFlat.Checked = (MyStyle.Border.Style = BorderStyleEnum.Flat)
            RBBorderGroove.Checked = (MyStyle.Border.Style = BorderStyleEnum.Groove)
            RBBorderInset.Checked = (MyStyle.Border.Style = BorderStyleEnum.Inset)
            RBBorderRaised.Checked = (MyStyle.Border.Style = BorderStyleEnum.Raised)
            RBBorderDirectionBoth.Checked = (MyStyle.Border.Direction = BorderDirEnum.Both)
            RBBorderDirectionHorizontal.Checked = (MyStyle.Border.Direction = BorderDirEnum.Horizontal)
            RBBorderDirectionVertical.Checked = (MyStyle.Border.Direction = BorderDirEnum.Vertical)

        Catch ex As Exception
        End Try

        ' Clearing the flag lets the style and sparkline handlers that test it act on user clicks
        ' again.
        mvarStyleFieldChanged = False
    End Sub

End Class
