' Builds a distribution analysis for the measure stored in the ribbon's selected-distribution item
' and hands it to RefreshDistribution for display. It takes the measure's descriptive statistics
' and derives a reference value from whichever parameter option is checked. It then reads the low
' and high segment counts from the ribbon and asks the statistics for a two-dimensional
' distribution array split around that reference. Each row of the array becomes a range with a
' gradient color, built from the low, reference and high color pickers. The analysis object keeps
' the settings, the array, the colors and the ranges, and display only happens when at least one
' range was produced.
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Distribution Analysis"
    ''' <summary>
    ''' Stops the JIT from inlining this routine, so it always runs as its own method rather than
    ''' being merged into a caller.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub InitialiseDistribution()
        ' Returns quietly when no pivot table or measure is there to analyse, so the ribbon can
        ' call this at any time.
        Dim pt As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
        If pt Is Nothing Then
            Return
        End If
        If pt.Measures Is Nothing Then
            Return
        End If
        If pt.Measures.Count <= 0 Then
            Return
        End If

        If RSBDistributionSelected.Tag Is Nothing Then
            Return
        End If
        ' Compares exact runtime types, so a Tag holding a subclass of PivotMeasure is treated
        ' like a missing selection.
        If Not RSBDistributionSelected.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Return
        End If

        Dim pm As Cydalio.Olap.Data.PivotMeasure = CType(RSBDistributionSelected.Tag, Cydalio.Olap.Data.PivotMeasure)
        ' Statistics are computed on first use: the pivot table prepares them for this measure,
        ' then the measure derives its distribution, which fills the DistributionAnalysis read
        ' next.
        If pm.Statistics Is Nothing Then
            pt.PrepareDescriptiveStatistics(pm)
            pm.CalculateDistribution()
        End If

        Dim distribution As Cydalio.Olap.Data.IDistributionAnalysis = CType(pm.DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        If distribution Is Nothing Then
            Return
        End If
        ' Starts the reference value at zero, so it stays zero if no parameter option below is
        ' checked.
        distribution.TotalMeasureValue = 0

        If pm.Statistics Is Nothing Then
            pt.PrepareDescriptiveStatistics(pm)
            pm.CalculateDistribution()
        End If

        Dim pbs As Cydalio.Common.Math.Statistics.DescriptiveStatistics = CType(pm.DescriptiveStatistics, Cydalio.Common.Math.Statistics.DescriptiveStatistics)
        If pbs Is Nothing Then
            Return
        End If

        '--------------------------------------------------------------------
        'Reference value of the distribution
        Select Case True
            Case RBParameters_Mean.Checked
                distribution.TotalMeasureValue = pbs.Mean
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean
                RMParameters.Text = RBParameters_Mean.Text
            Case RBParameters_Median.Checked
                distribution.TotalMeasureValue = pbs.Median
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median
                RMParameters.Text = RBParameters_Median.Text
            Case RBParameters_0315_Average.Checked
                distribution.TotalMeasureValue = pbs.Mean * (1 - 0.685)
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average0315
                RMParameters.Text = RBParameters_0315_Average.Text
            Case RBParameters_1685_Average.Checked
                distribution.TotalMeasureValue = pbs.Mean * 1.685
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average1685
                RMParameters.Text = RBParameters_1685_Average.Text
            Case RBParameters_005_Average.Checked
                distribution.TotalMeasureValue = pbs.Mean * (1 - 0.95)
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average005
                RMParameters.Text = RBParameters_005_Average.Text
            Case RBParameters_195Average.Checked
                distribution.TotalMeasureValue = pbs.Mean * 1.95
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average195
                RMParameters.Text = RBParameters_195Average.Text
            Case RBParameters_Average_STdDev.Checked
                distribution.TotalMeasureValue = pbs.Mean - pbs.StdDev
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageMinusStdDev
                RMParameters.Text = RBParameters_Average_STdDev.Text
            Case RBParameters_Average_And_StdDev.Checked
                distribution.TotalMeasureValue = pbs.Mean + pbs.StdDev
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AveragePlusStdDev
                RMParameters.Text = RBParameters_Average_And_StdDev.Text
            Case RBParameters_Average_3_StdDev.Checked
                distribution.TotalMeasureValue = pbs.Mean - 3 * pbs.StdDev
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageMinus3StdDev
                RMParameters.Text = RBParameters_Average_3_StdDev.Text
            Case RBParameters_Average_And_3_StdDev.Checked
                distribution.TotalMeasureValue = pbs.Mean + 3 * pbs.StdDev
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AveragePlus3StdDev
                RMParameters.Text = RBParameters_Average_And_3_StdDev.Text
            Case RBParameters_20_Maximum.Checked
                distribution.TotalMeasureValue = 0.2 * pbs.Maximum
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Maximum20
                RMParameters.Text = RBParameters_20_Maximum.Text
            Case RBParameters_40_Maximum.Checked
                distribution.TotalMeasureValue = 0.4 * pbs.Maximum
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Maximum40
                RMParameters.Text = RBParameters_40_Maximum.Text
            Case RBParameters_60_Maximum.Checked
                distribution.TotalMeasureValue = 0.6 * pbs.Maximum
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Maximum60
                RMParameters.Text = RBParameters_60_Maximum.Text
            Case RBParameters_80_Maximum.Checked
                distribution.TotalMeasureValue = 0.8 * pbs.Maximum
                distribution.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Maximum80
                RMParameters.Text = RBParameters_80_Maximum.Text
        End Select

        '--------------------------------------------------------------------
        'The number of segments below and above the reference value
        Dim lowSegments As Integer = 5
        Dim highSegments As Integer = 5

        Select Case True
            Case RTBLowAreaSegments_5.Checked
                lowSegments = 5
            Case RTBLowAreaSegments_10.Checked
                lowSegments = 10
            Case RTBLowAreaSegments_15.Checked
                lowSegments = 15
            Case RTBLowAreaSegments_20.Checked
                lowSegments = 20
            Case RTBLowAreaSegments_25.Checked
                lowSegments = 25
        End Select

        Select Case True
            Case RTBHighAreaSegments_5.Checked
                highSegments = 5
            Case RTBHighAreaSegments_10.Checked
                highSegments = 10
            Case RTBHighAreaSegments_15.Checked
                highSegments = 15
            Case RTBHighAreaSegments_20.Checked
                highSegments = 20
            Case RTBHighAreaSegments_25.Checked
                highSegments = 25
        End Select

        distribution.LowAreaSegments = lowSegments
        distribution.HighAreaSegments = highSegments

        ' The statistics split the data into lowSegments bands below the reference value and
        ' highSegments bands above it. Each row of the returned array is one band, and its first
        ' and last columns are read below as the band's bounds.
        Dim dataArray(,) As Double = CType(pbs.GetDistributionArray(lowSegments, highSegments, distribution.TotalMeasureValue), Double(,))
        If dataArray Is Nothing Then
            Return
        End If
        distribution.DistributionArray = dataArray

        '--------------------------------------------------------------------
        'Gradient colors of the segments
        Dim lowColors() As Color
        Dim highColors() As Color
        Dim gradientColors() As Color
        Dim k As Integer

        ' Arrays are sized to the segment counts, so 10 low and 5 high segments give 10 and 5
        ' colors.
        ReDim lowColors(lowSegments - 1)
        ReDim highColors(highSegments - 1)
        ' The reference color is the shared endpoint of both calls, so the low band and the high
        ' band meet at that color.
        CreateGradientColors(lowColors, RCPLowAreaColor.Color, RCPReferenceColor.Color)
        CreateGradientColors(highColors, RCPReferenceColor.Color, RCPHighAreaColor.Color)

        distribution.LowAreaColor = RCPLowAreaColor.Color
        distribution.HighAreaColor = RCPHighAreaColor.Color
        distribution.ReferenceColor = RCPReferenceColor.Color

        ' Both arrays were just dimensioned, so this branch is entered each time the method
        ' reaches it.
        If lowColors IsNot Nothing AndAlso highColors IsNot Nothing Then
            ' The low colors fill positions 0 to lowSegments-1, then each high color is appended
            ' by growing the array by one. With 10 low and 5 high, the result holds 15 colors,
            ' with the high ones at positions 10 to 14.
            ReDim gradientColors(lowSegments - 1)
            For k = lowColors.GetLowerBound(0) To lowColors.GetUpperBound(0)
                gradientColors(k) = lowColors(k)
            Next
            For k = highColors.GetLowerBound(0) To highColors.GetUpperBound(0)
                ReDim Preserve gradientColors(gradientColors.GetUpperBound(0) + 1)
                gradientColors(gradientColors.GetUpperBound(0)) = highColors(k)
            Next
            distribution.GradientColors = gradientColors
        End If

        '--------------------------------------------------------------------
        'Distribution ranges
        distribution.Ranges.Clear()

        If distribution.DistributionArray IsNot Nothing AndAlso distribution.DistributionArray.Length > 0 Then
            Dim rangeIndex As Integer = 0
            Dim range As Cydalio.Win.OLAP.DistributionRange
            ' Each array row becomes one range, and rangeIndex pairs the rows in order with the
            ' gradient colors: low colors first, then high colors.
            For n As Integer = distribution.DistributionArray.GetLowerBound(0) To distribution.DistributionArray.GetUpperBound(0)
                range = New Cydalio.Win.OLAP.DistributionRange()
                ' Min comes from the row's first column and Max from its last, whatever the
                ' array's lower bounds are.
                range.Min = distribution.DistributionArray(n, distribution.DistributionArray.GetLowerBound(1))
                range.Max = distribution.DistributionArray(n, distribution.DistributionArray.GetUpperBound(1))
                range.Color = distribution.GradientColors(rangeIndex)
                range.Visible = True
                range.IsSelected = False
                ' Each new range starts visible, unselected and with no cells; cells are
                ' associated later, outside this method.
                range.Cells.Clear()
                distribution.Ranges.Add(range)
                rangeIndex += 1
            Next
        End If

        ' The display is refreshed only when ranges exist, and it is called directly with no
        ' sender and empty event arguments.
        If distribution.Ranges.Count > 0 Then
            RefreshDistribution(Nothing, EventArgs.Empty)
        End If
    End Sub
#End Region

End Class
