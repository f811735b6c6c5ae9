' Custom painting for each grid cell of the pivot table, chosen by the cell's style and user data.
' Unstyled cells are painted by the kind of object they hold. Header styles get gradient fills
' that follow the current selection, and other cells get, in this order, a comment marker, a
' drop-down arrow, data bars from the column's row 0 definition and, in report mode, two-line
' static captions. Text is drawn last, so it sits above fills and bars. Every path that paints
' sets e.Handled, so the grid's default drawing does not paint over it.
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable

    Protected Overrides Sub OnOwnerDrawCell(ByVal e As OwnerDrawCellEventArgs)

        ' The base handler runs first; everything below decides the final painting for the cell.
        MyBase.OnOwnerDrawCell(e)

        ' Unstyled cells are painted here from their user data and always return early. Styled
        ' cells go on to the header, marker, arrow, data bar and static-cell steps.
        Dim style As CellStyle = CType(GetCellStyle(e.Row, e.Col), CellStyle)

        'Cells without style : draw according to the kind of object they hold
        If style Is Nothing Then

            ' A cell with no user data gets centred text and a two-step inset fill.
            If GetUserData(e.Row, e.Col) Is Nothing Then

                Dim emptyRect As Rectangle = e.Bounds
                e.Style.TextAlign = TextAlignEnum.CenterCenter
                e.Style.Border.Color = SystemColors.ControlDark
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                ' Each Inflate(-1, -1) shrinks the rectangle by one pixel on every side. Bounds of
                ' 100x20 become 98x18, filled ControlLight, then 96x16, filled Control, which
                ' leaves a one-pixel band of each shade inside the border before the text is
                ' drawn.
                emptyRect.Inflate(-1, -1)
                e.Graphics.FillRectangle(New SolidBrush(SystemColors.ControlLight), emptyRect)
                emptyRect.Inflate(-1, -1)
                e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), emptyRect)
                e.DrawCell(DrawCellFlags.Content)

            Else

                ' Select Case True runs the first case whose exact runtime type matches. A derived
                ' type matches none of them, so the cell keeps only what the base handler drew,
                ' yet it is still marked handled below.
                Select Case True

                    Case GetUserData(e.Row, e.Col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                        Dim memberRect As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        memberRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.ControlLight), memberRect)
                        memberRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), memberRect)
                        e.DrawCell(DrawCellFlags.Content)

                    ' Value cells use a lighter inset: a Control band around a Window-coloured
                    ' centre. They keep their own text alignment and border colour.
                    Case GetUserData(e.Row, e.Col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                        Dim cellRect As Rectangle = e.Bounds
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        cellRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), cellRect)
                        cellRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Window), cellRect)
                        e.DrawCell(DrawCellFlags.Content)

                    ' Cells holding a Dimension get no painting of their own here.
                    Case GetUserData(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Dimension)

                    Case GetUserData(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        Dim hierarchyRect As Rectangle = e.Bounds
                        e.Style.TextAlign = TextAlignEnum.CenterCenter
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        hierarchyRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.ControlLight), hierarchyRect)
                        hierarchyRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), hierarchyRect)
                        e.DrawCell(DrawCellFlags.Content)

                    Case GetUserData(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Level)
                        Dim levelRect As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        levelRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.ControlLight), levelRect)
                        levelRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), levelRect)
                        e.DrawCell(DrawCellFlags.Content)

                    Case GetUserData(e.Row, e.Col).GetType Is GetType(PivotMember)
                        Dim pivotRect As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        pivotRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.ControlLight), pivotRect)
                        pivotRect.Inflate(-1, -1)
                        e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), pivotRect)
                        e.DrawCell(DrawCellFlags.Content)

                End Select

            End If

            ' Every unstyled cell is marked handled, whether or not a case above painted it.
            e.Handled = True
            Exit Sub

        End If

        'Header lines of the selected rows / columns
        If String.Equals(style.Name, "FixedRowHeaderStyleLine") Then

            ' A row header line is highlighted while the selection contains its row. A gradient
            ' brush cannot be built over an empty rectangle, so empty bounds skip the fill but
            ' still get border and content.
            If Selection.IsValid AndAlso Selection.ContainsRow(e.Row) Then

                Dim selRect As Rectangle = e.Bounds
                If Not selRect.IsEmpty Then
                    Using brush As New LinearGradientBrush(selRect, SelectedTopColor, SelectedBottomColor, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(brush, selRect)
                    End Using
                End If
                e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                e.Handled = True
                Exit Sub

            End If

            ' An unselected header line gets the normal header gradient. Border and content are
            ' drawn after the fill, so the text stays on top.
            Dim lineRect As Rectangle = e.Bounds
            If Not lineRect.IsEmpty Then
                Using brush As New LinearGradientBrush(lineRect, HeaderTopColor, HeaderBottomColor, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(brush, lineRect)
                End Using
            End If
            e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
            e.Handled = True
            Exit Sub

        ElseIf String.Equals(style.Name, "FixedColumnHeaderStyleLine") Then

            ' A column header line does the same, but it checks whether the selection contains its
            ' column.
            If Selection.IsValid AndAlso Selection.ContainsCol(e.Col) Then

                Dim selRect As Rectangle = e.Bounds
                If Not selRect.IsEmpty Then
                    Using brush As New LinearGradientBrush(selRect, SelectedTopColor, SelectedBottomColor, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(brush, selRect)
                    End Using
                End If
                e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                e.Handled = True
                Exit Sub

            End If

            Dim lineRect As Rectangle = e.Bounds
            If Not lineRect.IsEmpty Then
                Using brush As New LinearGradientBrush(lineRect, HeaderTopColor, HeaderBottomColor, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(brush, lineRect)
                End Using
            End If
            e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
            e.Handled = True
            Exit Sub

        ElseIf String.Equals(style.Name, "FixedRowHeaderStyle") Then

            ' A row header cell is highlighted only when its column is selected and
            ' HighlightSelectedColumns is on. Otherwise it falls through to the general painting
            ' below.
            If (Selection.IsValid AndAlso Selection.ContainsCol(e.Col)) And HighlightSelectedColumns Then

                Dim headerRect As Rectangle = e.Bounds
                If Not headerRect.IsEmpty Then
                    Using brush As New LinearGradientBrush(headerRect, SelectedTopColor, SelectedBottomColor, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(brush, headerRect)
                    End Using
                End If

                If HasDropDown(e.Row, e.Col) Then
                    ' The arrow is an 8-pixel-wide downward triangle near the right edge. With
                    ' Right 100, Y 20 and Height 20, CInt(10) gives the points (90,26), (98,26)
                    ' and (94,34).
                    Dim rowPoint1 As New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                    Dim rowPoint2 As New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                    Dim rowPoint3 As New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
                    Dim rowArrow As Point() = {rowPoint1, rowPoint2, rowPoint3}
                    e.Graphics.FillPolygon(ArrowBrush, rowArrow)
                End If

                e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                e.Handled = True
                Exit Sub

            End If

        End If

        ' A column header cell is highlighted when its row is selected and HighlightSelectedRows
        ' is on. When these conditions fail, it continues to the general painting below.
        If String.Equals(style.Name, "FixedColumnHeaderStyle") AndAlso Selection.IsValid AndAlso Selection.ContainsRow(e.Row) AndAlso HighlightSelectedRows Then

            Dim headerRect As Rectangle = e.Bounds
            If Not headerRect.IsEmpty Then
                Using brush As New LinearGradientBrush(headerRect, SelectedTopColor, SelectedBottomColor, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(brush, headerRect)
                End Using
            End If

            If HasDropDown(e.Row, e.Col) Then
                Dim colPoint1 As New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                Dim colPoint2 As New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                Dim colPoint3 As New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
                Dim colArrow As Point() = {colPoint1, colPoint2, colPoint3}
                e.Graphics.FillPolygon(ArrowBrush, colArrow)
            End If

            e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
            e.Handled = True
            Exit Sub

        End If

        'Comment marker in the upper right corner
        If HasComment(e.Row, e.Col) Then
            ' The full cell is drawn first, then a red triangle 4 pixels on a side is drawn in the
            ' top-right corner. With Right 100 and Y 20, its points are (96,20), (100,20) and
            ' (100,24).
            e.DrawCell()
            Dim corner As New Point(e.Bounds.Right, e.Bounds.Y)
            Dim marker As Point() = {New Point(corner.X - 4, corner.Y), corner, New Point(corner.X, corner.Y + 4)}
            e.Graphics.FillPolygon(Brushes.Red, marker)
        ElseIf String.Equals(style.Name, "FixedColumnHeaderStyle") Then
            e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
        Else
            e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
        End If

        'Drop down arrow
        If HasDropDown(e.Row, e.Col) Then
            ' A full DrawCell comes before the arrow, which uses the same geometry as the header
            ' arrows above.
            e.DrawCell()
            Dim point1 As New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
            Dim point2 As New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
            Dim point3 As New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
            Dim arrow As Point() = {point1, point2, point3}
            e.Graphics.FillPolygon(ArrowBrush, arrow)
        End If

        'Data bars
        If GetUserData(0, e.Col) IsNot Nothing Then

            ' Row 0 of a column may hold a PivotDataBar that defines bars for the whole column.
            Dim headerData As Object = GetUserData(0, e.Col)

            If headerData.GetType Is GetType(PivotDataBar) Then

                Dim bar As PivotDataBar = CType(headerData, PivotDataBar)

                ' EachColumn scales against the maximum of this column's own DataBar. AllColumns
                ' scales every column against the shared bar.Max.
                If bar.Applies = IconSetAppliesEnum.EachColumn Then

                    Dim columnBar As DataBar = CType(bar.Bars(e.Col), DataBar)

                    If columnBar IsNot Nothing Then

                        Dim columnMax As Double = columnBar.Max

                        ' A zero maximum is skipped, which avoids dividing by zero. Empty and zero
                        ' values draw no bar.
                        If columnMax <> 0 Then

                            Dim columnValue As Object = GetData(e.Row, e.Col)

                            If columnValue IsNot Nothing AndAlso CDbl(columnValue) <> 0 Then
                                Dim barRect As Rectangle = e.Bounds
                                ' The bar width is the column width scaled by value / max, and
                                ' Math.Abs makes negative values grow rightward too. For example,
                                ' width 80, value 25 and max 100 give 20 pixels.
                                barRect.Width = CInt(Math.Abs(Cols(e.Col).Width * CDbl(columnValue) / columnMax))
                                ' The border fill loses 2 pixels per side, so 20x20 becomes 16x16.
                                ' The fill colour then goes on a 14x14 rectangle inside it.
                                barRect.Inflate(-2, -2)
                                e.Graphics.FillRectangle(New SolidBrush(bar.BorderColor), barRect)
                                barRect.Inflate(-1, -1)
                                e.Graphics.FillRectangle(New SolidBrush(bar.FillColor), barRect)
                            End If

                        End If

                    End If

                ElseIf bar.Applies = IconSetAppliesEnum.AllColumns Then

                    ' All columns share one maximum. With bar.Max 200, a value of 50 in a 60-pixel
                    ' column gives a 15-pixel bar before the inset.
                    Dim allMax As Double = CDbl(bar.Max)

                    If allMax <> 0 Then

                        Dim allValue As Object = GetData(e.Row, e.Col)

                        If allValue IsNot Nothing AndAlso CDbl(allValue) <> 0 Then
                            Dim barRect As Rectangle = e.Bounds
                            barRect.Width = CInt(Math.Abs(Cols(e.Col).Width * CDbl(allValue) / allMax))
                            barRect.Inflate(-2, -2)
                            e.Graphics.FillRectangle(New SolidBrush(bar.BorderColor), barRect)
                            barRect.Inflate(-1, -1)
                            e.Graphics.FillRectangle(New SolidBrush(bar.FillColor), barRect)
                        End If

                    End If

                End If

            End If

        End If

        'Static cells : caption of the parent above the own caption
        If QueryUsageMode = QueryUsageMode.Report AndAlso GetUserData(e.Row, e.Col) IsNot Nothing Then

            ' In report mode, a StaticCell with a parent shows two lines: the parent's caption in
            ' bold on top and its own caption below.
            Dim userData As Object = GetUserData(e.Row, e.Col)

            If userData.GetType Is GetType(StaticCell) Then

                Dim sCell As StaticCell = CType(userData, StaticCell)

                If sCell.Parent IsNot Nothing Then

                    e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)

                    Dim textRect As Rectangle = e.Bounds
                    ' Bold is applied to the parent caption. NoWrap with ellipsis trimming keeps
                    ' each caption on its own half-height line.
                    Dim font As New Font(CType(style.Font, Font), FontStyle.Bold)

                    Dim stringf As New StringFormat
                    stringf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                    stringf.Trimming = StringTrimming.EllipsisCharacter
                    stringf.Alignment = StringAlignment.Near
                    stringf.HotkeyPrefix = HotkeyPrefix.None

                    ' The cell is split into two halves. For a height of 24, the parent caption is
                    ' laid out at Top with height 12, and the own caption at Top + 12 with height
                    ' 12.
                    Dim top As Integer = textRect.Top
                    Dim layout As New RectangleF(CSng(textRect.Left), CSng(top), CSng(textRect.Width), CSng(textRect.Height / 2))

                    If String.Equals(CType(sCell.Parent, StaticCell).FV, sCell.FV) Then
                        Using fontBrush As New SolidBrush(style.ForeColor)
                            e.Graphics.DrawString(CType(sCell.Parent, StaticCell).FV, font, fontBrush, layout, stringf)
                        End Using
                    Else
                        Using fontBrush As New SolidBrush(style.ForeColor)
                            e.Graphics.DrawString(CType(sCell.Parent, StaticCell).FV, font, fontBrush, layout, stringf)
                        End Using
                    End If

                    ' The cell's own caption is drawn in the regular font in the lower half.
                    font = New Font(CType(style.Font, Font), FontStyle.Regular)
                    top = textRect.Top + CInt(textRect.Height / 2)
                    layout = New RectangleF(CSng(textRect.Left), CSng(top), CSng(textRect.Width), CSng(textRect.Height / 2))

                    Using fontBrush As New SolidBrush(style.ForeColor)
                        e.Graphics.DrawString(sCell.FV, font, fontBrush, layout, stringf)
                    End Using

                    ' The whole cell is already painted, so the handler returns here and the
                    ' content step below is skipped.
                    e.Handled = True
                    Exit Sub

                End If

            End If

        End If

        ' Content is drawn last for every cell that reaches here, so text sits above backgrounds,
        ' markers and data bars.
        e.DrawCell(DrawCellFlags.Content)
        e.Handled = True

    End Sub

End Class
