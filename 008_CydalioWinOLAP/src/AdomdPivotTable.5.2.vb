' Runs a segmentation analysis for one measure over the pivot grid's data area. It restyles and
' collects every cell that holds that measure as an AdomdSegmentationCell, sorts them, and has the
' Segmentation compute statistics, boundaries, cell classes and segments. It then paints each
' classified cell with a segment style. It relies on the grid's DataStartColumn and DataStartRow,
' on the shared Styles collection ("DataStyle" and "SegmentStyleA" to "SegmentStyleJ"), and on the
' measure's descriptive statistics. Optional before and after events bracket the whole run.
#Region " Imports "

Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common.Mathematics.Statistics
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap
Imports Cydalio.Olap.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Chart

#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Methods "

#Region " Segmentation Analysis "

    ''' <summary>
    ''' MyObject must be exactly a Segmentation; anything else, or Nothing, returns before any event
    ''' or grid change. MyFire set to False runs the same analysis silently, without the Before and
    ''' After events.
    ''' </summary>
    Private Sub RunSegmentationAnalysis(ByVal MyObject As Object, Optional ByVal MyFire As Boolean = True)

#Region " Method Level Variables "

        Dim MyColStartIndex As Integer
        Dim MyRowStartIndex As Integer
        Dim MySegmentationMeasure As PivotMeasure
        Dim MySegmentation As Segmentation
        Dim MyStyle As CellStyle
        Dim ICol As Integer
        Dim MyMeasure As PivotMeasure
        Dim IRow As Integer
        Dim MySegmentationCell As AdomdSegmentationCell

#End Region

#Region " Instructions "

        '   No object no point in continuing
        If MyObject Is Nothing Then Exit Sub

        '   The only object that can be passed in is a segmentation data object
        If MyObject.GetType Is GetType(Segmentation) = True Then

            '   Cast the segmentation
            MySegmentation = CType(MyObject, Segmentation)

        Else

            '   Invalid type cannot do analysis.
            Exit Sub

        End If

        '   The measure the segmentation is run against
        MySegmentationMeasure = CType(MySegmentation.Measure, PivotMeasure)

        '   Where the data starts in the grid
        MyColStartIndex = DataStartColumn
        ' Indexes before these are header rows and columns, so the scan below never reads or
        ' restyles headers.
        MyRowStartIndex = DataStartRow

        '   I need to get the data style object
        MyStyle = Nothing
        ' DataStyle is optional; when it is missing, MyStyle stays Nothing and that Nothing is
        ' what SetCellStyle receives for every matching cell below.
        If Styles("DataStyle") IsNot Nothing Then
            MyStyle = CType(Styles("DataStyle"), CellStyle)
        End If

        '   Fire event to make ready for segmentation analysis
        If MyFire Then
            ' The Before event carries no payload, while the After event at the end passes the
            ' segmentation object itself.
            OnPropertyChanged(Me, PivotTableEvents.BeforeSegmentationAnalysis, Nothing)
        End If

        ' Called before any cell is collected or restyled, so the run always starts from a reset
        ' grid.
        ClearSegmentation()

        '   I need to prepare the descriptive statistics
        If MySegmentationMeasure.DescriptiveStatistics Is Nothing Then
            ' Statistics are built only on first use; PrepareDescriptiveStatistics must come
            ' before RefreshStatistics, and a measure that already has statistics is reused as is.
            PrepareDescriptiveStatistics(MySegmentationMeasure)
            MySegmentationMeasure.RefreshStatistics()
        End If

        '   Start with an empty set of cells
        MySegmentation.Cells.Clear()

        '   Collect the cells of the measure
        For ICol = MyColStartIndex To Cols.Count - 1

            ' Columns form the outer loop and rows the inner one, so cells are collected column by
            ' column; the sort below replaces that order whenever any cell was found.
            For IRow = MyRowStartIndex To Rows.Count - 1

                ' The grid's default indexer returns the item at a data position.
                MyMeasure = CType(Me(IRow, ICol), PivotMeasure)

                ' Positions with no measure, such as empty cells, are neither restyled nor
                ' collected.
                If MyMeasure Is Nothing Then Continue For

                ' Matching is by UniqueName. In a grid whose columns alternate between two
                ' measures, only every other column contributes cells.
                If Not MyMeasure.UniqueName.Equals(MySegmentationMeasure.UniqueName) Then Continue For

                '   Reset the style of the cell
                SetCellStyle(IRow, ICol, MyStyle)

                '   Create segmentation cell
                MySegmentationCell = New AdomdSegmentationCell(MySegmentation, IRow, ICol)
                ' Each cell keeps both the raw value for the statistics and the formatted display
                ' text shown in the grid.
                MySegmentationCell.Value = GetData(IRow, ICol)
                MySegmentationCell.Text = GetDataDisplay(IRow, ICol)

                MySegmentation.Cells.Add(MySegmentationCell)

            Next

        Next

        ' Sorting is skipped for an empty list, while statistics are still calculated for it on
        ' the next step.
        If MySegmentation.Cells.Count > 0 Then
            MySegmentation.Cells.Sort(New SegmentationCellComparer())
        End If

        MySegmentation.CalculateStatistics()

        '   Set requested style
        If MySegmentation.Cells.Count > 0 Then

            ' These three steps depend on each other in this order: boundaries come from the
            ' statistics, the classification uses the boundaries, and segments are assigned from
            ' the classification.
            MySegmentation.CalculateBoundaries()
            MySegmentation.ClassifyCells()
            MySegmentation.AssignSegments()

            '   I need to set the style for this object
            '   depending on the type of segmentation
            Select Case MySegmentation.Type

                ' All three segmentation types map the same cell class to the same style letter
                ' (for example DominantPlayerDecrease always gets SegmentStyleH); only the order
                ' of the cases differs. Cell classes not listed keep the DataStyle set during
                ' collection.
                Case SegmentationEnum.Percentile

                    For Each MyCell As ISegmentationCell In MySegmentation.Cells

                        '   I need to add the styles for all these cells
                        Select Case MyCell.Type

                            Case Common.Analysis.SegementationCellEnum.UpperPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleA"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleB"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentiPositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleC"))

                            Case Common.Analysis.SegementationCellEnum.MeanPositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleD"))

                            Case Common.Analysis.SegementationCellEnum.MeanNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleE"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleF"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleG"))

                            Case Common.Analysis.SegementationCellEnum.DominantPlayerDecrease

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleH"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleI"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleJ"))

                        End Select

                    Next

                ' Growth group uses the same class-to-style mapping as the percentile case,
                ' applied to its own classification results.
                Case SegmentationEnum.GrowthGroup

                    For Each MyCell As ISegmentationCell In MySegmentation.Cells

                        '   I need to add the styles for all these cells
                        Select Case MyCell.Type

                            Case Common.Analysis.SegementationCellEnum.DominantPlayerDecrease

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleH"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentiPositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleC"))

                            Case Common.Analysis.SegementationCellEnum.MeanPositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleD"))

                            Case Common.Analysis.SegementationCellEnum.MeanNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleE"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleI"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleB"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleF"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleG"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleA"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleJ"))

                        End Select

                    Next

                ' Residual again uses the identical mapping. A segmentation type outside these
                ' three paints no segment styles, yet is still marked complete below.
                Case SegmentationEnum.Residual

                    For Each MyCell As ISegmentationCell In MySegmentation.Cells

                        '   I need to add the styles for all these cells
                        Select Case MyCell.Type

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleG"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleF"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleJ"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentiPositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleC"))

                            Case Common.Analysis.SegementationCellEnum.MeanNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleE"))

                            Case Common.Analysis.SegementationCellEnum.DominantPlayerDecrease

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleH"))

                            Case Common.Analysis.SegementationCellEnum.UpperPercentilePositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleA"))

                            Case Common.Analysis.SegementationCellEnum.MeanPositiveSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleD"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentileNegativeSignificant

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleI"))

                            Case Common.Analysis.SegementationCellEnum.LowerPercentilePositiveMean

                                SetCellStyle(MyCell.Row, MyCell.Column, Styles("SegmentStyleB"))

                        End Select

                    Next

            End Select

            ' Set only when at least one cell was found; with no matching cells the flag is left
            ' unchanged.
            MySegmentation.IsComplete = True

        End If

        ' Runs on every path that got past the type check, including when no cells matched, so the
        ' cleared and restyled grid is always redrawn.
        Refresh()

        '   Fire event analysis is done
        If MyFire Then
            ' Receives the original object, letting listeners read the completed segmentation's
            ' cells and statistics.
            OnPropertyChanged(Me, PivotTableEvents.AfterSegmentationAnalysis, MyObject)
        End If

#End Region

    End Sub

#End Region

#End Region

End Class
