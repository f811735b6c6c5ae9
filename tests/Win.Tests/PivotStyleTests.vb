' Checks cell styling of the pivot grid. A PivotCellStyle written with BuildString and read with
' ParseString keeps its font, its four colours and its gradient, and GridCommon's colour scheme
' pass recolours the two header line styles added to a grid.
Imports Xunit
Imports Cydalio.Win.OLAP

''' <summary>
''' Table styling (job 22): a cell style is stored as one key:value line and read back.
''' </summary>
Public Class PivotStyleTests

    <Fact>
    Public Sub CellStyleLineReadsBackFontColoursAndGradient()
        Dim Saved As New PivotCellStyle()
        Saved.Font = New Font("Tahoma", 10, FontStyle.Bold, GraphicsUnit.Point)
        Saved.BackColor1 = Color.FromArgb(10, 20, 30)
        Saved.BackColor2 = Color.FromArgb(40, 50, 60)
        Saved.ForeColor = Color.FromArgb(70, 80, 90)
        Saved.BorderColor = Color.FromArgb(100, 110, 120)
        Saved.GradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical

        Dim Read As New PivotCellStyle()
        Read.ParseString(Saved.BuildString())

        Assert.Equal(10.0F, Read.Font.Size)
        Assert.Equal(FontStyle.Bold, Read.Font.Style)
        ' Colours are compared by their ARGB value rather than as Color structures, whose equality
        ' also takes in how the colour was created.
        Assert.Equal(Saved.BackColor1.ToArgb(), Read.BackColor1.ToArgb())
        Assert.Equal(Saved.BackColor2.ToArgb(), Read.BackColor2.ToArgb())
        Assert.Equal(Saved.ForeColor.ToArgb(), Read.ForeColor.ToArgb())
        Assert.Equal(Saved.BorderColor.ToArgb(), Read.BorderColor.ToArgb())
        Assert.Equal(Cydalio.Win.Controls.LinearGradientMode.Vertical, Read.GradientMode)
    End Sub

    <Fact>
    Public Sub HeaderLineStylesTakeTheColourSchemeOfTheReport()
        Dim Grid As New C1.Win.C1FlexGrid.C1FlexGrid()
        GridCommon.AddPivotTableStyle(Grid, "FixedRowHeaderStyleLine")
        GridCommon.AddPivotTableStyle(Grid, "FixedColumnHeaderStyleLine")

        ' With the Black scheme, both header line styles are expected to take a grey back colour
        ' and the scheme's root border colour.
        GridCommon.AdjustColorSchema(Grid, New Scheme With {.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black})

        For Each Name As String In {"FixedRowHeaderStyleLine", "FixedColumnHeaderStyleLine"}
            Assert.Equal(Color.FromArgb(190, 190, 190).ToArgb(), Grid.Styles(Name).BackColor.ToArgb())
            Assert.Equal(GridCommon.RootBorderColor(Cydalio.Common.Constants.ColorSchemaEnum.Black), Grid.Styles(Name).Border.Color)
        Next
    End Sub

    ''' <summary>
    ''' Holds nothing but the colour scheme value that AdjustColorSchema reads.
    ''' </summary>
    Private Class Scheme
        Implements Cydalio.Common.IColorSchema
        Public Property ColorSchema As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
    End Class

End Class
