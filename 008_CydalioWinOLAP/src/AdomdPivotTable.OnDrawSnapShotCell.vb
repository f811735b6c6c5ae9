' Custom-paints pivot cells that carry a snapshot comparison, choosing what to show from the
' table's ShowSnapShots mode. The handler reads the cell's value and style from the grid and lets
' the grid paint background and border. It then draws one or two lines of text itself, recoloured
' with the snapshot setter's trend colours when that setter is in Highlight mode. Each mode branch
' sets Handled and leaves the Sub, and the Finally block disposes the Font and StringFormat the
' branch last created. Cells that are not a StaticCell with a snapshot, and modes with no branch,
' fall back to the grid's full default drawing.
Imports System.Drawing.Text
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Receives the grid's owner-draw arguments for one cell. The result is either custom text over
    ''' the grid's background and border, or the grid's own complete drawing. On every path that
    ''' finishes without an exception, e.Handled ends up True.
    ''' </summary>
    Private Sub OnDrawSnapShotCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        Dim cs As C1.Win.C1FlexGrid.CellStyle
        Dim fcv As Object
        Dim cell As StaticCell
        Dim StaticMeasure As PivotMeasure
        Dim rect As Rectangle
        ' These start as Nothing so the Finally block can tell whether the branch taken created a
        ' font or format before it exited or threw.
        Dim valueFont As Font = Nothing
        Dim valueFormat As StringFormat = Nothing
        Dim valueTop As Integer
        Dim valueRect As RectangleF
        Dim fcvInfo As Object
        ' Holds whichever of the three percentage values the current mode shows; Nothing means
        ' there is nothing to draw for that mode.
        Dim percentValue As Object

        ' GetCellStyle supplies the style whose font is copied into bold and regular versions and
        ' whose fore colour is used wherever highlighting does not apply.
        fcv = Me.GetCellValue(e.Row, e.Col) 'the cell value.
        cs = Me.GetCellStyle(e.Row, e.Col)
        ' The exact type test rejects Nothing and also any class derived from StaticCell, so such
        ' values skip snapshot drawing and get the default drawing at the end.
        If fcv IsNot Nothing AndAlso fcv.GetType() Is GetType(StaticCell) Then
            cell = fcv
            ' Without a snapshot there is nothing to compare, so the cell is drawn the default
            ' way.
            If cell.SnapShotCell IsNot Nothing Then
                ' Only the background and border come from the grid here. The branches below draw
                ' their text on top of this, and in Highlight mode a trend colour fills over this
                ' background.
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                ' An Exit Sub inside the Try still runs the Finally, which disposes the last Font
                ' and StringFormat created by the branch taken.
                Try
                ' Each case below ends with Handled set and Exit Sub. A mode value with no
                ' matching case leaves the Select and reaches the default DrawCell after the Try.
                Select Case Me.ShowSnapShots

                    ' Stacks two values. The current value is bold in the top half, coloured by
                    ' CurrentTrend when highlighting. The snapshot value is regular in the bottom
                    ' half, in the style's fore colour.
                    Case SnapshotViews.ValueAndSnapShot
                        rect = e.Bounds
                        ' Makes a new bold copy of the style's font, leaving the style's own font
                        ' untouched. This method owns the copy and disposes it.
                        valueFont = New Font(cs.Font, FontStyle.Bold)
                        Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                        valueFormat = New StringFormat()
                        ' NoWrap keeps each value on a single line. EllipsisCharacter trims a
                        ' value that is too long for the layout rectangle, ending it with an
                        ' ellipsis.
                        valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                        valueFormat.Trimming = StringTrimming.EllipsisCharacter
                        valueFormat.Alignment = StringAlignment.Near
                        ' With no hotkey prefix, an ampersand in a value is drawn as a literal
                        ' character instead of underlining the next letter.
                        valueFormat.HotkeyPrefix = HotkeyPrefix.None
                        valueTop = rect.Top
                        ' In VB the slash is floating division, so the top rectangle is exactly
                        ' half the cell height: a 21-pixel cell gives a 10.5-high rectangle
                        ' starting at rect.Top.
                        valueRect = New RectangleF(rect.Left, valueTop, rect.Width, rect.Height / 2)
                        ' Trend colouring applies only when a snapshot setter exists and its type
                        ' is Highlight. Otherwise the value is drawn in the style's fore colour
                        ' with no extra fill.
                        If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                            ' CurrentTrend picks the colour pair: 0 uses the Equal colours, 1 the
                            ' Up colours and -1 the Down colours. Any other value matches no case,
                            ' so neither fill nor top-half text is drawn and only the bottom line
                            ' appears.
                            Select Case cell.CurrentTrend
                                Case 0
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                        ' The fill covers the whole cell rather than only the top
                                        ' half, so both lines sit on the trend colour.
                                        e.Graphics.FillRectangle(backBrush, rect)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                        ' Draws the current value in the top half, in the fore
                                        ' colour paired with the back colour just filled.
                                        e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                                Case 1
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                        e.Graphics.FillRectangle(backBrush, rect)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                        e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                                Case -1
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                        e.Graphics.FillRectangle(backBrush, rect)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                        e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                            End Select
                        Else
                            ' Without highlighting, the grid's background from the earlier
                            ' DrawCell stays visible under the text.
                            Using foreBrush As New SolidBrush(cs.ForeColor)
                                e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, valueRect, valueFormat)
                            End Using
                        End If
                        ' The bold font is released before the variable is reused. The regular
                        ' font that replaces it is the one the Finally block later disposes.
                        valueFont.Dispose()
                        valueFont = New Font(cs.Font, FontStyle.Regular)
                        ' CInt rounds half to even. A 21-pixel cell gives 10.5, which rounds to
                        ' 10, so the bottom line starts at rect.Top + 10 with height 10.5. A
                        ' 23-pixel cell gives 11.5, which rounds to 12.
                        valueTop = rect.Top + CInt(rect.Height / 2)
                        valueRect = New RectangleF(rect.Left, valueTop, rect.Width, rect.Height / 2)
                        Using foreBrush As New SolidBrush(cs.ForeColor)
                            ' SnapShotCell must be a StaticCell for this CType to succeed; any
                            ' other type throws, and the Finally still disposes the drawing
                            ' objects. The bottom line never takes trend colours.
                            e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, valueRect, valueFormat)
                        End Using
                        ' Handled is set and the Sub exits here so the DrawCell call at the end
                        ' cannot paint the grid's own text over the custom drawing.
                        e.Handled = True
                        Exit Sub

                    ' Mirrors the previous layout: the snapshot value is bold on top and the
                    ' current value regular below. The highlight colours here come from Trend, not
                    ' CurrentTrend.
                    Case SnapshotViews.SnapShotAndValue
                        rect = e.Bounds
                        valueFont = New Font(cs.Font, FontStyle.Bold)
                        Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                        valueFormat = New StringFormat()
                        valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                        valueFormat.Trimming = StringTrimming.EllipsisCharacter
                        valueFormat.Alignment = StringAlignment.Near
                        valueFormat.HotkeyPrefix = HotkeyPrefix.None
                        valueTop = rect.Top
                        valueRect = New RectangleF(rect.Left, valueTop, rect.Width, rect.Height / 2)
                        If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                            ' Uses the same mapping as above, with 0 for Equal, 1 for Up and -1
                            ' for Down. Any other Trend value draws no fill and leaves the top
                            ' half blank.
                            Select Case cell.Trend
                                Case 0
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                        e.Graphics.FillRectangle(backBrush, e.Bounds)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                        ' The top line shows the snapshot's value, read through
                                        ' the same StaticCell cast used by the other
                                        ' snapshot-reading lines.
                                        e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                                Case 1
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                        e.Graphics.FillRectangle(backBrush, e.Bounds)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                        e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                                Case -1
                                    Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                        e.Graphics.FillRectangle(backBrush, e.Bounds)
                                    End Using
                                    Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                        e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, valueRect, valueFormat)
                                    End Using
                            End Select
                        Else
                            ' Without highlighting, the snapshot value is drawn over the grid's
                            ' own background in the style's fore colour.
                            Using foreBrush As New SolidBrush(cs.ForeColor)
                                e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, valueRect, valueFormat)
                            End Using
                        End If
                        valueFont.Dispose()
                        ' Follows the same font swap and half-height arithmetic as the first
                        ' layout. For example, a 20-pixel cell gives two 10-pixel lines starting
                        ' at rect.Top and rect.Top + 10.
                        valueFont = New Font(cs.Font, FontStyle.Regular)
                        valueTop = rect.Top + CInt(rect.Height / 2)
                        valueRect = New RectangleF(rect.Left, valueTop, rect.Width, rect.Height / 2)
                        Using foreBrush As New SolidBrush(cs.ForeColor)
                            ' The current value on the bottom line always uses the style's fore
                            ' colour, even in Highlight mode.
                            e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, valueRect, valueFormat)
                        End Using
                        e.Handled = True
                        Exit Sub

                    ' Shows a single full-height line: the cell's Difference, formatted the same
                    ' way as values of the cell's static measure. Trend picks the highlight
                    ' colours.
                    Case SnapshotViews.Difference
                        ' FormatMeasureValue needs the measure behind this cell. If
                        ' GetStaticPivotMeasure returns Nothing, this branch draws no text.
                        StaticMeasure = Me.GetStaticPivotMeasure(cell)
                        If StaticMeasure IsNot Nothing Then
                            fcvInfo = cell.Difference
                            ' If Difference is Nothing, no text is drawn and the cell keeps only
                            ' the background and border painted before the Select.
                            If fcvInfo IsNot Nothing Then
                                rect = e.Bounds
                                valueFont = New Font(cs.Font, FontStyle.Bold)
                                Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                                valueFormat = New StringFormat()
                                valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                                valueFormat.Trimming = StringTrimming.EllipsisCharacter
                                valueFormat.Alignment = StringAlignment.Near
                                valueFormat.HotkeyPrefix = HotkeyPrefix.None
                                ' In Highlight mode the whole cell is filled with the trend
                                ' colour. Otherwise the formatted difference is drawn in the
                                ' style's fore colour.
                                If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                                    Select Case cell.Trend
                                        Case 0
                                            Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                                e.Graphics.FillRectangle(backBrush, e.Bounds)
                                            End Using
                                            Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                                ' The text is laid out in the whole-cell Rectangle,
                                                ' so this mode has no half-height split.
                                                e.Graphics.DrawString(Me.FormatMeasureValue(StaticMeasure, fcvInfo), valueFont, foreBrush, rect, valueFormat)
                                            End Using
                                        Case 1
                                            Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                                e.Graphics.FillRectangle(backBrush, e.Bounds)
                                            End Using
                                            Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                                e.Graphics.DrawString(Me.FormatMeasureValue(StaticMeasure, fcvInfo), valueFont, foreBrush, rect, valueFormat)
                                            End Using
                                        Case -1
                                            Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                                e.Graphics.FillRectangle(backBrush, e.Bounds)
                                            End Using
                                            Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                                e.Graphics.DrawString(Me.FormatMeasureValue(StaticMeasure, fcvInfo), valueFont, foreBrush, rect, valueFormat)
                                            End Using
                                    End Select
                                Else
                                    Using foreBrush As New SolidBrush(cs.ForeColor)
                                        e.Graphics.DrawString(Me.FormatMeasureValue(StaticMeasure, fcvInfo), valueFont, foreBrush, rect, valueFormat)
                                    End Using
                                End If
                            End If
                        End If
                        ' This line is reached even when the measure or the difference was
                        ' missing. That leaves a cell with background and border only, rather than
                        ' falling back to the default drawing.
                        e.Handled = True
                        Exit Sub

                    ' Shows PercentDifference as a single full-height percentage line, highlighted
                    ' by PercentDifferenceTrend.
                    Case SnapshotViews.PercentDifference
                        percentValue = cell.PercentDifference
                        ' If the value is Nothing, no text is drawn and the cell shows only its
                        ' background and border.
                        If percentValue IsNot Nothing Then
                            rect = e.Bounds
                            valueFont = New Font(cs.Font, FontStyle.Bold)
                            Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                            valueFormat = New StringFormat()
                            valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                            valueFormat.Trimming = StringTrimming.EllipsisCharacter
                            valueFormat.Alignment = StringAlignment.Near
                            valueFormat.HotkeyPrefix = HotkeyPrefix.None
                            If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                                ' Uses the same 0, 1 and -1 mapping to the Equal, Up and Down
                                ' colour pairs. Any other trend value draws nothing.
                                Select Case cell.PercentDifferenceTrend
                                    Case 0
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                            ' FormatNumber keeps two decimals, a leading zero, a
                                            ' minus sign rather than parentheses, and digit
                                            ' grouping. The value is not scaled before the percent
                                            ' sign is added: 12.3456 becomes 12.35%, -0.5 becomes
                                            ' -0.50% and 1234.5678 becomes 1,234.57%, with
                                            ' separators following the current culture.
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case 1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case -1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                End Select
                            Else
                                ' Without highlighting, the percentage is drawn over the grid's
                                ' own background in the style's fore colour.
                                Using foreBrush As New SolidBrush(cs.ForeColor)
                                    e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                End Using
                            End If
                        End If
                        ' This line is reached whether or not text was drawn, so a missing
                        ' percentage never triggers the default drawing.
                        e.Handled = True
                        Exit Sub

                    ' Draws the same way as PercentDifference, but uses the cell's
                    ' PercentOfSnapShot value and PercentOfSnapShotTrend for the colours.
                    Case SnapshotViews.PercentOfSnapShot
                        percentValue = cell.PercentOfSnapShot
                        ' If the value is Nothing, the cell keeps only the background and border
                        ' painted before the Select.
                        If percentValue IsNot Nothing Then
                            rect = e.Bounds
                            valueFont = New Font(cs.Font, FontStyle.Bold)
                            Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                            valueFormat = New StringFormat()
                            valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                            valueFormat.Trimming = StringTrimming.EllipsisCharacter
                            valueFormat.Alignment = StringAlignment.Near
                            valueFormat.HotkeyPrefix = HotkeyPrefix.None
                            If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                                ' Uses the same trend mapping: 0 Equal, 1 Up, -1 Down. Any other
                                ' value leaves the cell without fill or text.
                                Select Case cell.PercentOfSnapShotTrend
                                    Case 0
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                            ' Applies the same two-decimal, grouped format with a
                                            ' percent sign appended, so 50 is shown as 50.00%.
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case 1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case -1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                End Select
                            Else
                                Using foreBrush As New SolidBrush(cs.ForeColor)
                                    e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                End Using
                            End If
                        End If
                        ' The branch ends the same way as the other percentage modes, whether or
                        ' not a value was drawn.
                        e.Handled = True
                        Exit Sub

                    ' Draws the same way again, using the cell's PercentOfTotal value and
                    ' PercentOfTotalTrend for the colours.
                    Case SnapshotViews.PercentOfTotal
                        percentValue = cell.PercentOfTotal
                        ' If the value is Nothing, no text is drawn and only the background and
                        ' border remain.
                        If percentValue IsNot Nothing Then
                            rect = e.Bounds
                            valueFont = New Font(cs.Font, FontStyle.Bold)
                            Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                            valueFormat = New StringFormat()
                            valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                            valueFormat.Trimming = StringTrimming.EllipsisCharacter
                            valueFormat.Alignment = StringAlignment.Near
                            valueFormat.HotkeyPrefix = HotkeyPrefix.None
                            If mvarSnapShotSetter IsNot Nothing AndAlso mvarSnapShotSetter.SetterType = SnapShotSetterType.Highlight Then
                                ' Uses the same trend mapping: 0 Equal, 1 Up, -1 Down. Any other
                                ' value draws neither fill nor text.
                                Select Case cell.PercentOfTotalTrend
                                    Case 0
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.EqualBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.EqualForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case 1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.UpBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.UpForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                    Case -1
                                        Using backBrush As New SolidBrush(mvarSnapShotSetter.DownBackColor)
                                            e.Graphics.FillRectangle(backBrush, e.Bounds)
                                        End Using
                                        Using foreBrush As New SolidBrush(mvarSnapShotSetter.DownForeColor)
                                            e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                        End Using
                                End Select
                            Else
                                Using foreBrush As New SolidBrush(cs.ForeColor)
                                    e.Graphics.DrawString(FormatNumber(percentValue, 2, TriState.True, TriState.False, TriState.True) & "%", valueFont, foreBrush, rect, valueFormat)
                                End Using
                            End If
                        End If
                        ' The branch ends the same way as the other percentage modes, whether or
                        ' not a value was drawn.
                        e.Handled = True
                        Exit Sub

                    ' Shows only the snapshot value, bold and full height, always in the style's
                    ' fore colour. The setter's highlight colours are not used in this mode.
                    Case SnapshotViews.SnapShotOnly
                        rect = e.Bounds
                        valueFont = New Font(cs.Font, FontStyle.Bold)
                        Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                        valueFormat = New StringFormat()
                        valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                        valueFormat.Trimming = StringTrimming.EllipsisCharacter
                        valueFormat.Alignment = StringAlignment.Near
                        valueFormat.HotkeyPrefix = HotkeyPrefix.None
                        Using foreBrush As New SolidBrush(cs.ForeColor)
                            ' This needs SnapShotCell to be a StaticCell; otherwise the CType
                            ' throws before anything is drawn.
                            e.Graphics.DrawString(CType(cell.SnapShotCell, StaticCell).FCV, valueFont, foreBrush, rect, valueFormat)
                        End Using
                        e.Handled = True
                        Exit Sub

                    ' Shows only the current value, bold and full height, with no trend colouring.
                    ' It still appears only for cells that have a snapshot, because of the check
                    ' above.
                    Case SnapshotViews.ValueOnly
                        rect = e.Bounds
                        valueFont = New Font(cs.Font, FontStyle.Bold)
                        Dim behindStatic As Integer = Me.Formatting.BehindStaticAxis
                        valueFormat = New StringFormat()
                        valueFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                        valueFormat.Trimming = StringTrimming.EllipsisCharacter
                        valueFormat.Alignment = StringAlignment.Near
                        valueFormat.HotkeyPrefix = HotkeyPrefix.None
                        Using foreBrush As New SolidBrush(cs.ForeColor)
                            ' The text sits on the background and border the grid drew before the
                            ' Select.
                            e.Graphics.DrawString(cell.FCV, valueFont, foreBrush, rect, valueFormat)
                        End Using
                        e.Handled = True
                        Exit Sub
                End Select
                Finally
                    ' Runs on every exit from the Try, including Exit Sub and exceptions. In the
                    ' two-line modes the bold font is already disposed, and this call releases the
                    ' regular font that replaced it.
                    If valueFont IsNot Nothing Then valueFont.Dispose()
                    ' Each branch creates a single StringFormat, so this one call releases it.
                    If valueFormat IsNot Nothing Then valueFormat.Dispose()
                End Try
            End If
        End If
        ' This is reached for values that are not exactly a StaticCell, for a StaticCell without a
        ' snapshot, and for a ShowSnapShots value that has no case above. The whole cell is
        ' drawn here. In the snapshot case this repaints the background and border already drawn
        ' before the Select.
        e.DrawCell(DrawCellFlags.All)
        ' DrawCell has already done the grid's default drawing, so marking the event handled stops
        ' the grid from drawing the cell again.
        e.Handled = True
    End Sub

End Class
