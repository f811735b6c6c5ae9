' Builds the data labels of a pivot chart from the values in PivotGraphData and the label switch
' in PivotGraphSetting. PrepareDataLabels first clears the existing labels and styles the default
' label. It then takes one of two paths. Stacked bars get one total label per column. Every other
' chart type gets one label per data cell in group 0, plus one label per entry of the secondary
' data in group 1. The graph's Type decides whether values are shown as percentages or as plain
' numbers.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart


Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart
        Implements Cydalio.Common.ILicense
        Implements IRemoveFromOwner
        Implements INewWindow
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Olap.Data.IPivotGraph2D
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.ISuperToolTip

        ''' <summary>
        ''' Reads ChartGroups(0) and PivotGraphData directly, so both must be populated before this
        ''' runs; if either is missing, the resulting exception is swallowed by the Catch at the
        ''' end.
        ''' </summary>
        Protected Overridable Sub PrepareDataLabels()
            Dim I As Integer, J As Integer, K As Integer
            Dim Total As Double
            Dim TotalLabel As C1.Win.C1Chart.Label
            Dim ValueLabel As C1.Win.C1Chart.Label
            Dim PercentLabel As C1.Win.C1Chart.Label
            Dim SeriesLabel As C1.Win.C1Chart.Label
            Dim LabelStyle As Style
            Dim LabelBorder As Border

            Try
                ' Without a chart group or settings, no labels are touched.
                If ChartGroups Is Nothing Then Exit Sub
                If ChartGroups.Group0 Is Nothing Then Exit Sub
                If PivotGraphSetting Is Nothing Then Exit Sub

                ' Clearing comes before the Enabled check, so switching labels off still removes
                ' labels left from an earlier pass.
                ChartLabels.LabelsCollection.Clear()

                If Not PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Enabled Then Exit Sub

                Total = 0
                ' Changes go to the default label style, so every label added below inherits the
                ' raised gray border, the Tahoma 8 font and the white-to-light-yellow radial fill.
                ' Setting the locals to Nothing only drops the references.
                LabelStyle = ChartLabels.DefaultLabelStyle
                LabelBorder = LabelStyle.Border
                LabelBorder.BorderStyle = BorderStyleEnum.Raised
                LabelBorder.Color = Color.Gray
                LabelBorder.Thickness = 1
                LabelBorder = Nothing
                LabelStyle.Font = New Font("Tahoma", 8.0F, FontStyle.Regular)
                LabelStyle.BackColor = Color.White
                LabelStyle.BackColor2 = Color.LightYellow
                LabelStyle.GradientStyle = GradientStyleEnum.Radial
                LabelStyle.ForeColor = Color.Black
                LabelStyle = Nothing

                ' Stacked bars get only column totals: one label per column K holding the sum of
                ' all rows in that column. The method then exits before any per-cell or secondary
                ' labels are made.
                If ChartGroups(0).ChartType = Chart2DTypeEnum.Bar AndAlso ChartGroups(0).Stacked Then
                    Total = 0
                    J = 0
                    For K = PivotGraphData.Data.GetLowerBound(1) To PivotGraphData.Data.GetUpperBound(1)
                        Total = 0
                        For I = PivotGraphData.Data.GetLowerBound(0) To PivotGraphData.Data.GetUpperBound(0)
                            ' CDbl turns a Nothing element into 0. A value it cannot convert
                            ' throws, which ends the method in the empty Catch and keeps the
                            ' labels already added.
                            Total += CDbl(PivotGraphData.Data.GetValue(I, K))
                        Next

                        TotalLabel = ChartLabels.LabelsCollection.AddNewLabel()
                        Select Case Me.Type
                            Case CurrentMemberGraphType.Percent
                                ' The percent text has two decimals with digit grouping, so 1234.5
                                ' gives 1,234.50%. The "n" format uses the current culture and its
                                ' default number of decimals.
                                TotalLabel.Text = FormatNumber(Total, 2, TriState.True, TriState.False, TriState.True) & "%"
                            Case Else
                                TotalLabel.Text = Total.ToString("n")
                        End Select
                        TotalLabel.Compass = LabelCompassEnum.North
                        TotalLabel.AttachMethod = AttachMethodEnum.DataIndex
                        TotalLabel.AttachMethodData.GroupIndex = 0
                        TotalLabel.AttachMethodData.SeriesIndex = J
                        ' The point index is the span of the row dimension, which is the last
                        ' point when points count from 0: rows bounded 1 to 4 give index 3.
                        TotalLabel.AttachMethodData.PointIndex = PivotGraphData.Data.GetUpperBound(0) - PivotGraphData.Data.GetLowerBound(0)
                        TotalLabel.Offset = 10
                        TotalLabel.Connected = True
                        TotalLabel.Visible = True

                        ' When the total sits beyond the second point and per-point data labels
                        ' exist, the connector line is dropped.
                        If TotalLabel.AttachMethodData.PointIndex > 1 AndAlso PivotGraphData.DataLabels IsNot Nothing AndAlso PivotGraphData.DataLabels.Count > 0 Then
                            TotalLabel.Connected = False
                        End If
                        J += 1
                    Next
                    Exit Sub
                End If

                ' Other chart types get one label per cell. Rows 1 to DataSeries become point I -
                ' 1 and each column becomes series J, so row 2 of the third column attaches to
                ' series 2, point 1.
                For I = 1 To PivotGraphData.DataSeries
                    J = 0
                    For K = PivotGraphData.Data.GetLowerBound(1) To PivotGraphData.Data.GetUpperBound(1)
                        Total = CDbl(PivotGraphData.Data.GetValue(I, K))
                        ValueLabel = ChartLabels.LabelsCollection.AddNewLabel()
                        Select Case Me.Type
                            Case CurrentMemberGraphType.Percent
                                ValueLabel.Text = FormatNumber(Total, 2, TriState.True, TriState.False, TriState.True) & "%"
                            Case Else
                                ValueLabel.Text = Total.ToString("n")
                        End Select

                        Select Case ChartGroups(0).ChartType
                            ' Pie labels sit radially on their slice, while every other type
                            ' places them above the point. The attachment is identical in both
                            ' branches.
                            Case Chart2DTypeEnum.Pie
                                ValueLabel.Compass = LabelCompassEnum.Radial
                                ValueLabel.AttachMethod = AttachMethodEnum.DataIndex
                                ValueLabel.AttachMethodData.GroupIndex = 0
                                ValueLabel.AttachMethodData.SeriesIndex = J
                                ValueLabel.AttachMethodData.PointIndex = I - 1
                            Case Else
                                ValueLabel.Compass = LabelCompassEnum.North
                                ValueLabel.AttachMethod = AttachMethodEnum.DataIndex
                                ValueLabel.AttachMethodData.GroupIndex = 0
                                ValueLabel.AttachMethodData.SeriesIndex = J
                                ValueLabel.AttachMethodData.PointIndex = I - 1
                        End Select
                        ValueLabel.Offset = 10
                        ValueLabel.Connected = True
                        ValueLabel.Visible = True
                        J += 1
                    Next
                Next

                If PivotGraphData.Data2 IsNot Nothing Then
                    Select Case Me.Type
                        Case CurrentMemberGraphType.Percent
                            For I = 0 To PivotGraphData.DataPoints2 - 1
                                ' Length counts every element of Data2, not its second dimension,
                                ' so this check only stops indexes beyond the array's total size.
                                If I < PivotGraphData.Data2.Length Then
                                    PercentLabel = ChartLabels.LabelsCollection.AddNewLabel()
                                    ' Reads row 1 at column I + 1, so series 0 shows Data2(1, 1).
                                    PercentLabel.Text = FormatNumber(PivotGraphData.Data2.GetValue(1, I + 1), 2, TriState.True, TriState.False, TriState.True) & "%"
                                    PercentLabel.Compass = LabelCompassEnum.North
                                    PercentLabel.AttachMethod = AttachMethodEnum.DataIndex
                                    PercentLabel.AttachMethodData.GroupIndex = 1
                                    PercentLabel.AttachMethodData.SeriesIndex = I
                                    PercentLabel.AttachMethodData.PointIndex = 0
                                    PercentLabel.Offset = 0
                                    PercentLabel.Connected = False
                                    PercentLabel.Style.Font = New Font("Tahoma", 8.0F, FontStyle.Regular)
                                    PercentLabel.Style.ForeColor = Color.DarkBlue
                                    PercentLabel.Visible = True
                                End If
                            Next
                        Case Else
                            For I = 0 To PivotGraphData.DataPoints2 - 1
                                If I < PivotGraphData.Data2.Length Then
                                    SeriesLabel = ChartLabels.LabelsCollection.AddNewLabel()
                                    ' Same layout as the percent branch; only the text differs, a
                                    ' number in "n" format without the percent sign.
                                    SeriesLabel.Text = CDbl(PivotGraphData.Data2.GetValue(1, I + 1)).ToString("n")
                                    SeriesLabel.Compass = LabelCompassEnum.North
                                    SeriesLabel.AttachMethod = AttachMethodEnum.DataIndex
                                    SeriesLabel.AttachMethodData.GroupIndex = 1
                                    SeriesLabel.AttachMethodData.SeriesIndex = I
                                    SeriesLabel.AttachMethodData.PointIndex = 0
                                    SeriesLabel.Offset = 0
                                    SeriesLabel.Connected = False
                                    SeriesLabel.Style.Font = New Font("Tahoma", 8.0F, FontStyle.Regular)
                                    SeriesLabel.Style.ForeColor = Color.DarkBlue
                                    SeriesLabel.Visible = True
                                End If
                            Next
                    End Select
                End If

            Catch ex As System.Exception
            End Try

        End Sub

    End Class

End Namespace
