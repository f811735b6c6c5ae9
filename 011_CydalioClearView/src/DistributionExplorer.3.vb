' Applies per-name cell styles from an OLAP pivot table onto the olapGrid flex grid, falling back
' to built-in defaults. It covers row headers, column headers, data cells, two subtotal levels and
' numbers, using the same style name on both sides. Each name is first made to exist in the grid,
' then filled either from the pivot table's style string or from fixed system-color settings. The
' subtotal-0 default builds on the column-header style, so the blocks run in a fixed order.
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Partial Public Class DistributionExplorer
    Inherits C1DockingTabPage
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' For each of the six style names, the pivot table's own style wins when it holds non-blank
    ''' text; otherwise the grid style gets hard-coded defaults, so the grid never keeps an unset
    ''' style.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        Dim fgStyle As Cydalio.Olap.Data.PivotStyle
        Dim fgCellStyle As C1.Win.C1FlexGrid.CellStyle
        Dim fg As C1.Win.C1FlexGrid.C1FlexGrid
        Dim noStyle As Boolean

        fgStyle = Nothing
        fgCellStyle = Nothing

        ' Creating any missing named style first guarantees that each later fg.Styles(name) lookup
        ' returns an object, so setting its properties cannot hit a Nothing reference.
        If olapGrid.Styles("FixedRowHeaderStyle") Is Nothing Then
            olapGrid.Styles.Add("FixedRowHeaderStyle")
        End If
        If olapGrid.Styles("FixedColumnHeaderStyle") Is Nothing Then
            olapGrid.Styles.Add("FixedColumnHeaderStyle")
        End If
        If olapGrid.Styles("DataStyle") Is Nothing Then
            olapGrid.Styles.Add("DataStyle")
        End If
        If olapGrid.Styles("SSubtotal0") Is Nothing Then
            olapGrid.Styles.Add("SSubtotal0")
        End If
        If olapGrid.Styles("SSubtotal1") Is Nothing Then
            olapGrid.Styles.Add("SSubtotal1")
        End If
        If olapGrid.Styles("NumStyle") Is Nothing Then
            olapGrid.Styles.Add("NumStyle")
        End If

        ' Local alias for olapGrid, used for all style edits below.
        fg = olapGrid

        fgStyle = MyPivotTable.Styles("FixedRowHeaderStyle")
        ' OrElse stops at the first true test, so Style is only read when fgStyle exists, and Trim
        ' only runs on a non-null string. A value of "   " trims to empty and counts as no style,
        ' falling through to the defaults.
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            fgCellStyle = fg.Styles("FixedRowHeaderStyle")
            ' The default font is derived from the grid's own font, which keeps its family and
            ' size and only forces the regular weight.
            fgCellStyle.Font = New Font(fg.Font, FontStyle.Regular)
            fgCellStyle.ForeColor = SystemColors.ControlText
            fgCellStyle.BackColor = SystemColors.Window
            fgCellStyle.TextAlign = TextAlignEnum.CenterCenter
            fgCellStyle.WordWrap = True
            fgCellStyle.Border.Color = SystemColors.ControlDark
            fgCellStyle.Border.Direction = BorderDirEnum.Both
            fgCellStyle.Border.Style = BorderStyleEnum.Flat
            fgCellStyle.Border.Width = 1
        Else
            fgCellStyle = fg.Styles("FixedRowHeaderStyle")
            ' The pivot table's style text is parsed straight into the existing grid style, so
            ' only the settings named in that text change.
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        fgStyle = MyPivotTable.Styles("FixedColumnHeaderStyle")
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            fgCellStyle = fg.Styles("FixedColumnHeaderStyle")
            fgCellStyle.Font = New Font(fg.Font, FontStyle.Regular)
            fgCellStyle.ForeColor = SystemColors.ControlText
            fgCellStyle.BackColor = SystemColors.Window
            ' Column headers default to left alignment, while row headers above default to
            ' centered.
            fgCellStyle.TextAlign = TextAlignEnum.LeftCenter
            fgCellStyle.WordWrap = True
            fgCellStyle.Border.Color = SystemColors.ControlDark
            fgCellStyle.Border.Direction = BorderDirEnum.Both
            fgCellStyle.Border.Style = BorderStyleEnum.Flat
            fgCellStyle.Border.Width = 1
        Else
            fgCellStyle = fg.Styles("FixedColumnHeaderStyle")
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        fgStyle = MyPivotTable.Styles("DataStyle")
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            fgCellStyle = fg.Styles("DataStyle")
            fgCellStyle.Font = New Font(fg.Font, FontStyle.Regular)
            fgCellStyle.ForeColor = SystemColors.WindowText
            fgCellStyle.BackColor = SystemColors.Window
            ' Data cells default to right alignment with a lighter border than the headers.
            fgCellStyle.TextAlign = TextAlignEnum.RightCenter
            fgCellStyle.Border.Color = SystemColors.ControlLight
            fgCellStyle.Border.Direction = BorderDirEnum.Both
            fgCellStyle.Border.Style = BorderStyleEnum.Flat
            fgCellStyle.Border.Width = 1
        Else
            fgCellStyle = fg.Styles("DataStyle")
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        fgStyle = MyPivotTable.Styles("SSubtotal0")
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            fgCellStyle = fg.Styles("SSubtotal0")
            ' The merge reads FixedColumnHeaderStyle, which the block above has already filled
            ' from defaults or parsed text. Moving this block earlier would merge an unprepared
            ' style.
            fgCellStyle.MergeWith(fg.Styles("FixedColumnHeaderStyle"))
            fgCellStyle.TextAlign = TextAlignEnum.LeftCenter
        Else
            fgCellStyle = fg.Styles("SSubtotal0")
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        fgStyle = MyPivotTable.Styles("SSubtotal1")
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            fgCellStyle = fg.Styles("SSubtotal1")
            ' The SSubtotal1 defaults match the row-header defaults property for property.
            fgCellStyle.Font = New Font(fg.Font, FontStyle.Regular)
            fgCellStyle.ForeColor = SystemColors.ControlText
            fgCellStyle.BackColor = SystemColors.Window
            fgCellStyle.TextAlign = TextAlignEnum.CenterCenter
            fgCellStyle.WordWrap = True
            fgCellStyle.Border.Color = SystemColors.ControlDark
            fgCellStyle.Border.Direction = BorderDirEnum.Both
            fgCellStyle.Border.Style = BorderStyleEnum.Flat
            fgCellStyle.Border.Width = 1
        Else
            fgCellStyle = fg.Styles("SSubtotal1")
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        fgStyle = MyPivotTable.Styles("NumStyle")
        noStyle = fgStyle Is Nothing OrElse fgStyle.Style Is Nothing OrElse String.IsNullOrEmpty(Trim(fgStyle.Style))
        If noStyle Then
            ' The NumStyle defaults are the same as the DataStyle defaults.
            fgCellStyle = fg.Styles("NumStyle")
            fgCellStyle.Font = New Font(fg.Font, FontStyle.Regular)
            fgCellStyle.ForeColor = SystemColors.WindowText
            fgCellStyle.BackColor = SystemColors.Window
            fgCellStyle.TextAlign = TextAlignEnum.RightCenter
            fgCellStyle.Border.Color = SystemColors.ControlLight
            fgCellStyle.Border.Direction = BorderDirEnum.Both
            fgCellStyle.Border.Style = BorderStyleEnum.Flat
            fgCellStyle.Border.Width = 1
        Else
            fgCellStyle = fg.Styles("NumStyle")
            fgCellStyle.ParseString(Trim(fgStyle.Style))
        End If

        ' Clears the local alias only; olapGrid and its styles stay in place.
        fg = Nothing
    End Sub

End Class
