' Keeps the ribbon's formatting controls and the selected grid cell style in step, in both
' directions. ResetStyle copies a CellStyle's font, colours, text effect, alignment and border
' into the ribbon while mvarStyleFieldChanged is True, so the ribbon change handlers return early
' and do not write those values back. The handlers build a new font on SelectedStyle and pass the
' style to OnPivotTableStyleChanged, which forwards it to IPivotTableStyle when one is set.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents,
    IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

    Private Sub ResetStyle(MyStyle As CellStyle)

        If MyStyle Is Nothing Then Return
        ' Set before any control is touched, because each assignment below can fire a change
        ' handler, and the handlers check this flag and return.
        mvarStyleFieldChanged = True

        Try
            RCBFontNames.Text = MyStyle.Font.Name
            ' CInt rounds the fractional point size to a whole number, so 10.25 shows as "10" and
            ' 11.5 as "12".
            RCBFontSize.Text = CStr(CInt(MyStyle.Font.Size))
            RBBold.Checked = MyStyle.Font.Bold
            RBItalic.Checked = MyStyle.Font.Italic
            RBUnderline.Checked = MyStyle.Font.Underline
            RBForeColor.Color = MyStyle.ForeColor
            RBBackColor.Color = MyStyle.BackColor
            ' Setting DefaultColor as well as Color makes the style's current colours the pickers'
            ' defaults.
            RBForeColor.DefaultColor = MyStyle.ForeColor
            RBBackColor.DefaultColor = MyStyle.BackColor
            ' Each toggle group is set by comparing against one enum value, so at most one button
            ' per group ends up checked, and a value not listed here leaves the whole group
            ' unchecked.
            RTBTextEffectFlat.Checked = MyStyle.TextEffect = TextEffectEnum.Flat
            RTBTextEffectInset.Checked = MyStyle.TextEffect = TextEffectEnum.Inset
            RTBTextEffectRaised.Checked = MyStyle.TextEffect = TextEffectEnum.Raised
            RCBBorderColor.Color = MyStyle.Border.Color
            RCBBorderColor.DefaultColor = MyStyle.Border.Color
            RTBNear.Checked = MyStyle.StringFormat.Alignment = System.Drawing.StringAlignment.Near
            RTBCenter.Checked = MyStyle.StringFormat.Alignment = System.Drawing.StringAlignment.Center
            RTBFar.Checked = MyStyle.StringFormat.Alignment = System.Drawing.StringAlignment.Far
            RTBTop.Checked = MyStyle.StringFormat.LineAlignment = System.Drawing.StringAlignment.Near
            RTBMiddle.Checked = MyStyle.StringFormat.LineAlignment = System.Drawing.StringAlignment.Center
            RTBBottom.Checked = MyStyle.StringFormat.LineAlignment = System.Drawing.StringAlignment.Far
            RBBorderNone.Checked = MyStyle.Border.Style = BorderStyleEnum.None
            RBBorderDotted.Checked = MyStyle.Border.Style = BorderStyleEnum.Dotted
            RBBorderDouble.Checked = MyStyle.Border.Style = BorderStyleEnum.Double
            RBBorderFillet.Checked = MyStyle.Border.Style = BorderStyleEnum.Fillet
            RBBorderFlat.Checked = MyStyle.Border.Style = BorderStyleEnum.Flat
            RBBorderGroove.Checked = MyStyle.Border.Style = BorderStyleEnum.Groove
            RBBorderInset.Checked = MyStyle.Border.Style = BorderStyleEnum.Inset
            RBBorderRaised.Checked = MyStyle.Border.Style = BorderStyleEnum.Raised
            RBBorderDirectionBoth.Checked = MyStyle.Border.Direction = BorderDirEnum.Both
            RBBorderDirectionHorizontal.Checked = MyStyle.Border.Direction = BorderDirEnum.Horizontal
            RBBorderDirectionVertical.Checked = MyStyle.Border.Direction = BorderDirEnum.Vertical
        Catch Excep As System.Exception
        End Try

        ' Cleared after the catch, so the handlers are enabled again even if a property read
        ' throws part-way. Controls not yet reached keep their earlier values.
        mvarStyleFieldChanged = False
    End Sub

    Private Sub OnPivotTableStyleChanged(MyStyle As CellStyle)

        Dim ItmPivotTableStyle As IPivotTableStyle

        ItmPivotTableStyle = Me.IPivotTableStyle
        ' With no style target attached, the change stays on the local CellStyle only.
        If ItmPivotTableStyle Is Nothing Then Return

        ItmPivotTableStyle.OnPivotTableStyleChanged(MyStyle)
    End Sub

    Private Sub OnRCBFontNamesChanged(
    ByVal MySender As System.Object,
    ByVal e As System.EventArgs)

        Dim MyFont As System.Drawing.Font

        ' Skips updates caused by ResetStyle and any that arrive while mvarFirstPass is set.
        If mvarStyleFieldChanged Then Return
        If mvarFirstPass Then Return

        Try
            Dim MyStyle As CellStyle

            MyStyle = Me.SelectedStyle
            If MyStyle Is Nothing Then Return

            ' CSng throws on a blank or non-numeric size. The catch then leaves the style's
            ' font unchanged. Bold, italic and underline are kept.
            MyFont = New System.Drawing.Font(RCBFontNames.Text,
                CSng(RCBFontSize.Text), MyStyle.Font.Style, GraphicsUnit.Point)
            MyStyle.Font = MyFont
            OnPivotTableStyleChanged(MyStyle)
        Catch Excep As System.Exception
        End Try
    End Sub

    Private Sub OnRBBoldItalicUnderline(
     ByVal sender As System.Object,
     ByVal e As System.EventArgs)

        Dim MyFont As System.Drawing.Font

        If mvarStyleFieldChanged Then Return
        If mvarFirstPass Then Return

        Try
            Dim MyStyle As CellStyle

            MyStyle = Me.SelectedStyle
            If MyStyle Is Nothing Then Return

            ' Select Case True takes the first checked box in the order bold, italic, underline,
            ' so the new font carries a single style. With bold and italic both checked the result
            ' is bold only, and with none checked it is regular.
            Select Case True
                Case RBBold.Checked
                    MyFont = New System.Drawing.Font(MyStyle.Font, FontStyle.Bold)
                Case RBItalic.Checked
                    MyFont = New System.Drawing.Font(MyStyle.Font, FontStyle.Italic)
                Case RBUnderline.Checked
                    MyFont = New System.Drawing.Font(MyStyle.Font, FontStyle.Underline)
                Case Else
                    MyFont = New System.Drawing.Font(MyStyle.Font, FontStyle.Regular)
            End Select

            ' The whole Font object is replaced because a Font's style cannot be changed in place.
            MyStyle.Font = MyFont
            OnPivotTableStyleChanged(MyStyle)
        Catch Excep As System.Exception
        End Try
    End Sub

End Class
