' Maps a pair of enum choices, a table style family and one of ten numbered palettes, onto the
' colours and border of a C1FlexGrid CellStyle used by this grid class. A single private routine
' does all the work with two nested Select Case blocks: the outer one picks the family, the inner
' one picks the numbered palette, and each leaf writes the same four properties onto the style
' passed in. No state is kept between calls; the CellStyle argument is changed in place and
' nothing is returned. Six of the eight families named here share one identical palette table,
' while Light and LightBanded each carry their own.
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
#Region " RankTrendTable Class "
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "PivotTable Style information"
    ''' <summary>
    ''' Writes BackColor, ForeColor, Border.Color and Border.Style onto MyStyle from the family in
    ''' MyPivotTableStyles and the numbered palette in MyPivotTableDefaultStyles. Every matching
    ''' branch sets all four properties, so a call fully overwrites those four values whatever they
    ''' held before, and no other CellStyle property such as font or alignment is touched. If either
    ''' enum value is not one of the listed cases, no branch runs, the style keeps its previous
    ''' colours, and no error is raised.
    ''' </summary>
    Private Sub SetSelectedStyle(ByVal MyPivotTableDefaultStyles As PivotTableDefaultStyles, _
                                 ByVal MyPivotTableStyles As PivotTableStyles, _
                                 ByVal MyStyle As CellStyle)
        ' A null style is ignored here rather than failing with NullReferenceException on the
        ' first property write below, so callers need no null guard of their own.
        If MyStyle Is Nothing Then Exit Sub
        ' Outer dispatch on the family; each Case lists the families that use one palette table,
        ' and any PivotTableStyles value not named in a Case falls through without changing
        ' MyStyle.
        Select Case MyPivotTableStyles
            ' Standard and Classic share this table, and its contents are repeated value for value
            ' under Medium/MediumBanded, Dark and DarkBanded below, so a colour change meant for
            ' all these families must be made in all four copies to keep them matching.
            Case PivotTableStyles.Standard, PivotTableStyles.Classic
                ' Inner dispatch on the numbered palette; only Style1 through Style10 are handled,
                ' and any other value leaves MyStyle unchanged.
                Select Case MyPivotTableDefaultStyles
                    ' In this table Style1, Style2 and Style8 use a Black foreground, while every
                    ' other entry uses White text on its fill.
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Gainsboro
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        ' Border.Style is set to Flat in every leaf of both Select blocks, so
                        ' across all palettes only the border colour actually varies.
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.CadetBlue
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        ' The three-argument Color.FromArgb form takes red, green and blue and
                        ' fixes alpha at 255, so this fill is fully opaque with R=55, G=96, B=146;
                        ' the same holds for every FromArgb call in this routine.
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        ' Style5's border is not a named colour: FromArgb(250, 192, 144) gives an
                        ' opaque border of R=250, G=192, B=144 around the DarkOrange fill.
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.YellowGreen
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        ' Style10 and Style5 are the only entries in this table whose border is
                        ' not Silver; here it is Thistle against the (128, 100, 162) fill.
                        MyStyle.Border.Color = Color.Thistle
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
            ' Medium and MediumBanded reuse exactly the same ten fills, foregrounds and borders as
            ' Standard and Classic; the values are repeated rather than shared, so each copy must
            ' be edited separately.
            Case PivotTableStyles.Medium, PivotTableStyles.MediumBanded
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Gainsboro
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.CadetBlue
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.YellowGreen
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Thistle
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
            ' Light differs from the shared table: all ten of its entries use a White background
            ' and put the palette colour into ForeColor and Border.Color instead, for example
            ' Style4 gives (31, 73, 125) text on White with a (220, 230, 242) border.
            Case PivotTableStyles.Light
                Select Case MyPivotTableDefaultStyles
                    ' Style1 and Style9 produce identical results in this table, and Style2 and
                    ' Style8 differ from them only in their border colour.
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.FromArgb(219, 238, 244)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style3 reuses Style2's (219, 238, 244) border but swaps the DimGray text for
                    ' (33, 89, 104).
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(33, 89, 104)
                        MyStyle.Border.Color = Color.FromArgb(219, 238, 244)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(31, 73, 125)
                        MyStyle.Border.Color = Color.FromArgb(220, 230, 242)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(152, 72, 7)
                        MyStyle.Border.Color = Color.FromArgb(253, 234, 218)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(72, 89, 36)
                        MyStyle.Border.Color = Color.FromArgb(235, 241, 222)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style7 is the only Light entry whose foreground is a named colour other than
                    ' DimGray, pairing YellowGreen text with a (215, 228, 189) border.
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.YellowGreen
                        MyStyle.Border.Color = Color.FromArgb(215, 228, 189)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.FromArgb(238, 236, 225)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.FromArgb(64, 49, 82)
                        MyStyle.Border.Color = Color.FromArgb(230, 224, 236)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
            ' Dark has its own Case but its ten entries match the Standard/Classic table exactly,
            ' so Dark with Style9 ends with BackColor (89, 89, 89), ForeColor White and a flat
            ' Silver border, the same as Standard with Style9.
            Case PivotTableStyles.Dark
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Gainsboro
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.CadetBlue
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.YellowGreen
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Thistle
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
            ' DarkBanded likewise holds a copy of the shared table; for instance DarkBanded with
            ' Style5 yields a DarkOrange fill, White text and a (250, 192, 144) border, identical
            ' to Standard, Medium and Dark with Style5.
            Case PivotTableStyles.DarkBanded
                Select Case MyPivotTableDefaultStyles
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.Gainsboro
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.LightBlue
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.CadetBlue
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.FromArgb(55, 96, 146)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.DarkOrange
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.FromArgb(250, 192, 144)
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.OliveDrab
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.YellowGreen
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.FromArgb(128, 100, 162)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Thistle
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
            ' LightBanded mixes approaches: some entries keep a White fill and colour only the
            ' text, Style3 and Style4 fill the cell with a named colour, and Style8 and Style9
            ' copy the Standard/Classic values outright. Borders here are LightGray except for the
            ' Silver of Style8 and Style9, unlike the tinted borders in the Light table.
            Case PivotTableStyles.LightBanded
                Select Case MyPivotTableDefaultStyles
                    ' Style1, Style2 and Style10 all produce the same result here (White fill,
                    ' DimGray text, LightGray border), so choosing any of the three under
                    ' LightBanded gives identical cells.
                    Case PivotTableDefaultStyles.Style1
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style2
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style3 and Style4 are the only LightBanded entries that move BackColor away
                    ' from White while keeping DimGray text, using PaleTurquoise and
                    ' LightSteelBlue respectively.
                    Case PivotTableDefaultStyles.Style3
                        MyStyle.BackColor = Color.PaleTurquoise
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style4
                        MyStyle.BackColor = Color.LightSteelBlue
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style5 through Style7 keep the White fill and colour only the text; Style6
                    ' and Style7 both end up with YellowGreen text and LightGray borders, so they
                    ' give identical cells under this family.
                    Case PivotTableDefaultStyles.Style5
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DarkOrange
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style6
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.YellowGreen
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style7
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.YellowGreen
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style8 and Style9 here set exactly the values they get in the
                    ' Standard/Classic table, including the Silver border; Style9, for example,
                    ' gives White text on an opaque (89, 89, 89) fill.
                    Case PivotTableDefaultStyles.Style8
                        MyStyle.BackColor = Color.FromArgb(255, 255, 159)
                        MyStyle.ForeColor = Color.Black
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case PivotTableDefaultStyles.Style9
                        MyStyle.BackColor = Color.FromArgb(89, 89, 89)
                        MyStyle.ForeColor = Color.White
                        MyStyle.Border.Color = Color.Silver
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    ' Style10 uses the same White, DimGray and LightGray trio as Style1, so under
                    ' LightBanded it does not carry the (128, 100, 162) fill that Style10 has in
                    ' the shared table.
                    Case PivotTableDefaultStyles.Style10
                        MyStyle.BackColor = Color.White
                        MyStyle.ForeColor = Color.DimGray
                        MyStyle.Border.Color = Color.LightGray
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                End Select
        End Select
    End Sub
#End Region
End Class
#End Region
End Namespace
