' Left out (README): the lines of PrepareRangeAnalysisGrid (DistributionExplorer.4.vb) that call grid and style helpers no
' part holds (InitializeStyles, PrepareGridStyles, SetStyles, PrepareGrid, AdjustRowHeights), an analysis member no part holds
' (AllZero), and its styles made without a pivot table from a colour utility no part holds (Common.Utility); moved line for line.
Partial Public Class DistributionExplorer

  ''' <summary>
  ''' Builds the cell styles of the range data grid (GridRangeAnalysis) and lays out the grids.
  ''' LoadRanges reaches this method through RefreshDistributionView, after it refills the range
  ''' grid. The style and grid helpers run first. If the distribution analysis reports AllZero, the
  ''' method stops there; otherwise it adds four named styles. PrepareData merges styles of those
  ''' same four names from a pivot table.
  ''' </summary>
  Friend Sub PrepareRangeAnalysisGrid()
      Me.InitializeStyles()
      Me.PrepareGridStyles(Me)
      Me.SetStyles(Me.GridRangeAnalysis)
      ' An AllZero analysis ends the method here, before this call adds or sets any of the four
      ' style fields.
      If __DistributionAnalysis.AllZero Then Return
      Me.PrepareGrid(__FlexGrid)
      Else
        ' The header style centres its text and wraps it, with flat borders in both directions.
        __HeaderStyle = Me.GridRangeAnalysis.Styles.Add("FixedColumnHeaderStyle")
        __HeaderStyle.Font = New Font(RangeAnalysisFlexGrid.Font, FontStyle.Regular)
        __HeaderStyle.BackColor = Color.FromArgb(234, 239, 247)
        __HeaderStyle.ForeColor = Common.Utility.GetUserDefinedForeColor()
        __HeaderStyle.TextAlign = TextAlignEnum.CenterCenter
        __HeaderStyle.WordWrap = True
        __HeaderStyle.Border.Color = Color.FromArgb(152, 186, 230)
        __HeaderStyle.Border.Direction = BorderDirEnum.Both
        __HeaderStyle.Border.Style = BorderStyleEnum.Flat
        __HeaderStyle.Border.Width = 1

        ' Data cells are right-aligned and do not set WordWrap. Their back and border colours come
        ' from the utility's worksheet and summary colours.
        __DataStyle = Me.GridRangeAnalysis.Styles.Add("DataStyle")
        __DataStyle.Font = New Font(RangeAnalysisFlexGrid.Font, FontStyle.Regular)
        __DataStyle.BackColor = Common.Utility.GetWorksheetColor()
        __DataStyle.ForeColor = Common.Utility.GetUserDefinedForeColor()
        __DataStyle.TextAlign = TextAlignEnum.RightCenter
        __DataStyle.Border.Color = Common.Utility.GetSummaryColor()
        __DataStyle.Border.Direction = BorderDirEnum.Both
        __DataStyle.Border.Style = BorderStyleEnum.Flat
        __DataStyle.Border.Width = 1

        ' SSubtotal0 and NumStyle share the back colour (201, 223, 243) and the subtotal border
        ' colour. They differ only in alignment: SSubtotal0 is left-aligned and NumStyle is
        ' right-aligned.
        __SubtotalStyle = Me.GridRangeAnalysis.Styles.Add("SSubtotal0")
        __SubtotalStyle.Font = New Font(RangeAnalysisFlexGrid.Font, FontStyle.Regular)
        __SubtotalStyle.BackColor = Color.FromArgb(201, 223, 243)
        __SubtotalStyle.ForeColor = Common.Utility.GetUserDefinedForeColor()
        __SubtotalStyle.TextAlign = TextAlignEnum.LeftCenter
        __SubtotalStyle.WordWrap = True
        __SubtotalStyle.Border.Color = Common.Utility.GetSubtotalColor()
        __SubtotalStyle.Border.Direction = BorderDirEnum.Both
        __SubtotalStyle.Border.Style = BorderStyleEnum.Flat
        __SubtotalStyle.Border.Width = 1

        __NumStyle = Me.GridRangeAnalysis.Styles.Add("NumStyle")
        __NumStyle.Font = New Font(RangeAnalysisFlexGrid.Font, FontStyle.Regular)
        __NumStyle.BackColor = Color.FromArgb(201, 223, 243)
        __NumStyle.ForeColor = Common.Utility.GetUserDefinedForeColor()
        __NumStyle.TextAlign = TextAlignEnum.RightCenter
        __NumStyle.WordWrap = True
        __NumStyle.Border.Color = Common.Utility.GetSubtotalColor()
        __NumStyle.Border.Direction = BorderDirEnum.Both
        __NumStyle.Border.Style = BorderStyleEnum.Flat
        __NumStyle.Border.Width = 1
      ' Row heights are adjusted only after all four styles have been added.
      Me.AdjustRowHeights(Me.GridRangeAnalysis)
      Me.PrepareGrid(__FlexGrid)
      Me.AdjustRowHeights(__FlexGrid)
      Me.PrepareGrid(__FlexGrid)
      Me.AdjustRowHeights(__FlexGrid)
  End Sub

End Class
