' Highlights the grid cells of one pivot measure that meet a conditional-formatting rule, then
' records which cells ended up highlighted. The method rebuilds two named cell styles from the
' rule's fonts and colors. Depending on the condition, it either scans the data area from the
' current column and row, comparing each Decimal value of the matching measure with the rule's
' bounds, or has PrepareExceptionCells fill the rule's cell list and styles a leading or trailing
' run of that list. Finally the rule's ExceptionCells list is cleared and refilled from the styled
' cells, so callers read the highlighted set from MyException after the call.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Functions"

    ''' <summary>
    ''' Styles every qualifying cell of MyPivotMeasure according to MyException and leaves
    ''' MyException.ExceptionCells listing them. It also writes the created style names back onto
    ''' MyException, and overwrites BeginValue for the AboveValue and BelowValue conditions.
    ''' </summary>
    Private Sub DisplayExceptions(ByRef MyPivotMeasure As PivotMeasure, ByRef MyException As PivotException)
        Try
            Dim CurrentValue As Object
            ' The scan starts at the grid's current column and row and runs to the last column and
            ' row, so cells above or left of that point are never examined or listed.
            Dim FirstColumn As Integer = CurrentColumn
            Dim FirstRow As Integer = CurrentRow

            Dim ii1 As Integer
            Dim jj1 As Integer
            Dim ii2 As Integer
            Dim jj2 As Integer

            Dim CurrentStyle As CellStyle = Nothing
            ' DefaultColor is never assigned; it is only the fallback when the rule leaves a color
            ' unset.
            Dim DefaultColor As Color

            Dim EndCellStyle As CellStyle
            Dim ExceptionCellStyle As CellStyle

#Region "Style Cells Using Exceptions definition"

            ' CurrentStyle is reused later as a loop variable; here it only supplies the data
            ' style's back color.
            If Not Me.Styles("DataStyle") Is Nothing Then CurrentStyle = CType(Me.Styles("DataStyle"), CellStyle)

            ' Any styles left by an earlier run under the same names are dropped first, so
            ' Styles.Add below can create them fresh with the rule's current fonts and colors.
            If Not Me.Styles(MyException.ARC1BeginStyle) Is Nothing Then Me.Styles.Remove(MyException.ARC1BeginStyle)
            If Not Me.Styles(MyException.ARC1EndStyle) Is Nothing Then Me.Styles.Remove(MyException.ARC1EndStyle)

            ExceptionCellStyle = CType(Me.Styles.Add(MyException.ARC1BeginStyle), CellStyle)

            ExceptionCellStyle.BackColor = CType(CurrentStyle, CellStyle).BackColor
            ExceptionCellStyle.Font = MyException.ARC1BeginFont
            ' If(x, y) returns the rule's color when one is set, otherwise DefaultColor. The back
            ' color copied from DataStyle just above is then replaced by the rule's own back color
            ' or the fallback.
            ExceptionCellStyle.ForeColor = If(MyException.ARC1BeginColor, DefaultColor)
            ExceptionCellStyle.BackColor = If(MyException.ARC1BeginBackColor, DefaultColor)

            EndCellStyle = CType(Me.Styles.Add(MyException.ARC1EndStyle), CellStyle)

            EndCellStyle.BackColor = CType(CurrentStyle, CellStyle).BackColor
            EndCellStyle.Font = MyException.ARC1EndFont
            EndCellStyle.ForeColor = If(MyException.ARC1EndColor, DefaultColor)
            EndCellStyle.BackColor = If(MyException.ARC1EndBackColor, DefaultColor)

            ' The actual names of the created styles are stored on the rule so other code can
            ' identify cells carrying them.
            MyException.ARC1BeginCellStyleName = ExceptionCellStyle.Name
            MyException.ARC1EndCellStyleName = EndCellStyle.Name

#End Region

            ' The comparison cases read BeginValue, and for ranges EndValue, as Decimal. A cell
            ' value that cannot convert to Decimal raises an exception, which is rethrown to the
            ' caller.
            Select Case MyException.ExceptionCondition
                ' Leaves before any cell is styled and before ExceptionCells is rebuilt, so the
                ' list keeps whatever it held before.
                Case ExceptionCondition.None
                    Exit Sub

                Case ExceptionCondition.Between
                    ' The outer loop runs per column so that each column can be autosized once its
                    ' rows have been styled.
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            ' Only cells whose data cell is a PivotMeasure with the same caption
                            ' as MyPivotMeasure are tested. The two empty branches skip empty
                            ' cells and other measures.
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                ' Both bounds are inclusive: with BeginValue 10 and EndValue 20,
                                ' the values 10, 15 and 20 are all styled.
                                If Not (LCurrentData Is Nothing) AndAlso
                                   CType(LCurrentData, Decimal) >= CType(MyException.BeginValue, Decimal) AndAlso
                                   CType(LCurrentData, Decimal) <= CType(MyException.EndValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    ' A row shorter than the style's font is raised to the font
                                    ' height plus 2. For example, a 15-pixel row with an 18-pixel
                                    ' font becomes 20. A row already at 18 or taller is left
                                    ' unchanged.
                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        ' Autosizing after styling lets the column width account for the new font.
                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Values at or below BeginValue get the begin style, and values at or above
                ' EndValue get the end style. With bounds 10 and 20, the value 10 takes the begin
                ' style, 15 is untouched and 20 takes the end style.
                Case ExceptionCondition.NotBetween
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) Then
                                    If CType(LCurrentData, Decimal) <= CType(MyException.BeginValue, Decimal) Then
                                        Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                        If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                            Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                        End If
                                    ElseIf CType(LCurrentData, Decimal) >= CType(MyException.EndValue, Decimal) Then
                                        ' The end style is used only here, so only the NotBetween
                                        ' condition produces end-styled cells.
                                        Me.SetCellStyle(jj1, ii1, EndCellStyle)

                                        If Me.Rows(jj1).Height < EndCellStyle.Font.Height Then
                                            Me.Rows(jj1).Height = EndCellStyle.Font.Height + 2
                                        End If
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' NotEqualTo and the following comparison cases test against BeginValue alone;
                ' EndValue is ignored.
                Case ExceptionCondition.NotEqualTo
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) <> CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Decimal equality is exact, so 5.0 and 5 match but 4.999 does not.
                Case ExceptionCondition.EqualTo
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) = CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Strictly less than BeginValue; a value equal to it is not styled.
                Case ExceptionCondition.LessThan
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) < CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Includes values equal to BeginValue, unlike LessThan.
                Case ExceptionCondition.LessThanOrEqual
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) <= CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Strictly greater than BeginValue; Case Else below applies the same test.
                Case ExceptionCondition.GreaterThan
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) > CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' Includes values equal to BeginValue, unlike GreaterThan.
                Case ExceptionCondition.GreaterThanOrEqual
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                   CType(LCurrentData, Decimal) >= CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1


                ' The ranked cases style entries of ExceptionCells in list order as
                ' PrepareExceptionCells leaves it. They do not adjust row heights or autosize
                ' columns.
                Case ExceptionCondition.TopValues
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub
                    ' BeginValue is the number of cells to style; zero or a negative value styles
                    ' nothing.
                    If CInt(MyException.BeginValue) <= 0 Then Exit Sub

                    Dim LIndex As Integer = 1
                    For Each aCell As IExceptionCell In MyException.ExceptionCells
                        Me.SetCellStyle(aCell.RowIndex, aCell.ColIndex, ExceptionCellStyle)
                        ' LIndex counts styled cells starting at 1, so BeginValue 3 styles the
                        ' first three list entries. A list shorter than that is styled in full.
                        If LIndex >= CInt(MyException.BeginValue) Then Exit For
                        LIndex += 1
                    Next

                Case ExceptionCondition.TopPercent
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub
                    ' The 10% figure is replaced whenever BeginValue is non-zero, and a zero
                    ' BeginValue exits below, so only the percentage from BeginValue is actually
                    ' applied.
                    Dim LNbRows As Object = CInt(MyException.ExceptionCells.Count * 0.1)
                    If CInt(MyException.BeginValue) <> 0 Then
                        ' The count is the list size times BeginValue percent, for example 45
                        ' cells at 20 gives 9.0. CInt later rounds half to even, so 2.5 becomes 2.
                        LNbRows = MyException.ExceptionCells.Count * CInt(MyException.BeginValue) * 0.01
                    End If

                    If CInt(MyException.BeginValue) <= 0 Then Exit Sub
                    Dim LIndex As Integer = 1
                    For Each aCell As IExceptionCell In MyException.ExceptionCells
                        Me.SetCellStyle(aCell.RowIndex, aCell.ColIndex, ExceptionCellStyle)
                        ' The check follows the styling, so at least one cell is styled even when
                        ' the count rounds to 0. For example, 4 cells at 10 gives 0.4, which
                        ' becomes 0, and the first cell is still styled.
                        If LIndex >= CInt(LNbRows) Then Exit For
                        LIndex += 1
                    Next

                ' Like TopValues, but counting from the end of the list backwards.
                Case ExceptionCondition.BottomValues
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub
                    If CInt(MyException.BeginValue) <= 0 Then Exit Sub

                    Dim LIndex As Integer = 1
                    ' Walks from the last entry toward the first; BeginValue 2 styles the final
                    ' two entries.
                    For LCellIndex As Integer = MyException.ExceptionCells.Count - 1 To 0 Step -1
                        Me.SetCellStyle(MyException.ExceptionCells(LCellIndex).RowIndex, MyException.ExceptionCells(LCellIndex).ColIndex, ExceptionCellStyle)
                        If LIndex >= CInt(MyException.BeginValue) Then Exit For
                        LIndex += 1
                    Next LCellIndex


                ' Uses the same percentage arithmetic as TopPercent, applied from the end of the
                ' list.
                Case ExceptionCondition.BottomPercent
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub
                    Dim LNbRows As Object = CInt(MyException.ExceptionCells.Count * 0.1)
                    If CInt(MyException.BeginValue) <> 0 Then
                        LNbRows = MyException.ExceptionCells.Count * CInt(MyException.BeginValue) * 0.01
                    End If

                    If CInt(MyException.BeginValue) <= 0 Then Exit Sub
                    Dim LIndex As Integer = 1
                    ' As in TopPercent, the check after styling means at least one trailing cell
                    ' is styled.
                    For LCellIndex As Integer = MyException.ExceptionCells.Count - 1 To 0 Step -1
                        Me.SetCellStyle(MyException.ExceptionCells(LCellIndex).RowIndex, MyException.ExceptionCells(LCellIndex).ColIndex, ExceptionCellStyle)
                        If LIndex >= CInt(LNbRows) Then Exit For
                        LIndex += 1
                    Next LCellIndex

                ' Compares against a threshold taken from the measure rather than the rule's own
                ' BeginValue.
                Case ExceptionCondition.AboveValue
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub

                    ' Overwrites the rule's BeginValue with the measure's UniqueRowValues
                    ' converted to Decimal. The rule therefore keeps this threshold after the
                    ' call.
                    MyException.BeginValue = CDec(MyPivotMeasure.UniqueRowValues)
                    For Each aCell As IExceptionCell In MyException.ExceptionCells
                        ' Strictly greater; cells equal to the threshold stay unstyled.
                        If aCell.CellValue > CType(MyException.BeginValue, Decimal) Then
                            Me.SetCellStyle(aCell.RowIndex, aCell.ColIndex, ExceptionCellStyle)

                            If Me.Rows(aCell.RowIndex).Height < ExceptionCellStyle.Font.Height Then
                                Me.Rows(aCell.RowIndex).Height = ExceptionCellStyle.Font.Height + 2
                            End If
                        End If
                    Next

                ' Mirrors AboveValue: it also replaces BeginValue with the measure's value, then
                ' styles cells strictly below it.
                Case ExceptionCondition.BelowValue
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.ExceptionCells.Count <= 0 Then Exit Sub

                    MyException.BeginValue = CDec(MyPivotMeasure.UniqueRowValues)
                    For Each aCell As IExceptionCell In MyException.ExceptionCells
                        If aCell.CellValue < CType(MyException.BeginValue, Decimal) Then
                            Me.SetCellStyle(aCell.RowIndex, aCell.ColIndex, ExceptionCellStyle)

                            If Me.Rows(aCell.RowIndex).Height < ExceptionCellStyle.Font.Height Then
                                Me.Rows(aCell.RowIndex).Height = ExceptionCellStyle.Font.Height + 2
                            End If
                        End If
                    Next


                ' Any other condition is handled like GreaterThan against BeginValue, including
                ' row heights and column autosizing.
                Case Else
                    For ii1 = FirstColumn To Me.Cols.Count - 1
                        For jj1 = FirstRow To Me.Rows.Count - 1
                            Dim LColCell As PivotMeasure = CType(Me.GetDataCell(jj1, ii1), PivotMeasure)
                            Dim LCurrentData As Object = Nothing
                            If LColCell Is Nothing Then
                            ElseIf Not (LColCell.Caption = MyPivotMeasure.Caption) Then
                            Else
                                LCurrentData = Me.CellValue(jj1, ii1)
                                If Not (LCurrentData Is Nothing) AndAlso
                                    CType(LCurrentData, Decimal) > CType(MyException.BeginValue, Decimal) Then
                                    Me.SetCellStyle(jj1, ii1, ExceptionCellStyle)

                                    If Me.Rows(jj1).Height < ExceptionCellStyle.Font.Height Then
                                        Me.Rows(jj1).Height = ExceptionCellStyle.Font.Height + 2
                                    End If
                                End If
                            End If
                        Next jj1

                        Me.AutoSizeCol(ii1)
                    Next ii1
            End Select

            ' Whatever PrepareExceptionCells or an earlier call left in the list is discarded. The
            ' list is rebuilt from the grid's styles below.
            If MyException.ExceptionCells.Count > 0 Then
                MyException.ExceptionCells.Clear()
            End If

            ' Rescans the same area as the comparison loops and collects every cell that now
            ' carries either exception style.
            For ii2 = FirstColumn To Me.Cols.Count - 1
                For jj2 = FirstRow To Me.Rows.Count - 1
                    CurrentStyle = CType(Me.GetCellStyle(jj2, ii2), CellStyle)
                    ' Matching is by style name, so a cell counts if its style is named like the
                    ' rule's begin or end style. CurrentStyle is reused here as the loop variable.
                    If CurrentStyle Is Nothing Then
                    ElseIf Not ((CurrentStyle.Name = MyException.ARC1BeginStyle) OrElse
                            CurrentStyle.Name = MyException.ARC1EndStyle) Then
                    Else
                        CurrentValue = Me.CellValue(jj2, ii2)
                        If CurrentValue IsNot Nothing Then
                            ' A styled cell whose value is Nothing is not listed. Each entry
                            ' records the cell's row, column and the captions of its grid row and
                            ' column.
                            Dim aExceptionCell As New AdomdExceptionCell(jj2, ii2)
                            aExceptionCell.RowCaption = Me.GridRowCaption(jj2, ii2)
                            aExceptionCell.ColCaption = Me.GridColCaption(jj2, ii2)

                            MyException.ExceptionCells.Add(aExceptionCell)
                        End If
                    End If
                Next jj2
            Next ii2

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception, so the catch adds nothing and
            ' callers receive the original failure.
            Throw
        End Try
    End Sub

#End Region

End Class
