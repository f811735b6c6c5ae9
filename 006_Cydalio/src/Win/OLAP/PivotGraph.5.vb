' Copies a chart style into a PivotGraphStyle and works out the Y-axis limits for the pivot graph.
' UpdateStyle copies each style setting, but values outside a fixed range are replaced with a
' default. PrepareAxisYMaxValue reads the two-dimensional PivotGraphData.Data grid, with one row
' per series and one column per point. It skips every row whose series in Group0 is excluded, then
' writes StackedMaxY, MaxY and MinY back to PivotGraphData. Row and column bounds start at 1, so
' SeriesList(Row - 1) and the arrays indexed Col - 1 line up with the grid.
Imports C1.Win.C1Chart

Namespace Win.OLAP

    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart

#Region " Member variables and properties "

#Region "UpdateStyle"

        ''' <summary>
        ''' Each enumerated setting is checked against a range first, and an out-of-range value
        ''' leaves the default set just before it. Colors, font, border color and border thickness
        ''' are copied unchecked.
        ''' </summary>
        Private Sub UpdateStyle(ByRef MySource As C1.Win.C1Chart.Style, ByRef MyDestination As Cydalio.Common.Graph.PivotGraphStyle)

            MyDestination.BackColor1 = MySource.BackColor
            MyDestination.BackColor2 = MySource.BackColor2
            MyDestination.ForeColor = MySource.ForeColor
            MyDestination.Font = MySource.Font

            ' border
            MyDestination.BorderStyle = 0
            ' Border styles 0 to 11 are copied, and any other value keeps 0.
            If MySource.Border.BorderStyle >= 0 AndAlso MySource.Border.BorderStyle <= 11 Then
                MyDestination.BorderStyle = MySource.Border.BorderStyle
            End If
            MyDestination.BorderColor = MySource.Border.Color
            MyDestination.BorderWidth = MySource.Border.Thickness

            ' fill
            MyDestination.Gradient = 0
            ' Gradient styles 0 to 10 are copied, and any other value keeps 0.
            If MySource.GradientStyle >= 0 AndAlso MySource.GradientStyle <= 10 Then
                MyDestination.Gradient = MySource.GradientStyle
            End If

            MyDestination.Hatch = -1
            ' Hatch values from -1 to 52 are copied, and any other value falls back to -1.
            If MySource.HatchStyle >= -1 AndAlso MySource.HatchStyle <= 52 Then
                MyDestination.Hatch = MySource.HatchStyle
            End If

            ' alignment
            MyDestination.Horizontal = 0
            ' Horizontal alignment values 0 to 4 are copied, and any other value keeps 0.
            If MySource.HorizontalAlignment >= 0 AndAlso MySource.HorizontalAlignment <= 4 Then
                MyDestination.Horizontal = MySource.HorizontalAlignment
            End If

            ' The vertical default is 1, not 0, when the value is outside 0 to 2.
            MyDestination.Vertical = 1
            If MySource.VerticalAlignment >= 0 AndAlso MySource.VerticalAlignment <= 2 Then
                MyDestination.Vertical = MySource.VerticalAlignment
            End If

            ' rotation
            MyDestination.Rotation = 0
            ' Rotation values 0 to 3 are copied, and any other value keeps 0.
            If MySource.Rotation >= 0 AndAlso MySource.Rotation <= 3 Then
                MyDestination.Rotation = MySource.Rotation
            End If

        End Sub

#End Region

        ''' <summary>
        ''' An exception anywhere is swallowed, so properties not yet assigned keep their earlier
        ''' values.
        ''' </summary>
        Protected Overridable Sub PrepareAxisYMaxValue()

            Dim MaxValue As Double = -1.0E+30
            Dim MinValue As Double = 1.0E+30

            Try
                ' Counts are derived from the bounds, but the loops below still index Col - 1 and
                ' Row - 1, which assumes a lower bound of 1.
                Dim RowCount As Integer = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1
                Dim ColumnCount As Integer = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1

                Dim PositiveArray() As Double
                ReDim PositiveArray(ColumnCount - 1)
                Dim NegativeArray() As Double
                ReDim NegativeArray(ColumnCount - 1)
                Dim MaxArray() As Double
                Dim MinArray() As Double
                Dim RealArray() As Double

                Dim Row, Col As Integer

                Dim XSeries As ChartDataSeries
                Dim YSeries As ChartDataSeries
                Dim ZSeries As ChartDataSeries

                ' Sum the positive and the negative values of each column.
                For Col = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ' The positive and negative totals of each column feed StackedMaxY and the
                    ' lower limit of MinY.
                    PositiveArray(Col - 1) = 0.0#
                    NegativeArray(Col - 1) = 0.0#

                    For Row = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        XSeries = Me.ChartGroups.Group0.ChartData.SeriesList(Row - 1)
                        If XSeries.Display = SeriesDisplayEnum.Exclude Then
                            Continue For
                        End If

                        If CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) >= 0.0# Then
                            ' Arrays are reference types, so adding through RealArray updates
                            ' PositiveArray itself (and NegativeArray below).
                            RealArray = PositiveArray
                            RealArray(Col - 1) += CDbl(Me.PivotGraphData.Data.GetValue(Row, Col))
                        End If

                        If CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) < 0.0# Then
                            RealArray = NegativeArray
                            RealArray(Col - 1) += CDbl(Me.PivotGraphData.Data.GetValue(Row, Col))
                        End If
                    Next
                Next

                ' The largest positive column total gives the stacked upper limit. With no columns
                ' this stays -1.0E+30.
                MinValue = 1.0E+30
                MaxValue = -1.0E+30
                For Col = PositiveArray.GetLowerBound(0) To PositiveArray.GetUpperBound(0)
                    If MaxValue < PositiveArray(Col) Then
                        MaxValue = PositiveArray(Col)
                    End If
                Next

                ' 10% headroom is added, so column totals of 7 and 4 give 7.7.
                Me.PivotGraphData.StackedMaxY = MaxValue * 1.1

                ReDim MaxArray(ColumnCount - 1)
                ReDim MinArray(ColumnCount - 1)

                ' Find the maximum and the minimum value of each column.
                For Col = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ' Both slots start at 0, so a column whose rows are all excluded contributes 0
                    ' to both the maximum and the minimum.
                    MinValue = 1.0E+30
                    MaxValue = -1.0E+30
                    MaxArray(Col - 1) = 0.0#
                    MinArray(Col - 1) = 0.0#

                    For Row = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        YSeries = Me.ChartGroups.Group0.ChartData.SeriesList(Row - 1)
                        If YSeries.Display = SeriesDisplayEnum.Exclude Then
                            Continue For
                        End If

                        If MinValue > CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) Then
                            MinValue = CDbl(Me.PivotGraphData.Data.GetValue(Row, Col))
                        End If

                        If MaxValue < CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) Then
                            MaxValue = CDbl(Me.PivotGraphData.Data.GetValue(Row, Col))
                        End If
                    Next

                    ' A second pass writes the column extremes found in the first pass into
                    ' MaxArray and MinArray.
                    For Row = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        ZSeries = Me.ChartGroups.Group0.ChartData.SeriesList(Row - 1)
                        If ZSeries.Display = SeriesDisplayEnum.Exclude Then
                            Continue For
                        End If

                        If MinValue = CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) Then
                            MinArray(Col - 1) = MinValue
                        End If

                        If MaxValue = CDbl(Me.PivotGraphData.Data.GetValue(Row, Col)) Then
                            ' A column maximum is clamped to at least 0, so an all-negative column
                            ' never lowers MaxY below 0.
                            MaxArray(Col - 1) = Math.Max(0.0#, MaxValue)
                        End If
                    Next
                Next

                MinValue = 1.0E+30
                MaxValue = -1.0E+30
                ' MaxY and the tentative MinY are the extremes across all column maxima and
                ' minima.
                For Col = MaxArray.GetLowerBound(0) To MaxArray.GetUpperBound(0)
                    If MaxValue < MaxArray(Col) Then
                        MaxValue = MaxArray(Col)
                    End If
                Next

                For Col = MinArray.GetLowerBound(0) To MinArray.GetUpperBound(0)
                    If MinValue > MinArray(Col) Then
                        MinValue = MinArray(Col)
                    End If
                Next

                ' Example: column values 5, -3, 2 give a column maximum of 5, so MaxY is 5.5.
                Me.PivotGraphData.MaxY = MaxValue * 1.1

                ' A non-negative overall minimum pins MinY to 0.
                If MinValue < 0.0# Then
                    Me.PivotGraphData.MinY = MinValue

                    ' MinY is lowered further to the most negative column total. For values -3 and
                    ' -4 in one column, the minimum -4 gives way to the total -7.
                    If NegativeArray IsNot Nothing AndAlso NegativeArray.Length > 0 Then
                        For Col = NegativeArray.GetLowerBound(0) To NegativeArray.GetUpperBound(0)
                            If Me.PivotGraphData.MinY > NegativeArray(Col) Then
                                Me.PivotGraphData.MinY = NegativeArray(Col)
                            End If
                        Next
                    End If

                    ' 10% headroom is applied downward, so -7 becomes -7.7.
                    Me.PivotGraphData.MinY = Me.PivotGraphData.MinY * 1.1
                Else
                    Me.PivotGraphData.MinY = 0.0#
                End If

            Catch ex As Exception
            End Try

        End Sub

#End Region

    End Class

End Namespace
