' Builds the range-analysis grid from the current distribution analysis. It writes one row per
' cell of each non-empty range, with the cell's value, its share of the range and its share of the
' measure's total. The grid's named styles are removed first and looked up again only after
' PrepareData runs on a pivot table. FlexGrid subtotals then add tree nodes, one over everything
' and one per range caption, and their text is rewritten into summary rows. Any exception is
' swallowed, so a failure leaves the grid built only as far as it got.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Input
Imports Cydalio.Common

Partial Public Class DistributionExplorer
  Inherits C1.Win.C1Command.C1DockingTabPage
  Implements Common.IColorSchema

#Region "Distributions"

  ''' <summary>
  ''' Rebuilds GridRangeAnalysis from scratch on each call, using DistributionAnalysis for the rows
  ''' and PivotMeasure.Sum as the whole-set total.
  ''' </summary>
  Friend Sub PrepareRangeAnalysisGrid()
    Dim __Intervals As Integer

    ' Fixed at 3, this value sets which columns get subtotals and how many grouping levels are
    ' made. With six columns, that means columns 3 and 4 and levels 0 and 1.
    __Intervals = 3

    Try

      ' After these removals, the later lookups find a style only if PrepareData adds it again.
      ' Without a pivot table, all four style variables stay Nothing.
      If Me.GridRangeAnalysis.Styles("FixedRowHeaderStyle") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("FixedRowHeaderStyle")
      If Me.GridRangeAnalysis.Styles("FixedColumnHeaderStyle") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("FixedColumnHeaderStyle")
      If Me.GridRangeAnalysis.Styles("DataStyle") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("DataStyle")
      If Me.GridRangeAnalysis.Styles("SSubtotal0") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("SSubtotal0")
      If Me.GridRangeAnalysis.Styles("SSubtotal1") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("SSubtotal1")
      If Me.GridRangeAnalysis.Styles("NumStyle") IsNot Nothing Then Me.GridRangeAnalysis.Styles.Remove("NumStyle")

      Dim __DistributionAnalysis As IDistributionAnalysis

      __DistributionAnalysis = Me.DistributionAnalysis
      ' Nothing is filled when there is no analysis or no range. The styles
      ' have already been reset at this point.
      If __DistributionAnalysis Is Nothing Then Return

      If __DistributionAnalysis.Ranges Is Nothing Then Return
      If __DistributionAnalysis.Ranges.Count <= 0 Then Return

      Dim __HeaderStyle As CellStyle = Nothing
      Dim __DataStyle As CellStyle = Nothing
      Dim __SubtotalStyle As CellStyle = Nothing
      Dim __NumStyle As CellStyle = Nothing
      Dim __Range As DistributionRange = Nothing
      Dim __DistributionCell As DistributionCell

      Dim __FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
      __FlexGrid = Me.GridRangeAnalysis

      Dim __PivotTable As PivotTable
      __PivotTable = Me.PivotTable
      If Not __PivotTable Is Nothing Then
        Me.PrepareData(__PivotTable)
        __HeaderStyle = Me.GridRangeAnalysis.Styles("FixedColumnHeaderStyle")
        __DataStyle = Me.GridRangeAnalysis.Styles("DataStyle")
        __SubtotalStyle = Me.GridRangeAnalysis.Styles("SSubtotal0")
        __NumStyle = Me.GridRangeAnalysis.Styles("NumStyle")
      End If

      ' Rows drop back to the header row alone, so earlier content is cleared. Column 0 is fixed
      ' and never gets data; it later serves as the tree column and the level-0 grouping key.
      Me.GridRangeAnalysis.Cols.Count = 6
      Me.GridRangeAnalysis.Rows.Count = 1
      Me.GridRangeAnalysis.Cols.Fixed = 1
      Me.GridRangeAnalysis.Rows.Fixed = 1
      Me.GridRangeAnalysis.Cols(3).Format = "n"

      __FlexGrid = Nothing

      __FlexGrid = Me.GridRangeAnalysis

      __FlexGrid.SetData(0, 1, "Range")
      __FlexGrid.SetData(0, 2, "Cell Name")
      __FlexGrid.SetData(0, 3, "Value")
      __FlexGrid.SetData(0, 4, "% Range")
      __FlexGrid.SetData(0, 5, "% Set")

      __FlexGrid.SetCellStyle(0, 0, __HeaderStyle)
      __FlexGrid.SetCellStyle(0, 1, __HeaderStyle)
      __FlexGrid.SetCellStyle(0, 2, __HeaderStyle)
      __FlexGrid.SetCellStyle(0, 3, __HeaderStyle)
      __FlexGrid.SetCellStyle(0, 4, __HeaderStyle)
      __FlexGrid.SetCellStyle(0, 5, __HeaderStyle)

      For Each __Range In __DistributionAnalysis.Ranges
        If __Range IsNot Nothing AndAlso __Range.Cells.Count > 0 Then
          For Each __DistributionCell In __Range.Cells
            ' Each cell appends one row, and every write below targets that new last row.
            __FlexGrid.Rows.Count += 1
            __FlexGrid.SetData(__FlexGrid.Rows.Count - 1, 1, __Range.Caption)
            __FlexGrid.SetData(__FlexGrid.Rows.Count - 1, 2, __DistributionCell.Caption)
            __FlexGrid.SetData(__FlexGrid.Rows.Count - 1, 3, __DistributionCell.Value)
            ' % Range is the cell's share of its own range, so 25 in a range of 200 gives
            ' "12.50%". FormatNumber keeps two decimals, a leading zero, a minus sign instead of
            ' parentheses, and digit grouping. A range that sums to zero leaves the column empty.
            If __Range.Sum <> 0 Then
                __FlexGrid.SetData(__FlexGrid.Rows.Count - 1, 4, FormatNumber(__DistributionCell.Value / __Range.Sum * 100, 2, TriState.True, TriState.False, TriState.True) & "%")
            End If
            __FlexGrid.SetCellStyle(__FlexGrid.Rows.Count - 1, 3, __DataStyle)
            __FlexGrid.SetCellStyle(__FlexGrid.Rows.Count - 1, 4, __DataStyle)
            ' The measure's sum over the table is the whole set, the % Set denominator. A
            ' cell of 25 against a sum of 1000 shows "2.50%". A zero cell or a zero
            ' sum leaves the column empty.
            If __DistributionAnalysis.PivotMeasure.Sum <> 0 AndAlso __DistributionCell.Value <> 0 Then
              __FlexGrid.SetData(__FlexGrid.Rows.Count - 1, 5, FormatNumber(__DistributionCell.Value / __DistributionAnalysis.PivotMeasure.Sum * 100, 2, TriState.True, TriState.False, TriState.True) & "%")
            End If
          Next
        End If
      Next

      __FlexGrid.AllowSorting = AllowSortingEnum.None
      __FlexGrid.AllowMerging = AllowMergingEnum.Free

      ' Free merging on every column lets consecutive rows with the same range caption in column 1
      ' show as one merged cell.
      For __Count = 0 To __FlexGrid.Cols.Count - 1
        __FlexGrid.Cols(__Count).AllowMerging = True
      Next

      For __Count = 0 To __FlexGrid.Cols.Count - 1
        __FlexGrid.AutoSizeCol(__Count)
      Next

      __FlexGrid = Nothing

      __FlexGrid = Me.GridRangeAnalysis

      __FlexGrid.Tree.Column = 0
      __FlexGrid.SubtotalPosition = SubtotalPositionEnum.AboveData

      __FlexGrid.Cols(0).Style = __SubtotalStyle

      Dim __AllRange2 As CellRange
      __AllRange2 = New CellRange()
      ' With at least the header row and __Intervals at 3, this is always true, so the range
      ' covers column 0 of every row.
      If __FlexGrid.Rows.Count > 0 AndAlso __Intervals > 0 Then
        __AllRange2 = __FlexGrid.GetCellRange(0, 0, __FlexGrid.Rows.Count - 1, 0)
      End If
      If __AllRange2.StyleNew IsNot __SubtotalStyle Then __AllRange2.Style = __SubtotalStyle

      ' The loop runs for column 3 (Value) and column 4 (% Range); column 5 gets no aggregate.
      ' Level 0 groups on the empty column 0, so the whole grid forms one group. Level 1, from the
      ' inner loop that runs only once, groups on column 1. That gives one node per run of equal
      ' range captions, captioned "Total " plus the caption.
      For __Count = __Intervals To __FlexGrid.Cols.Count - 2
        __FlexGrid.Subtotal(AggregateEnum.Sum, 0, 0, __Count, "Total {0}")
        For __Count2 As Integer = 1 To __Intervals - 2
          __FlexGrid.Subtotal(AggregateEnum.Sum, __Count2, __Count2, __Count, "Total {0}")
        Next
      Next

      ' A node row whose caption matches "Total " & range caption becomes that range's summary:
      ' its name, its cell count, 100%, and its share of the measure. For example, a range summing
      ' to 200 against a measure sum of 1000 shows "20.00%". Renaming the caption to "Total" stops
      ' a later range with the same caption from matching it again.
      For __Count = 1 To __FlexGrid.Rows.Count - 1
        If __FlexGrid.Rows(__Count).IsNode Then
          For Each __Range In __DistributionAnalysis.Ranges
            If __Range IsNot Nothing AndAlso __Range.Cells.Count > 0 Then
              If __FlexGrid.Rows(__Count).Caption = "Total " & __Range.Caption Then
                __FlexGrid.SetData(__Count, 1, __Range.Caption)
                __FlexGrid.SetData(__Count, 2, __Range.Cells.Count.ToString & " Cells")
                __FlexGrid.SetData(__Count, 4, "100%")
                __FlexGrid.SetData(__Count, 5, "")
                If __DistributionAnalysis.PivotMeasure.Sum <> 0 AndAlso __Range.Sum <> 0 Then
                  __FlexGrid.SetData(__Count, 5, FormatNumber(__Range.Sum / __DistributionAnalysis.PivotMeasure.Sum * 100, 2, TriState.True, TriState.False, TriState.True) & "%")
                End If
                __FlexGrid.Rows(__Count).Caption = "Total"
              End If
            End If
          Next
        End If

        ' Every row below the header is restyled, data rows included. Columns 3 to 5 get NumStyle
        ' and columns 1 and 2 get SubtotalStyle, replacing the DataStyle set earlier.
        For __Count2 As Integer = 1 To __FlexGrid.Cols.Count - 1
          If __Count2 >= 3 Then
            __FlexGrid.SetCellStyle(__Count, __Count2, __NumStyle)
          Else
            __FlexGrid.SetCellStyle(__Count, __Count2, __SubtotalStyle)
          End If
        Next
      Next

      ' Row 1 holds the level-0 total placed above the data, so both of its percentages are shown
      ' as 100%.
      __FlexGrid.SetData(1, 4, "100%")
      __FlexGrid.SetData(1, 5, "100%")

      For __Count = 0 To __Intervals - 1
        __FlexGrid.Cols(__Count).AllowMerging = True
      Next

      ' Columns are sized again because the subtotal rows added new text.
      For __Count = 0 To __FlexGrid.Cols.Count - 1
        __FlexGrid.AutoSizeCol(__Count)
      Next

      __FlexGrid.Tree.Style = TreeStyleFlags.Lines

      __FlexGrid = Nothing
    Catch __Exception As Exception
    End Try
  End Sub

#End Region

End Class
