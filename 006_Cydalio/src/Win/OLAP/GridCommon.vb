' Shared helpers that style and reset C1FlexGrid controls for pivot display according to an
' IColorSchema. AddPivotTableStyle creates named styles, and AdjustColorSchema later looks up two
' of them ("FixedRowHeaderStyleLine" and "FixedColumnHeaderStyleLine") to recolor them. When those
' styles were not added first, it recolors the grid's Fixed style instead. Gradient backgrounds
' come from BuildStyleBackground as small bitmaps and are installed through SetStyleBackground,
' which disposes the image a style held before, so repeated schema changes do not accumulate
' bitmaps. RootBorderColor supplies the border color for the two line styles, while SetColorSchema
' and ClearGrid stand apart from that flow.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.SkinColorConstants
Imports System.Windows.Forms

Namespace Win.OLAP
    Public Class GridCommon

        ''' <summary>
        ''' Empties the grid completely: every row and column, including fixed ones, is removed,
        ''' then Clear with ClearFlags.All wipes whatever content and formatting remain. Any
        ''' exception is swallowed, so callers get no signal that the reset failed.
        ''' </summary>
        Public Shared Sub ClearGrid(ByVal GridControl As C1FlexGrid)
            Try
                ' BeginUpdate suppresses repainting while the grid is being taken apart; EndUpdate
                ' below resumes it.
                GridControl.BeginUpdate()
                GridControl.Rows.Count = 0
                ' With Count already zero, the fixed row count is reset too, so rows added later
                ' start with no fixed header rows unless the caller sets Fixed again.
                GridControl.Rows.Fixed = 0


                GridControl.Cols.Count = 0
                GridControl.Cols.Fixed = 0


                GridControl.Clear(C1.Win.C1FlexGrid.ClearFlags.All)
                GridControl.EndUpdate()
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Sets only the color of the area outside the cells, mapping each of the six known schemas
        ''' to its skin constant; any other schema value leaves EmptyArea untouched.
        ''' </summary>
        Public Shared Sub SetColorSchema(ByVal MyGridControl As C1.Win.C1FlexGrid.C1FlexGrid, ByVal MyColorSchema As IColorSchema)
            With MyGridControl
                Select Case MyColorSchema.ColorSchema
                    Case Constants.ColorSchemaEnum.Blue
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Blue2007
                    Case Constants.ColorSchemaEnum.Silver
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Silver2007
                    Case Constants.ColorSchemaEnum.Black
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Black2007

                    Case Constants.ColorSchemaEnum.Blue2010
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Blue2010
                    Case Constants.ColorSchemaEnum.Silver2010
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Silver2010
                    Case Constants.ColorSchemaEnum.Black2010
                        .Styles.EmptyArea.BackColor = Constants.SkinColorConstants.BackColor_Black2010
                End Select
            End With
        End Sub

        ''' <summary>
        ''' Recolors highlight, selected-header and fixed header-line styles for three schema
        ''' families, treating the 2007 and 2010 variants of each color alike. For a schema outside
        ''' these families, only the themed-header setting and the line-style border colors below
        ''' are changed.
        ''' </summary>
        Public Shared Sub AdjustColorSchema(ByVal MyGridControl As C1.Win.C1FlexGrid.C1FlexGrid, ByVal MyColorSchema As IColorSchema)
            With MyGridControl
                ' Themed header drawing is limited to row headers.
                .ShowThemedHeaders = C1.Win.C1FlexGrid.ShowThemedHeadersEnum.Rows

                Select Case MyColorSchema.ColorSchema
                    Case Constants.ColorSchemaEnum.Blue, Constants.ColorSchemaEnum.Blue2010
                        ' Highlight is cleared first so no element left over from an earlier
                        ' schema survives the reassignment.
                        .Styles.Highlight.Clear()
                        .Styles.Highlight.BackColor = Color.FromArgb(188, 205, 227)
                        .Styles.Highlight.ForeColor = Color.Black
                        ' Replaces only the alpha of the color just set: (188,205,227) becomes
                        ' ARGB (180,188,205,227), so selected cells stay partly see-through over
                        ' their content.
                        .Styles.Highlight.BackColor = Color.FromArgb(180, .Styles.Highlight.BackColor)

                        ' satır seçildiğindeki yüzey renkleri
                        .Styles.SelectedColumnHeader.BackColor = Color.FromArgb(255, 232, 98)
                        ' SelectedColumnHeader gets an opaque yellow gradient here; later steps in
                        ' this branch replace its image and set its back color to white.
                        .Styles.SelectedColumnHeader.ForeColor = Color.Black
                        SetStyleBackground(.Styles.SelectedColumnHeader, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        .Styles.SelectedColumnHeader.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        ' The selected row header copies the column header's elements at this
                        ' point; the Clear and MergeWith further down set its final look.
                        .Styles.SelectedRowHeader.MergeWith(.Styles.SelectedColumnHeader)

                        Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedRowHeaderStyleLine")
                        ' Falls back to the grid's Fixed style when AddPivotTableStyle has not
                        ' created the named style. In that case both this block and the next one
                        ' write to the same Fixed style.
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        ' Alpha 180 is kept on this back color, so the gradient built from it runs
                        ' from alpha 150 at the top to alpha 180 at the bottom rather than to an
                        ' opaque color.
                        MyStyle.BackColor = Color.FromArgb(180, Color.FromArgb(188, 205, 227))
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        ' TileStretch stretches the 10x15 gradient bitmap across each cell.
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles("FixedColumnHeaderStyleLine")
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        MyStyle.BackColor = Color.FromArgb(180, Color.FromArgb(188, 205, 227))
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles.SelectedColumnHeader
                        ' The gradient is built again from the still-yellow back color before that
                        ' color is changed to white. SetStyleBackground disposes the bitmap
                        ' installed a few lines earlier.
                        SetStyleBackground(MyStyle, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        ' Only BackColor becomes white; the yellow gradient image stays as the
                        ' visible background.
                        MyStyle.BackColor = Color.White

                        MyStyle = .Styles.SelectedRowHeader
                        ' Clearing first discards what the earlier merge copied, so the following
                        ' merge leaves the selected row header with the final white back color and
                        ' yellow gradient.
                        MyStyle.Clear()
                        MyStyle.MergeWith(.Styles.SelectedColumnHeader)

                    Case Constants.ColorSchemaEnum.Silver, Constants.ColorSchemaEnum.Silver2010
                        ' Same sequence as the blue family with silver-gray tones; unlike the blue
                        ' branch, the two header-line back colors below are opaque.
                        .Styles.Highlight.Clear()
                        .Styles.Highlight.BackColor = Color.FromArgb(218, 223, 228)
                        .Styles.Highlight.ForeColor = Color.Black
                        .Styles.Highlight.BackColor = Color.FromArgb(180, .Styles.Highlight.BackColor)

                        ' satır seçildiğindeki yüzey renkleri
                        .Styles.SelectedColumnHeader.BackColor = Color.FromArgb(255, 232, 98)
                        .Styles.SelectedColumnHeader.ForeColor = Color.Black
                        SetStyleBackground(.Styles.SelectedColumnHeader, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        .Styles.SelectedColumnHeader.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        .Styles.SelectedRowHeader.MergeWith(.Styles.SelectedColumnHeader)

                        Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedRowHeaderStyleLine")
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        ' An opaque (218,223,228) produces a gradient from alpha 150 to fully
                        ' opaque.
                        MyStyle.BackColor = Color.FromArgb(218, 223, 228)
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles("FixedColumnHeaderStyleLine")
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        MyStyle.BackColor = Color.FromArgb(218, 223, 228)
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles.SelectedColumnHeader
                        SetStyleBackground(MyStyle, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        MyStyle.BackColor = Color.White

                        MyStyle = .Styles.SelectedRowHeader
                        MyStyle.Clear()
                        MyStyle.MergeWith(.Styles.SelectedColumnHeader)

                    ' Same sequence again, with gray highlight and Goldenrod for the selected
                    ' headers.
                    Case Constants.ColorSchemaEnum.Black, Constants.ColorSchemaEnum.Black2010
                        .Styles.Highlight.Clear()
                        .Styles.Highlight.BackColor = Color.FromArgb(190, 190, 190)
                        .Styles.Highlight.ForeColor = Color.Black
                        .Styles.Highlight.BackColor = Color.FromArgb(180, .Styles.Highlight.BackColor)

                        ' satır seçildiğindeki yüzey renkleri
                        .Styles.SelectedColumnHeader.BackColor = Color.Goldenrod
                        .Styles.SelectedColumnHeader.ForeColor = Color.Black
                        SetStyleBackground(.Styles.SelectedColumnHeader, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        .Styles.SelectedColumnHeader.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        .Styles.SelectedRowHeader.MergeWith(.Styles.SelectedColumnHeader)

                        Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedRowHeaderStyleLine")
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        MyStyle.BackColor = Color.FromArgb(190, 190, 190)
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles("FixedColumnHeaderStyleLine")
                        If MyStyle Is Nothing Then MyStyle = .Styles.Fixed
                        MyStyle.BackColor = Color.FromArgb(190, 190, 190)
                        SetStyleBackground(MyStyle, BuildStyleBackground(MyStyle.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch

                        MyStyle = .Styles.SelectedColumnHeader
                        SetStyleBackground(MyStyle, BuildStyleBackground(.Styles.SelectedColumnHeader.BackColor))
                        MyStyle.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.TileStretch
                        MyStyle.BackColor = Color.White

                        MyStyle = .Styles.SelectedRowHeader
                        MyStyle.Clear()
                        MyStyle.MergeWith(.Styles.SelectedColumnHeader)
                End Select

                ' Border colors are applied only to the named line styles; when the Fixed fallback
                ' was used above, its border keeps whatever color it had.
                Dim StyleLine As C1.Win.C1FlexGrid.CellStyle = .Styles("FixedRowHeaderStyleLine")
                If StyleLine IsNot Nothing Then
                    ' RootBorderColor maps any schema outside the three families to the blue
                    ' border.
                    StyleLine.Border.Color = RootBorderColor(MyColorSchema.ColorSchema)
                End If

                StyleLine = .Styles("FixedColumnHeaderStyleLine")
                If StyleLine IsNot Nothing Then
                    StyleLine.Border.Color = RootBorderColor(MyColorSchema.ColorSchema)
                End If
            End With
        End Sub


        ' Sets the style's own background image and disposes the image it held before.
        Private Shared Sub SetStyleBackground(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle, ByVal MyImage As System.Drawing.Image)
            ' The old image is read only when this style defines its own BackgroundImage, so an
            ' image merely inherited from a parent style is never disposed here.
            Dim OldImage As System.Drawing.Image = Nothing
            If (MyStyle.DefinedElements And C1.Win.C1FlexGrid.StyleElementFlags.BackgroundImage) <> C1.Win.C1FlexGrid.StyleElementFlags.None Then OldImage = MyStyle.BackgroundImage
            MyStyle.BackgroundImage = MyImage
            ' Disposal is skipped when the same image is passed again, which would otherwise leave
            ' the style holding a disposed bitmap. From this call on, the style owns the new
            ' image.
            If OldImage IsNot Nothing AndAlso OldImage IsNot MyImage Then OldImage.Dispose()
        End Sub

        '-----------------------------------------------------------------------'
        ' ROOT NODE BACK COLOR 1 AND 2, BORDER COLOR
        '-----------------------------------------------------------------------'
        ' root color 1
        Public Shared ReadOnly Property RootBackColor1(ByVal MyColorSchema As Common.Constants.ColorSchemaEnum) As System.Drawing.Color
            Get
                ' Blue and Blue2010 share the blue root color, and the 2007 and 2010 variants of
                ' silver and black likewise share theirs. Any unlisted schema falls back to blue.
                Dim result As Color

                Select Case MyColorSchema
                    Case Common.Constants.ColorSchemaEnum.Blue
                        result = SANode_Blue_Root_BackColor1()
                    Case Common.Constants.ColorSchemaEnum.Blue2010
                        result = SANode_Blue_Root_BackColor1()
                    Case Common.Constants.ColorSchemaEnum.Silver
                        result = SANode_Silver_Root_BackColor1()
                    Case Common.Constants.ColorSchemaEnum.Silver2010
                        result = SANode_Silver_Root_BackColor1()
                    Case Common.Constants.ColorSchemaEnum.Black, Common.Constants.ColorSchemaEnum.Black2010
                        result = SANode_Black_Root_BackColor1()
                    Case Else
                        result = SANode_Blue_Root_BackColor1()
                End Select
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Mirrors RootBackColor1 for the second root back color, with the same grouping and the
        ''' same blue fallback.
        ''' </summary>
        Public Shared ReadOnly Property RootBackColor2(ByVal MyColorSchema As Common.Constants.ColorSchemaEnum) As System.Drawing.Color
            Get
                Dim result As Color

                Select Case MyColorSchema
                    Case Common.Constants.ColorSchemaEnum.Blue
                        result = SANode_Blue_Root_BackColor2()
                    Case Common.Constants.ColorSchemaEnum.Blue2010
                        result = SANode_Blue_Root_BackColor2()
                    Case Common.Constants.ColorSchemaEnum.Silver
                        result = SANode_Silver_Root_BackColor2()
                    Case Common.Constants.ColorSchemaEnum.Silver2010
                        result = SANode_Silver_Root_BackColor2()
                    Case Common.Constants.ColorSchemaEnum.Black, Common.Constants.ColorSchemaEnum.Black2010
                        result = SANode_Black_Root_BackColor2()
                    Case Else
                        result = SANode_Blue_Root_BackColor2()
                End Select
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Same mapping for the root border color; AdjustColorSchema uses it for the borders of
        ''' both header-line styles.
        ''' </summary>
        Public Shared ReadOnly Property RootBorderColor(ByVal MyColorSchema As Common.Constants.ColorSchemaEnum) As System.Drawing.Color
            Get
                Dim result As Color

                Select Case MyColorSchema
                    Case Common.Constants.ColorSchemaEnum.Blue
                        result = SANode_Blue_Root_BorderColor()
                    Case Common.Constants.ColorSchemaEnum.Blue2010
                        result = SANode_Blue_Root_BorderColor()
                    Case Common.Constants.ColorSchemaEnum.Silver
                        result = SANode_Silver_Root_BorderColor()
                    Case Common.Constants.ColorSchemaEnum.Silver2010
                        result = SANode_Silver_Root_BorderColor()
                    Case Common.Constants.ColorSchemaEnum.Black, Common.Constants.ColorSchemaEnum.Black2010
                        result = SANode_Black_Root_BorderColor()
                    Case Else
                        result = SANode_Blue_Root_BorderColor()
                End Select
                Return result
            End Get
        End Property
        '-----------------------------------------------------------------------'
        ' END ROOT NODE BACK COLOR 1 AND 2, BORDER COLOR
        '-----------------------------------------------------------------------'


        ''' --------------------------------------------------------------------
        ''' <summary>
        ''' Verilen renk için gradient arkaplan oluşturup bir bitmap olarak döndürür
        ''' </summary>
        ''' <param name="MyBackground"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function BuildStyleBackground(ByVal MyBackground As Color) As Bitmap
            ' For an input ARGB (255,234,239,247), the top color becomes (150,234,239,247) and the
            ' bottom keeps the input unchanged.
            Dim Result As Bitmap

            ' Keeps the RGB, replaces the alpha with 150 for the first color, and uses angle 90
            ' for a top-to-bottom fade from lighter to full color. An input whose alpha is below
            ' 150 fades toward more transparency instead.
            Result = BuildStyleBackground(Color.FromArgb(150, MyBackground), MyBackground, 90.0F)
            Return Result
        End Function
        ''' <summary>
        ''' Paints a linear gradient into a new 10x15 bitmap and returns it. The caller owns the
        ''' bitmap; within this class it is handed to SetStyleBackground, which takes over disposing
        ''' it.
        ''' </summary>
        Public Shared Function BuildStyleBackground(ByVal MyColor1 As System.Drawing.Color, ByVal MyColor2 As System.Drawing.Color, ByVal angle As Single) As Bitmap
            ' The bitmap stays small because the styles display it with TileStretch, which scales
            ' it to the cell size.
            Dim rect As Rectangle = New Rectangle(0, 0, 10, 15)
            Dim result As System.Drawing.Bitmap

            result = New Bitmap(rect.Width, rect.Height)

            ' Using disposes the Graphics and the brush once the fill is done; the bitmap itself
            ' stays alive for the caller.
            Using g As Graphics = Graphics.FromImage(result)
                ' The gradient runs from MyColor1 to MyColor2 along the given angle in degrees,
                ' measured from the rectangle's x axis.
                Using gBrush As New LinearGradientBrush(rect, MyColor1, MyColor2, angle)
                    g.FillRectangle(gBrush, rect)
                End Using
            End Using

            Return result
        End Function


        ''' --------------------------------------------------------------------
        ''' <summary>
        ''' Render oluacak olan GRID için istenen tasarımı ve stilleri yüklenir
        ''' </summary>
        ''' <param name="MyGridControl"></param>
        ''' <param name="MyStyleName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function AddPivotTableStyle(ByVal MyGridControl As C1.Win.C1FlexGrid.C1FlexGrid, ByVal MyStyleName As String) As C1.Win.C1FlexGrid.CellStyle
            ' Returns Nothing when the grid is missing, when the name is empty, or when the name
            ' matches none of the five cases below. Callers must check for Nothing before using
            ' the result.
            If MyGridControl Is Nothing Then Return Nothing

            ' istenen style yoksa null
            If String.IsNullOrEmpty(MyStyleName) Then Return Nothing

            Dim cs As C1.Win.C1FlexGrid.CellStyle = Nothing

            ' Names are matched exactly and case-sensitively, and each name adds a style of that
            ' same name to the grid's collection.
            Select Case MyStyleName
                Case "FixedRowHeaderStyle"
                    ' fixed rows style
                    cs = MyGridControl.Styles.Add("FixedRowHeaderStyle")
                    ' Each style gets a new regular-weight Font derived from the grid's current
                    ' font, so it does not follow later changes to the grid font.
                    cs.Font = New Font(MyGridControl.Font, FontStyle.Regular)
                    cs.BackColor = SystemColors.ControlLight
                    cs.ForeColor = SystemColors.ControlText
                    cs.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    cs.WordWrap = True
                    cs.Border.Color = Color.DarkGray
                    cs.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    cs.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    cs.Border.Width = 1

                ' AdjustColorSchema looks up this style by name. Adding it before a schema change
                ' keeps the schema colors off the Fixed style and lets the border color be
                ' applied.
                Case "FixedRowHeaderStyleLine"
                    ' fixed row lines
                    cs = MyGridControl.Styles.Add("FixedRowHeaderStyleLine")
                    cs.Font = New Font(MyGridControl.Font, FontStyle.Regular)
                    ' These starting colors are replaced by AdjustColorSchema whenever one of its
                    ' schema families applies.
                    cs.BackColor = Color.FromArgb(234, 239, 247)
                    cs.ForeColor = SystemColors.ControlText
                    cs.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    cs.WordWrap = True
                    cs.Border.Color = Color.FromArgb(152, 186, 230)
                    cs.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    cs.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    cs.Border.Width = 1

                ' Same settings as FixedRowHeaderStyle except the text is left-aligned instead of
                ' centered.
                Case "FixedColumnHeaderStyle"
                    ' fixed colum için style
                    cs = MyGridControl.Styles.Add("FixedColumnHeaderStyle")
                    cs.Font = New Font(MyGridControl.Font, FontStyle.Regular)
                    cs.BackColor = SystemColors.ControlLight
                    cs.ForeColor = SystemColors.ControlText
                    cs.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    cs.WordWrap = True
                    cs.Border.Color = Color.DarkGray
                    cs.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    cs.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    cs.Border.Width = 1

                ' Matches FixedRowHeaderStyleLine in every setting and is recolored by
                ' AdjustColorSchema in the same way.
                Case "FixedColumnHeaderStyleLine"
                    ' fixed column lines
                    cs = MyGridControl.Styles.Add("FixedColumnHeaderStyleLine")
                    cs.Font = New Font(MyGridControl.Font, FontStyle.Regular)
                    cs.BackColor = Color.FromArgb(234, 239, 247)
                    cs.ForeColor = SystemColors.ControlText
                    cs.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    cs.WordWrap = True
                    cs.Border.Color = Color.FromArgb(152, 186, 230)
                    cs.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    cs.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    cs.Border.Width = 1

                ' The data cell style right-aligns text on a white background with light-gray
                ' borders, and unlike the header styles it leaves WordWrap unset.
                Case "DataStyle"
                    cs = MyGridControl.Styles.Add("DataStyle")
                    cs.Font = New Font(MyGridControl.Font, FontStyle.Regular)
                    cs.BackColor = Color.White
                    cs.ForeColor = SystemColors.ControlText
                    cs.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    cs.Border.Color = Color.LightGray
                    cs.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    cs.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    cs.Border.Width = 1
            End Select

            Return cs
        End Function


    End Class

End Namespace
