' Fills the chart from the pivot data in PivotGraphData. Each row of the two-dimensional Data
' array becomes a series in the first chart group, and each row of the optional Data2 array
' becomes a series in the second group, drawn against the second Y axis. Both passes number the
' points 1 to N on X and read each row's cells in column order. A missing or non-two-dimensional
' Data ends the method before anything is cleared, so the chart keeps its old content.
Option Strict Off
Option Explicit On

Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Namespace Win.OLAP

Partial Public MustInherit Class PivotGraph
    Inherits C1Chart
    Implements ISuperToolTip
    Implements IPivotGraph2D
    Implements Solutions.IQuery
    Implements IColorSchema
    Implements ILicense
    Implements INewWindow
    Implements IRemoveFromOwner


    Protected Overridable Sub SetGraphData()

        Dim iPoint, iSeries As Integer
        Dim dataSeries As ChartDataSeries
        Dim xPoints(), yPoints(), y1Points() As Double
        Dim iX, iCol, iPoint2, iSeries2 As Integer
        Dim dataSeries2 As ChartDataSeries
        Dim xPoints2(), yPoints2(), y1Points2() As Double
        Dim iX2, iCol2 As Integer

        Try

            If PivotGraphData.Data Is Nothing Then
                Exit Sub
            End If
            If PivotGraphData.Data.Rank <> 2 Then
                Exit Sub
            End If

            ' Counts come from the bounds. PrepareDataArray starts both dimensions at 1, as the
            ' series loops below read them, so rows 1 to 4 give 4 series.
            PivotGraphData.DataSeries = PivotGraphData.Data.GetUpperBound(0) - PivotGraphData.Data.GetLowerBound(0) + 1
            PivotGraphData.DataPoints = PivotGraphData.Data.GetUpperBound(1) - PivotGraphData.Data.GetLowerBound(1) + 1

            ' Old labels, the series in both groups and the axis value labels are removed, so
            ' repeated calls rebuild the chart instead of appending to it.
            ChartLabels.LabelsCollection.Clear()
            ChartGroups(0).ChartData.SeriesList.Clear()
            ChartGroups(1).ChartData.SeriesList.Clear()

            If ChartArea.AxisX.ValueLabels.Count > 0 Then
                ChartArea.AxisX.ValueLabels.Clear()
            End If
            If ChartArea.AxisY.ValueLabels.Count > 0 Then
                ChartArea.AxisY.ValueLabels.Clear()
            End If

            iPoint = 0
            For iSeries = 1 To PivotGraphData.DataSeries
                dataSeries = ChartGroups(0).ChartData.SeriesList.AddNewSeries()

                ' ReDim without Preserve gives fresh zeroed arrays, so each series gets its own
                ' buffers before CopyDataIn.
                ReDim xPoints(PivotGraphData.DataPoints - 1)
                ReDim yPoints(PivotGraphData.DataPoints - 1)
                ReDim y1Points(PivotGraphData.DataPoints - 1)

                ' X values are positions, not column indices: with columns 0 to 2, X runs 1, 2, 3
                ' while the cells come from columns 0, 1 and 2.
                For iX = 1 To PivotGraphData.DataPoints
                    xPoints(iX - 1) = iX
                Next

                iPoint = 0
                For iCol = PivotGraphData.Data.GetLowerBound(1) To PivotGraphData.Data.GetUpperBound(1)
                    ' The row is addressed by iSeries directly, so the row bounds must start at 1,
                    ' while the column loop follows the actual bounds. Y1 gets the same value as
                    ' Y.
                    yPoints(iPoint) = CDbl(PivotGraphData.Data.GetValue(iSeries, iCol))
                    y1Points(iPoint) = CDbl(PivotGraphData.Data.GetValue(iSeries, iCol))
                    iPoint += 1
                Next

                dataSeries.X.CopyDataIn(xPoints)
                dataSeries.Y.CopyDataIn(yPoints)
                dataSeries.Y1.CopyDataIn(y1Points)

                ' Legends are zero-based, hence iSeries - 1. Series beyond the legend list keep
                ' the chart's default label.
                If iSeries <= PivotGraphData.Legends.Count Then
                    dataSeries.Label = PivotGraphData.Legends(iSeries - 1).Value
                End If
            Next

        Catch e As Exception
        End Try


        ' Any exception in the primary pass is dropped without a trace, and this second pass still
        ' runs.
        Try

            ' The overlay's 3D setting and the second Y axis are switched off first, so they stay
            ' off when Data2 is Nothing.
            ChartGroups.Group1.Use3D = False
            ChartArea.AxisY2.Visible = False

            If PivotGraphData.Data2 Is Nothing Then
                Exit Sub
            End If

            'dataSeriesCount and dataPoints for serie
            PivotGraphData.DataSeries2 = PivotGraphData.Data2.GetUpperBound(0) - PivotGraphData.Data2.GetLowerBound(0) + 1
            PivotGraphData.DataPoints2 = PivotGraphData.Data2.GetUpperBound(1) - PivotGraphData.Data2.GetLowerBound(1) + 1

            iPoint2 = 0
            For iSeries2 = 1 To PivotGraphData.DataSeries2
                dataSeries2 = ChartGroups.Group1.ChartData.SeriesList.AddNewSeries()

                ReDim xPoints2(PivotGraphData.DataPoints2 - 1)
                ReDim yPoints2(PivotGraphData.DataPoints2 - 1)
                ReDim y1Points2(PivotGraphData.DataPoints2 - 1)

                For iX2 = 1 To PivotGraphData.DataPoints2
                    xPoints2(iX2 - 1) = iX2
                Next

                iPoint2 = 0
                For iCol2 = PivotGraphData.Data2.GetLowerBound(1) To PivotGraphData.Data2.GetUpperBound(1)
                    yPoints2(iPoint2) = CDbl(PivotGraphData.Data2.GetValue(iSeries2, iCol2))
                    y1Points2(iPoint2) = CDbl(PivotGraphData.Data2.GetValue(iSeries2, iCol2))
                    iPoint2 += 1
                Next

                dataSeries2.X.CopyDataIn(xPoints2)
                dataSeries2.Y.CopyDataIn(yPoints2)
                dataSeries2.Y1.CopyDataIn(y1Points2)

                If iSeries2 <= PivotGraphData.Legends2.Count Then
                    dataSeries2.Label = PivotGraphData.Legends2(iSeries2 - 1).Value
                End If
            Next

            ' The overlay becomes an XY plot and the second Y axis is shown only after all its
            ' series are built. A failure midway leaves both off and is written to the trace.
            ChartGroups.Group1.ChartType = Chart2DTypeEnum.XYPlot
            ChartGroups.Group1.Use3D = True
            ChartArea.AxisY2.Visible = True

        Catch e As Exception
            System.Diagnostics.Trace.TraceError(e.ToString())
        End Try

    End Sub 'setGraphData

End Class

End Namespace
