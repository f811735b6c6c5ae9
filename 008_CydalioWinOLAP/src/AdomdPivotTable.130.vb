' Custom-paints the cells of an OLAP pivot grid, choosing how to paint each cell from the suffix
' of its style name. Header styles get a vertical gradient, which switches to the selected colours
' when the grid selection covers the header. Drill-down cells get a small downward arrow at their
' right edge. Styled data cells pass through the sparkline, cube-cell and value-bar helpers; the
' sparkline and value-bar helpers can finish a cell by setting Handled, and otherwise the method
' draws the content last. Cells with no style are painted as inset boxes whose colours depend on
' the exact type of the object GetCube returns for that position.
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Every exit from this handler leaves e.Handled set to True, either directly or through a
    ''' helper that set it before the early return.
    ''' </summary>
    Protected Overrides Sub OnOwnerDrawCell(ByVal e As OwnerDrawCellEventArgs)

        Dim sCellStyle As CellStyle

        ' The base handler runs before any style lookup, and its Handled value is not inspected,
        ' so the painting below always goes ahead.
        MyBase.OnOwnerDrawCell(e)

        sCellStyle = Me.GetCellStyle(e.Row, e.Col)

        ' A cell without a custom style goes to the Else branch, which paints according to the
        ' object stored at that row and column.
        If sCellStyle IsNot Nothing Then

            ' Styles are matched by suffix, so any prefix selects the same branch. Both Line
            ' variants are painted and returned from whether or not they are selected.
            If sCellStyle.Name.EndsWith("FixedRowHeaderStyleLine") Then

                ' A row-header line counts as selected when the valid selection includes its row.
                If Me.Selection.IsValid AndAlso Me.Selection.ContainsRow(e.Row) Then
                    Dim plonimRect As Rectangle = e.Bounds
                    ' This guard is needed because a LinearGradientBrush cannot be built from a
                    ' rectangle with zero width or height.
                    If Not plonimRect.IsEmpty Then
                        Using linerPntX As New LinearGradientBrush(plonimRect, Me.SelectedHeaderColor1, Me.SelectedHeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX, plonimRect)
                        End Using
                    End If
                    ' Background is left out because the gradient already fills the cell; only
                    ' border and text go on top of it.
                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                Else
                    Dim plonimRect2 As Rectangle = e.Bounds
                    If Not plonimRect2.IsEmpty Then
                        Using linerPntX2 As New LinearGradientBrush(plonimRect2, Me.HeaderColor1, Me.HeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX2, plonimRect2)
                        End Using
                    End If
                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                End If

            ElseIf sCellStyle.Name.EndsWith("FixedColumnHeaderStyleLine") Then

                ' A column-header line counts as selected when the valid selection includes its
                ' column.
                If Me.Selection.IsValid AndAlso Me.Selection.ContainsCol(e.Col) Then
                    Dim plonimRect3 As Rectangle = e.Bounds
                    If Not plonimRect3.IsEmpty Then
                        Using linerPntX3 As New LinearGradientBrush(plonimRect3, Me.SelectedHeaderColor1, Me.SelectedHeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX3, plonimRect3)
                        End Using
                    End If
                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                Else
                    Dim plonimRect4 As Rectangle = e.Bounds
                    If Not plonimRect4.IsEmpty Then
                        Using linerPntX4 As New LinearGradientBrush(plonimRect4, Me.HeaderColor1, Me.HeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX4, plonimRect4)
                        End Using
                    End If
                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                End If

            ElseIf sCellStyle.Name.EndsWith("FixedRowHeaderStyle") Then

                ' The row header is highlighted only when the selection spans this cell's column
                ' and HighlightRowHeaderSelection is on. Otherwise control falls through to the
                ' generic path below, which draws the arrow itself.
                If (Me.Selection.IsValid AndAlso Me.Selection.ContainsCol(e.Col)) And Me.HighlightRowHeaderSelection Then
                    Dim plonimRect11 As Rectangle = e.Bounds
                    If Not plonimRect11.IsEmpty Then
                        Using linerPntX11 As New LinearGradientBrush(plonimRect11, Me.SelectedHeaderColor1, Me.SelectedHeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX11, plonimRect11)
                        End Using
                    End If

                    If Me.IsDrillDownCell(e.Row, e.Col) Then
                        ' The arrow points down, is 8 px wide and 8 px tall, and ends 2 px from
                        ' the right edge. For Right 100, Y 20 and Height 21, CInt(10.5) rounds to
                        ' even (10), which gives (90,26), (98,26) and (94,34).
                        Dim punkt11 As Point = New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                        Dim punkt12 As Point = New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                        Dim punkt13 As Point = New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
                        Dim poinArr As Point() = New Point() {punkt11, punkt12, punkt13}
                        e.Graphics.FillPolygon(Me.ArrowBrush, poinArr)
                    End If

                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                End If

            End If

            ' This check is reached by unhighlighted row headers and by every other styled cell. A
            ' column header is highlighted when the selection contains its row and
            ' HighlightColumnHeaderSelection is on.
            If sCellStyle.Name.EndsWith("FixedColumnHeaderStyle") Then

                If Me.Selection.IsValid AndAlso Me.Selection.ContainsRow(e.Row) AndAlso Me.HighlightColumnHeaderSelection Then
                    Dim plonimRect99 As Rectangle = e.Bounds
                    If Not plonimRect99.IsEmpty Then
                        Using linerPntX99 As New LinearGradientBrush(plonimRect99, Me.SelectedHeaderColor1, Me.SelectedHeaderColor2, LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(linerPntX99, plonimRect99)
                        End Using
                    End If

                    If Me.IsDrillDownCell(e.Row, e.Col) Then
                        Dim punkt991 As Point = New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                        Dim punkt992 As Point = New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                        Dim punkt993 As Point = New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
                        Dim poinArr99 As Point() = New Point() {punkt991, punkt992, punkt993}
                        e.Graphics.FillPolygon(Me.ArrowBrush, poinArr99)
                    End If

                    e.DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
                    e.Handled = True
                    Return
                End If

            End If

            ' Any of the four sparkline placements goes to DrawSparkLine. If it leaves Handled
            ' False, the cell continues through the normal data painting below.
            If sCellStyle.Name.EndsWith("DataStyle_SparkLinesRight") _
              OrElse sCellStyle.Name.EndsWith("DataStyle_SparkLinesLeft") _
              OrElse sCellStyle.Name.EndsWith("DataStyle_SparkLinesTop") _
              OrElse sCellStyle.Name.EndsWith("DataStyle_SparkLinesBottom") Then

                Me.DrawSparkLine(e)
                If e.Handled Then Return

            End If

            ' A cell with a note is drawn in full and then gets a 4 px triangle in its top-right
            ' corner. For example, Right 100 and Y 20 gives (96,20), (100,20) and (100,24).
            If Me.HasCellNote(e.Row, e.Col) Then
                e.DrawCell()
                Dim punkt21 As Point = New Point(e.Bounds.Right, e.Bounds.Y)
                Dim poinArr2 As Point() = New Point() {New Point(punkt21.X - 4, punkt21.Y), punkt21, New Point(punkt21.X, punkt21.Y + 4)}
                e.Graphics.FillPolygon(CornerMarkBrush, poinArr2)
            ElseIf sCellStyle.Name.EndsWith("FixedColumnHeaderStyle") Then
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
            Else
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
            End If

            ' The content is drawn again before the arrow, so the arrow always sits on
            ' top of the content.
            If Me.IsDrillDownCell(e.Row, e.Col) Then
                e.DrawCell(DrawCellFlags.Content)
                Dim punkt31 As Point = New Point(e.Bounds.Right - 10, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                Dim punkt32 As Point = New Point(e.Bounds.Right - 2, e.Bounds.Y + CInt(e.Bounds.Height / 2) - 4)
                Dim punkt33 As Point = New Point(e.Bounds.Right - 6, e.Bounds.Y + CInt(e.Bounds.Height / 2) + 4)
                Dim poinArr3 As Point() = New Point() {punkt31, punkt32, punkt33}
                e.Graphics.FillPolygon(Me.ArrowBrush, poinArr3)
            End If

            ' DrawCubeCell runs when row 0 of this column or column 0 of this row holds an object.
            ' Its Handled result is not checked, so painting continues afterwards.
            If Me.GetCube(0, e.Col) IsNot Nothing OrElse Me.GetCube(e.Row, 0) IsNot Nothing Then
                Me.DrawCubeCell(e)
            End If

            ' A value bar is considered only in Calculated mode and only when this exact cell
            ' holds an object.
            If Me.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Calculated AndAlso Me.GetCube(e.Row, e.Col) IsNot Nothing Then

                ' While the snapshot setter is in CreateNew mode, the value bar is skipped and
                ' only the content is drawn.
                If Me.mvarSnapShotSetter IsNot Nothing _
                  AndAlso Me.mvarSnapShotSetter.SnapShotSetterType = SnapShotSetterType.CreateNew Then
                    e.DrawCell(DrawCellFlags.Content)
                    e.Handled = True
                    Return
                End If

                ' DrawValueBar may finish the cell itself. If it does not, the content is drawn by
                ' the final step.
                Me.DrawValueBar(e)
                If e.Handled Then Return

            End If

            ' This is the final step for every styled cell that was not finished earlier; it puts
            ' the text on top of whatever was drawn beneath it.
            e.DrawCell(DrawCellFlags.Content)
            e.Handled = True
            Return

        Else

            ' For an empty position, text is centred and the border is darkened before painting.
            ' Two 1 px insets then leave a ring around a fill: on a 100x20 cell, the first fill is
            ' 98x18 at offset 1 and the second is 96x16 at offset 2.
            If Me.GetCube(e.Row, e.Col) Is Nothing Then

                Dim plonimRect As Rectangle = e.Bounds
                e.Style.TextAlign = TextAlignEnum.CenterCenter
                e.Style.Border.Color = SystemColors.ControlDark
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                plonimRect.Inflate(-1, -1)
                e.Graphics.FillRectangle(SystemBrushes.GradientInactiveCaption, plonimRect)
                plonimRect.Inflate(-1, -1)
                e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRect)
                e.DrawCell(DrawCellFlags.Content)

            Else

                ' Cases compare exact runtime types, so a subclass of any listed type matches no
                ' case. Such a cell gets no painting here beyond the base handler, but is still
                ' marked Handled.
                Select Case True

                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                        Dim plonimRectMember As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        plonimRectMember.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.GradientInactiveCaption, plonimRectMember)
                        plonimRectMember.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRectMember)
                        e.DrawCell(DrawCellFlags.Content)

                    ' Cell objects reverse the colour scheme: an ActiveBorder ring around a
                    ' GradientActiveCaption fill, with the border colour left unchanged.
                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                        Dim plonimRectCell As Rectangle = e.Bounds
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        plonimRectCell.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRectCell)
                        plonimRectCell.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.GradientActiveCaption, plonimRectCell)
                        e.DrawCell(DrawCellFlags.Content)

                    ' Dimension objects are matched but get no painting of their own.
                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Dimension)

                    ' Hierarchy cells are painted like empty positions, with centred text, unlike
                    ' Member, Level and PivotMember cells, which keep their alignment.
                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        Dim plonimRectHierarchy As Rectangle = e.Bounds
                        e.Style.TextAlign = TextAlignEnum.CenterCenter
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        plonimRectHierarchy.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.GradientInactiveCaption, plonimRectHierarchy)
                        plonimRectHierarchy.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRectHierarchy)
                        e.DrawCell(DrawCellFlags.Content)

                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Cydalio.Connectors.Olap.Level)
                        Dim plonimRectLevel As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        plonimRectLevel.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.GradientInactiveCaption, plonimRectLevel)
                        plonimRectLevel.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRectLevel)
                        e.DrawCell(DrawCellFlags.Content)

                    Case Me.GetCube(e.Row, e.Col).GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                        Dim plonimRectPivotMember As Rectangle = e.Bounds
                        e.Style.Border.Color = SystemColors.ControlDark
                        e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                        plonimRectPivotMember.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.GradientInactiveCaption, plonimRectPivotMember)
                        plonimRectPivotMember.Inflate(-1, -1)
                        e.Graphics.FillRectangle(SystemBrushes.ActiveBorder, plonimRectPivotMember)
                        e.DrawCell(DrawCellFlags.Content)

                End Select

            End If

            ' Handled is set here for every unstyled cell, including those whose object type
            ' matched no case.
            e.Handled = True
            Return

        End If

    End Sub

End Class
