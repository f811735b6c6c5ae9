' Recolors a single FlexGrid cell style from two enum choices: a table-style family (Excel, HTML,
' XML, Report, Report_Bold, Classic and the bold Excel and HTML variants) and one of ten numbered
' colour schemes. The routine is a lookup table written as nested Select Case blocks. The outer
' block picks the family, the inner block picks the scheme, and the matching branch writes back
' colour, fore colour, border colour and border style onto the style object it was given. No state
' is kept between calls, so the only effect is the change to the passed CellStyle, and
' combinations the blocks do not list leave the style exactly as it was.
Imports System.Data.SqlClient
Imports Cydalio.Framework.BusinessProperties
Imports Cydalio.Common

Imports Cydalio.Solutions

Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Data
Imports Cydalio.Framework

Imports Cydalio.Common.Win
Imports Cydalio.Win.Controls.Editors

Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP


Namespace Win.OLAP

Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Applies the colour set for one family-and-scheme pair to MyStyle in place and returns
    ''' nothing, so the caller sees the result only through the style object it passed in, and
    ''' anything else holding that same CellStyle object shows the new colours too. Only BackColor,
    ''' ForeColor, Border.Color and Border.Style are ever written, so fonts, alignment, formats and
    ''' other settings already on the style survive the call. Calling it twice with the same
    ''' arguments gives the same result, because each branch sets all four values outright rather
    ''' than adjusting them.
    ''' </summary>
    Private Sub SetSelectedStyle(ByVal MyPivotTableDefaultStyles As PivotTableDefaultStyles, ByVal MyPivotTableStyles As PivotTableStyles, ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)

        ' A Nothing style is ignored silently instead of raising an error, so the method then
        ' changes nothing at all and the caller gets no sign that no colours were applied.
        If MyStyle Is Nothing Then
            Exit Sub
        End If

        ' The family is chosen first and the scheme second. Neither Select Case has a Case Else,
        ' so a family or scheme value not named here falls through every branch and leaves all
        ' four properties untouched rather than resetting them to a default.
        Select Case MyPivotTableStyles
            ' Excel and Excel_Bold share one branch and therefore receive identical colours;
            ' whatever makes the bold variant bold is not set by this method, which never touches
            ' the font.
            Case PivotTableStyles.Excel, PivotTableStyles.Excel_Bold
                ' In this family every scheme fills the cell with a solid back colour and puts a
                ' pale border around it. Black text is used on the three lightest fills (Silver,
                ' LightBlue and the RGB 255,255,159 of Style8) and white text on the other seven.
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Silver
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        ' Border.Style is set to Flat in every branch of every family, so the
                        ' chosen scheme never changes the kind of border, only its colour.
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.Teal
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        ' Color.FromArgb with three arguments builds an opaque colour (alpha 255)
                        ' from red 55, green 96, blue 146. The same triple is repeated verbatim in
                        ' the HTML, Report and Report_Bold blocks, so a change here must be copied
                        ' there to keep those families matching.
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        ' Style5 is the only scheme in this family whose border is neither
                        ' WhiteSmoke nor Lavender: it uses RGB 250,192,144 alongside the
                        ' DarkOrange fill.
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.Green
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        ' Style10 pairs its RGB 128,100,162 fill with a Lavender border instead of
                        ' the WhiteSmoke used by most other schemes.
                        MyStyle.Border.Color = Color.Lavender
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

            ' HTML and HTML_Bold share one branch, and its ten schemes are a line-for-line copy of
            ' the Excel table above, so for any scheme the Excel and HTML families give the same
            ' result. Editing one table without the other makes the two families drift apart.
            Case PivotTableStyles.HTML, PivotTableStyles.HTML_Bold
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Silver
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.Teal
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.Green
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Lavender
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

            ' XML inverts the pattern of the filled families: every one of its ten schemes keeps a
            ' white background and carries the scheme's colour in the text and a pale border
            ' instead. For example, XML with Style4 yields BackColor White, ForeColor RGB
            ' 31,73,125 and Border.Color RGB 220,230,242, whereas Excel with Style4 yields an RGB
            ' 55,96,146 fill with white text.
            Case PivotTableStyles.XML
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        ' Style1 and Style9 in this family produce the same four values (White,
                        ' DimGray, Gray border, Flat), so choosing either gives an identical cell.
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        ' Style2 differs from Style1 here only in its border colour, RGB
                        ' 219,238,244, which Style3 reuses with a different text colour.
                        MyStyle.Border.Color = Color.FromArgb(219, 238, 244)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(33, 89, 104)
                        MyStyle.Border.Color = Color.FromArgb(219, 238, 244)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(31, 73, 125)
                        MyStyle.Border.Color = Color.FromArgb(220, 230, 242)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        ' Style5 here keeps the white background and applies RGB 152,72,7 to the
                        ' text and RGB 253,234,218 to the border, while Excel Style5 fills the
                        ' cell with DarkOrange instead.
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(152, 72, 7)
                        MyStyle.Border.Color = Color.FromArgb(253, 234, 218)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(72, 89, 36)
                        MyStyle.Border.Color = Color.FromArgb(235, 241, 222)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.Green
                        MyStyle.Border.Color = Color.FromArgb(215, 228, 189)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style8 keeps the neutral DimGray text of Style1 and only tints the border,
                    ' RGB 238,236,225.
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.FromArgb(238, 236, 225)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(64, 49, 82)
                        MyStyle.Border.Color = Color.FromArgb(230, 224, 236)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

            ' Report has its own branch even though its ten schemes repeat the Excel values
            ' exactly. Because it is a separate branch, its colours can be changed without
            ' affecting Excel or HTML, but until then all three families look alike.
            Case PivotTableStyles.Report
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Silver
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.Teal
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.Green
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Lavender
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

            ' Report_Bold is handled apart from Report, unlike the Excel and HTML bold variants,
            ' yet its table matches the Report one value for value. As elsewhere, nothing here
            ' makes text bold.
            Case PivotTableStyles.Report_Bold
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Silver
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.Teal
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.Green
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Lavender
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

            ' Classic mixes both approaches. Most schemes use a white or pale background with
            ' DimGray or coloured text and a Gray border, while Style8 and Style9 reuse the filled
            ' values from the Excel table unchanged.
            Case PivotTableStyles.Classic
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style2 writes exactly the same values as Style1 in this family, so the two
                    ' schemes cannot be told apart in Classic.
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        ' Style3 and Style4 are the only Classic schemes with a named pastel fill
                        ' (PaleTurquoise and LightSteelBlue), still with DimGray text and a Gray
                        ' border.
                        MyStyle.BackColor = Color.PaleTurquoise
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.LightSteelBlue
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style5 moves the colour into the text: a white background with DarkOrange
                    ' fore colour, the same named colour that Style5 uses as a fill in the Excel,
                    ' HTML and Report families.
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DarkOrange
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.Green
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style7 repeats Style6 exactly (white background, Green text, Gray border),
                    ' so the two are interchangeable in Classic.
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.Green
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style8 and Style9 here are copied from the filled families, so a Classic
                    ' table with either scheme looks like the Excel one with the same scheme.
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.WhiteSmoke
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    ' Style10 falls back to the Style1 values (White, DimGray, Gray, Flat) rather
                    ' than the RGB 128,100,162 fill that Style10 uses in Excel, HTML and Report.
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.Gray
                        MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                End Select

        End Select

    End Sub

End Class ' Class PivotTable

End Namespace ' Namespace Cydalio.Win.OLAP
