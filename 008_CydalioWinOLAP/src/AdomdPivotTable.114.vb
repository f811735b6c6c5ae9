Imports Cydalio.Solutions.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Connectors.Adomd
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Enums
Imports Cydalio.Olap.Connectors
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnShowSubtotalsTop()

        Dim nLevel As Integer
        Dim bExpanded As Boolean
        Dim nHierarchyLevel As Integer

        nLevel = Me.Pivot.Options.SubtotalsLevel

        Dim nRowsDepth As Integer = Me.Pivot.GetRowsDepth(True)
        Dim nColsDepth As Integer = Me.Pivot.GetColsDepth(True)

        ' Only the first pivoted column is read, so at least one must exist.
        bExpanded = Me.Pivot.PivotedCols(0).Expanded
        nHierarchyLevel = 0

        If bExpanded Then

            'find the level of the last hierarchy that shows subtotals
            For Each oHier As PivotHierarchy In Me.Pivot.PivotedCols(0).Hierarchies
                If oHier.Properties.SubTotals Then
                    nHierarchyLevel = oHier.Level
                End If
            Next

            Select Case Me.Pivot.MeasurePosition
                Case MeasurePositionEnum.None
                    ExpandHierarchies(Me.Pivot.PivotedCols(0).Hierarchies)
                Case MeasurePositionEnum.Rows, MeasurePositionEnum.Columns
                    nLevel = 1
                    ExpandHierarchies(Me.Pivot.PivotedCols(0).Hierarchies)
                Case MeasurePositionEnum.Cells
                    ' With measures in cells, expansion stops at the configured subtotals
                    ' level; the other positions expand fully.
                    ExpandHierarchiesToLevel(Me.Pivot.PivotedCols(0).Hierarchies, nLevel)
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Writes a calculated cell as display text and as its stored value. Averages divide by
    ''' MyCount, so a total of 150 over 4 items gives 37.5.
    ''' </summary>
    Private Sub SetCalculatedCellValue(ByVal MyPivotMeasure As PivotMeasure, ByVal MyRow As Integer, ByVal MyCol As Integer, ByVal MyCellValue As Double, ByVal MyCount As Integer, ByVal MyIsPercent As Boolean, ByVal MyMode As PivotShowMode)

        If MyPivotMeasure IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyPivotMeasure.FormatString) Then

            'the measure has its own format
            If MyPivotMeasure.IsPercent Then

                ' A zero value or a zero count writes neither text nor value, so whatever the
                ' cell held before stays. This also keeps the division from running with a
                ' zero count.
                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    SetCellText(MyRow, MyCol, Format(MyCellValue / MyCount, MyPivotMeasure.FormatString))
                    SetCellValue(MyRow, MyCol, MyCellValue / MyCount)
                End If

            ElseIf MyIsPercent Then

                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    ' FormatNumber does not scale by 100; the "%" is only appended, so 12.5
                    ' shows as "12.50%". The value is expected to be a percentage already.
                    SetCellText(MyRow, MyCol, FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True) & "%")
                    SetCellValue(MyRow, MyCol, MyCellValue / MyCount)
                End If

            Else

                'Now we should take into account the mode show
                Select Case MyMode
                    ' Percent-of-total modes show the value as passed, without dividing by the
                    ' count.
                    Case PivotShowMode.Value, PivotShowMode.ValueAsPercentOfRowsTotal, PivotShowMode.ValueAsPercentOfColumnsTotal, PivotShowMode.ValueAsPercentOfGrandTotal
                        SetCellText(MyRow, MyCol, Format(MyCellValue, MyPivotMeasure.FormatString))
                    Case PivotShowMode.ValueAsAverage, PivotShowMode.ValueAsDistributionOfRow, PivotShowMode.ValueAsDistributionOfColumn, PivotShowMode.ValueAsDistributionOfTotal
                        ' When the value or count is zero, no text is written in these modes,
                        ' but the raw value below is still stored.
                        If MyCellValue <> 0 AndAlso MyCount > 0 Then
                            SetCellText(MyRow, MyCol, Format(MyCellValue / MyCount, MyPivotMeasure.FormatString))
                        End If
                    Case Else
                        SetCellText(MyRow, MyCol, Format(MyCellValue, MyPivotMeasure.FormatString))
                End Select

                ' The stored value stays the raw total even where the text shows the average.
                SetCellValue(MyRow, MyCol, MyCellValue)

            End If

        Else

            If MyPivotMeasure IsNot Nothing AndAlso MyPivotMeasure.IsPercent Then

                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    ' FormatPercent multiplies by 100, so here 0.125 shows as "12.50%". Unlike
                    ' the branch above, this expects a fraction.
                    SetCellText(MyRow, MyCol, FormatPercent(MyCellValue / MyCount, 2, TriState.UseDefault, TriState.False, TriState.True))
                    SetCellValue(MyRow, MyCol, MyCellValue / MyCount)
                End If

            ElseIf MyIsPercent Then

                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    SetCellText(MyRow, MyCol, FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True) & "%")
                    SetCellValue(MyRow, MyCol, MyCellValue / MyCount)
                End If

            Else

                'Now we should take into account the mode show
                Select Case MyMode
                    Case PivotShowMode.Value, PivotShowMode.ValueAsPercentOfRowsTotal, PivotShowMode.ValueAsPercentOfColumnsTotal, PivotShowMode.ValueAsPercentOfGrandTotal
                        SetCellText(MyRow, MyCol, FormatNumber(MyCellValue, 2, TriState.True, TriState.False, TriState.True))
                    Case PivotShowMode.ValueAsAverage, PivotShowMode.ValueAsDistributionOfRow, PivotShowMode.ValueAsDistributionOfColumn, PivotShowMode.ValueAsDistributionOfTotal
                        If MyCellValue <> 0 AndAlso MyCount > 0 Then
                            SetCellText(MyRow, MyCol, FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    Case Else
                        SetCellText(MyRow, MyCol, FormatNumber(MyCellValue, 2, TriState.True, TriState.False, TriState.True))
                End Select

                SetCellValue(MyRow, MyCol, MyCellValue)

            End If

        End If

    End Sub

    Private Sub RecalculateRowsRange()

        Dim i As Integer
        Dim nLastRecalculatedRow As Integer
        Dim bRecalculate As Boolean

        ' Rows before PivotedRowsCount come from the pivot result. Only rows after them can
        ' hold calculated entries.
        nLastRecalculatedRow = Me.PivotedRowsCount
        bRecalculate = Me.Rows.Count > nLastRecalculatedRow

        If Not bRecalculate Then Exit Sub

        'set every calculated row added since the last recalculation
        For i = nLastRecalculatedRow To Me.Rows.Count - 1

            ' The exact type is compared, so subclasses of CalculatedRowCol are skipped.
            If Me.Rows(i).UserData IsNot Nothing AndAlso Me.Rows(i).UserData.GetType Is GetType(CalculatedRowCol) Then
                ' The grid index is passed so the helper writes into this row.
                OlapHelper.SetCalculatedRowCol(CType(Me.Rows(i).UserData, CalculatedRowCol), i)
            End If

        Next

    End Sub


    Private Sub RecalculateColsRange()

        Dim i As Integer
        Dim nLastRecalculatedCol As Integer
        Dim bRecalculate As Boolean

        nLastRecalculatedCol = PivotedColsCount
        bRecalculate = Cols.Count > nLastRecalculatedCol

        If Not bRecalculate Then Exit Sub

        'set every calculated column added since the last recalculation
        For i = nLastRecalculatedCol To Cols.Count - 1

            ' The exact type is compared, so subclasses of CalculatedRowCol are skipped.
            If Cols(i).UserData IsNot Nothing AndAlso Cols(i).UserData.GetType Is GetType(CalculatedRowCol) Then
                OlapHelper.SetCalculatedRowCol(CType(Cols(i).UserData, CalculatedRowCol), i)
            End If

        Next

    End Sub

End Class
