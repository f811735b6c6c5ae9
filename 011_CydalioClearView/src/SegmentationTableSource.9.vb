' Maps a solution's named pivot styles onto the grid's own cell styles of the same names, so the
' table takes its colors from the solution's color scheme. Each block looks up a grid style and
' the matching pivot style by one shared name and copies the pivot color to the back color. The
' header line styles also get a font, an alignment and horizontal flat borders. For segment styles
' A to J, the finished grid style is written back into the solution under the name with "Display"
' appended, so other code can read the style that is actually shown. The grid styles must already
' exist in the Styles collection before this runs.
Imports System.Drawing.Drawing2D
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports Cydalio.Olap

Partial Public Class SegmentationTableSource
    Inherits C1FlexGrid
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Expects every grid style named below to be present in Styles. The four header styles and
    ''' DataStyle are read without a Nothing check, so their pivot entries must also exist in the
    ''' solution style. A missing segment entry leaves that segment's grid style unchanged.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MySolutionPivotStyle As Cydalio.Solutions.SolutionPivotStyle)
        Dim MyPivotStyle As Cydalio.Olap.Data.PivotStyle
        Dim MyCellStyle As CellStyle
        Dim AlternateRows As Boolean

        'FixedRowHeaderStyle
        MyCellStyle = Styles.Item("FixedRowHeaderStyle")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("FixedRowHeaderStyle")
        MyCellStyle.BackColor = MyPivotStyle.Color

        'FixedRowHeaderStyleLine
        MyCellStyle = Styles.Item("FixedRowHeaderStyleLine")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("FixedRowHeaderStyleLine")
        MyCellStyle.BackColor = MyPivotStyle.Color
        ' Uses the grid's own font as it is when this runs, so row header lines match the
        ' control's font without a style change.
        MyCellStyle.Font = Me.Font
        MyCellStyle.TextAlign = TextAlignEnum.LeftCenter
        ' Horizontal flat borders draw only the lines between rows, not column dividers.
        MyCellStyle.Borders.Direction = BorderDirEnum.Horizontal
        MyCellStyle.Borders.Style = BorderStyleEnum.Flat

        'FixedColumnHeaderStyle
        MyCellStyle = Styles.Item("FixedColumnHeaderStyle")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("FixedColumnHeaderStyle")
        MyCellStyle.BackColor = MyPivotStyle.Color
        ' Builds a new font from the grid font with the style forced to Regular, so a bold or
        ' italic grid font does not carry into column headers.
        MyCellStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)

        'FixedColumnHeaderStyleLine
        MyCellStyle = Styles.Item("FixedColumnHeaderStyleLine")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("FixedColumnHeaderStyleLine")
        MyCellStyle.BackColor = MyPivotStyle.Color
        MyCellStyle.TextAlign = TextAlignEnum.CenterCenter
        MyCellStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
        ' The fore color is fixed to black here rather than taken from the pivot style, which
        ' supplies only the back color.
        MyCellStyle.ForeColor = System.Drawing.Color.Black
        AlternateRows = True
        MyCellStyle.Borders.Direction = BorderDirEnum.Horizontal
        MyCellStyle.Borders.Style = BorderStyleEnum.Flat

        'Data
        MyCellStyle = Styles.Item("DataStyle")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("DataStyle")
        MyCellStyle.BackColor = MyPivotStyle.Color

        'SegmentStyleA
        MyCellStyle = Styles.Item("SegmentStyleA")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleA")
        ' A segment with no pivot entry is skipped, and no Display entry is written for it.
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            ' Writes the configured grid style back under SegmentStyleADisplay, pairing the source
            ' color entry with the style used to show it.
            MySolutionPivotStyle.PivotStyle("SegmentStyleADisplay") = MyCellStyle
        End If

        'SegmentStyleB
        MyCellStyle = Styles.Item("SegmentStyleB")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleB")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleBDisplay") = MyCellStyle
        End If

        'SegmentStyleC
        MyCellStyle = Styles.Item("SegmentStyleC")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleC")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleCDisplay") = MyCellStyle
        End If

        'SegmentStyleD
        MyCellStyle = Styles.Item("SegmentStyleD")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleD")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleDDisplay") = MyCellStyle
        End If

        'SegmentStyleE
        MyCellStyle = Styles.Item("SegmentStyleE")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleE")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleEDisplay") = MyCellStyle
        End If

        'SegmentStyleF
        MyCellStyle = Styles.Item("SegmentStyleF")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleF")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleFDisplay") = MyCellStyle
        End If

        'SegmentStyleG
        MyCellStyle = Styles.Item("SegmentStyleG")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleG")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MyCellStyle.TextAlign = TextAlignEnum.LeftCenter
            MySolutionPivotStyle.PivotStyle("SegmentStyleGDisplay") = MyCellStyle
        End If

        'SegmentStyleH
        MyCellStyle = Styles.Item("SegmentStyleH")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleH")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MySolutionPivotStyle.PivotStyle("SegmentStyleHDisplay") = MyCellStyle
        End If

        'SegmentStyleI
        MyCellStyle = Styles.Item("SegmentStyleI")
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleI")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MyCellStyle.TextAlign = TextAlignEnum.RightCenter
            MySolutionPivotStyle.PivotStyle("SegmentStyleIDisplay") = MyCellStyle
        End If

        'SegmentStyleJ
        MyCellStyle = Styles.Item("SegmentStyleJ")
        ' J closes the series. Another segment would need its own block with the same lookup,
        ' Nothing check and Display write-back.
        MyPivotStyle = MySolutionPivotStyle.PivotStyle("SegmentStyleJ")
        If Not MyPivotStyle Is Nothing Then
            MyCellStyle.BackColor = MyPivotStyle.Color
            MyCellStyle.TextAlign = TextAlignEnum.LeftCenter
            MySolutionPivotStyle.PivotStyle("SegmentStyleJDisplay") = MyCellStyle
        End If

    End Sub


End Class
