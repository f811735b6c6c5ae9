' Builds the distribution-analysis breakdown for the pivot measure held in the ribbon's
' RSBDistributionSelected tag, using the form's PivotTable and the ribbon's parameter,
' segment-count and colour controls as input. InitialiseDistribution prepares the measure's
' descriptive statistics if needed and derives a reference value from the checked parameter
' button. It then asks the statistics for low and high frequency ranges around that value and
' builds one colour per range. Finally it rebuilds the measure's DistributionAnalysis.Ranges in
' place and raises DistributionAnalysisChanged when ranges exist.
Imports Cydalio.Win.OLAP
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Distribution Analysis"
    ''' <summary>
    ''' Every guard below returns silently and leaves the existing analysis as it was, apart from
    ''' any properties already assigned before the exit.
    ''' </summary>
    Private Sub InitialiseDistribution()
        Dim oStats As Cydalio.Common.Math.Statistics.DescriptiveStatistics = Nothing
        Dim oDistributionAnalysis As Cydalio.Olap.Data.IDistributionAnalysis = Nothing
        Dim aHighColors() As Color
        Dim iHighSegments As Integer
        Dim aLowColors() As Color
        Dim iLowSegments As Integer
        Dim oTable As PivotTable = Nothing
        Dim dSegments(,) As Double
        Dim oMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim i As Integer
        Dim aColors() As Color
        Dim iColour As Integer
        Dim iSegment As Integer
        Dim oTarget As DistributionRange

        oTable = Me.PivotTable
        If oTable Is Nothing Then
            Exit Sub
        End If
        If oTable.PivotMeasures Is Nothing Then
            Exit Sub
        End If
        If oTable.PivotMeasures.Count <= 0 Then
            Exit Sub
        End If

        If RSBDistributionSelected.Tag Is Nothing Then
            Exit Sub
        End If
        ' The check is for the exact PivotMeasure type, so a Tag holding a derived type is
        ' rejected as well.
        If RSBDistributionSelected.Tag.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Exit Sub
        End If

        oMeasure = CType(RSBDistributionSelected.Tag, Cydalio.Olap.Data.PivotMeasure)
        ' With no data loaded, the table prepares statistics for this measure first, and then the
        ' measure prepares its own, so DescriptiveStatistics can be read below.
        If oMeasure.Data Is Nothing Then
            oTable.PrepareDescriptiveStatistics(oMeasure)
            oMeasure.PrepareDescriptiveStatistics()
        End If

        oDistributionAnalysis = CType(oMeasure.DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        If oDistributionAnalysis Is Nothing Then
            Exit Sub
        End If

        ' The reference value is reset before the statistics are checked, so an exit on missing
        ' statistics leaves it at 0; the same 0 stands if no parameter button is checked.
        oDistributionAnalysis.ReferenceValue = 0

        If oMeasure.Data Is Nothing Then
            oTable.PrepareDescriptiveStatistics(oMeasure)
            oMeasure.PrepareDescriptiveStatistics()
        End If

        oStats = CType(oMeasure.DescriptiveStatistics, Cydalio.Common.Math.Statistics.DescriptiveStatistics)
        If oStats Is Nothing Then
            Exit Sub
        End If

        ' Select Case True takes the first checked button in this order; the ribbon menu caption
        ' is set to that button's text so the menu shows the active choice.
        Select Case True
            Case RBParameters_Mean.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean
                RMParameters.Text = RBParameters_Mean.Text

            Case RBParameters_Median.Checked
                oDistributionAnalysis.ReferenceValue = oStats.Median
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median
                RMParameters.Text = RBParameters_Median.Text

            Case RBParameters_0315_Average.Checked
                ' The reference is a fixed fraction of the mean: with a mean of 200 it becomes 200
                ' * 0.315 = 63.
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage * 0.31499999999999995
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_68_LOW
                RMParameters.Text = RBParameters_0315_Average.Text

            Case RBParameters_1685_Average.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage * 1.685
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_68_HIGH
                RMParameters.Text = RBParameters_1685_Average.Text

            Case RBParameters_005_Average.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage * 0.050000000000000044
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_95_LOW
                RMParameters.Text = RBParameters_005_Average.Text

            Case RBParameters_195Average.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage * 1.95
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_95_HIGH
                RMParameters.Text = RBParameters_195Average.Text

            Case RBParameters_Average_STdDev.Checked
                ' The standard-deviation cases shift the mean by one or three deviations: mean 50
                ' and StdDev 10 give 40 here, 60 for the next case and 20 or 80 for the
                ' three-deviation cases.
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage - oStats.StdDev
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.StdDev_1_LOW
                RMParameters.Text = RBParameters_Average_STdDev.Text

            Case RBParameters_Average_And_StdDev.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage + oStats.StdDev
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.StdDev_1_HIGH
                RMParameters.Text = RBParameters_Average_And_StdDev.Text

            Case RBParameters_Average_3_StdDev.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage - 3 * oStats.StdDev
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.StdDev_3_LOW
                RMParameters.Text = RBParameters_Average_3_StdDev.Text

            Case RBParameters_Average_And_3_StdDev.Checked
                oDistributionAnalysis.ReferenceValue = oStats.MeanAverage + 3 * oStats.StdDev
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.StdDev_3_HIGH
                RMParameters.Text = RBParameters_Average_And_3_StdDev.Text

            Case RBParameters_20_Maximum.Checked
                ' The maximum-based cases take a fixed share of Max: a Max of 500 gives 100, 200,
                ' 300 or 400.
                oDistributionAnalysis.ReferenceValue = 0.2 * oStats.Max
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Max_20
                RMParameters.Text = RBParameters_20_Maximum.Text

            Case RBParameters_40_Maximum.Checked
                oDistributionAnalysis.ReferenceValue = 0.4 * oStats.Max
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Max_40
                RMParameters.Text = RBParameters_40_Maximum.Text

            Case RBParameters_60_Maximum.Checked
                oDistributionAnalysis.ReferenceValue = 0.6 * oStats.Max
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Max_60
                RMParameters.Text = RBParameters_60_Maximum.Text

            Case RBParameters_80_Maximum.Checked
                oDistributionAnalysis.ReferenceValue = 0.8 * oStats.Max
                oDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Max_80
                RMParameters.Text = RBParameters_80_Maximum.Text
        End Select

        ' Both areas default to 5 segments when none of their toggle buttons is checked.
        iLowSegments = 5
        iHighSegments = 5

        Select Case True
            Case RTBLowAreaSegments_5.Checked
                iLowSegments = 5
            Case RTBLowAreaSegments_10.Checked
                iLowSegments = 10
            Case RTBLowAreaSegments_15.Checked
                iLowSegments = 15
            Case RTBLowAreaSegments_20.Checked
                iLowSegments = 20
            Case RTBLowAreaSegments_25.Checked
                iLowSegments = 25
        End Select

        Select Case True
            Case RTBHighAreaSegments_5.Checked
                iHighSegments = 5
            Case RTBHighAreaSegments_10.Checked
                iHighSegments = 10
            Case RTBHighAreaSegments_15.Checked
                iHighSegments = 15
            Case RTBHighAreaSegments_20.Checked
                iHighSegments = 20
            Case RTBHighAreaSegments_25.Checked
                iHighSegments = 25
        End Select

        oDistributionAnalysis.LowSegments = iLowSegments
        oDistributionAnalysis.HighSegments = iHighSegments

        ' The requested counts are passed here before any capping; each row of the returned 2-D
        ' array is one range, with Low in its first column and High in its last.
        dSegments = oStats.GetSplittedFrequencyRanges(iLowSegments, iHighSegments, oDistributionAnalysis.ReferenceValue)
        If dSegments Is Nothing Then
            ' A null result ends the method with the new segment counts and reference already
            ' stored but the old RangeData and Ranges kept.
            Exit Sub
        End If
        oDistributionAnalysis.RangeData = dSegments
        ' The ranges are as many as the statistics give: each area holds no more than half the values.
        iLowSegments = Math.Min(iLowSegments, CInt(oStats.Count / 2.0#))
        iHighSegments = Math.Min(iHighSegments, CInt(oStats.Count / 2.0#))

        ' Each colour array gets exactly one slot per capped segment.
        ReDim aLowColors(iLowSegments - 1)
        ReDim aHighColors(iHighSegments - 1)

        ' The low area receives the low-area and reference colours, and the high area the
        ' reference and high-area colours, so both areas meet at the reference colour.
        CreateGradientColors(aLowColors, RCPLowAreaColor.Color, RCPReferenceColor.Color)
        CreateGradientColors(aHighColors, RCPReferenceColor.Color, RCPHighAreaColor.Color)

        oDistributionAnalysis.LowColor = RCPLowAreaColor.Color
        oDistributionAnalysis.HighColor = RCPHighAreaColor.Color
        oDistributionAnalysis.ReferenceColor = RCPReferenceColor.Color

        ' The combined array holds the low colours first, then grows by one slot for each high
        ' colour: 5 low and 5 high give indices 0-4 low and 5-9 high, matching the ranges from
        ' lowest to highest.
        If Not aLowColors Is Nothing AndAlso Not aHighColors Is Nothing Then
            ReDim aColors(iLowSegments - 1)
            For i = aLowColors.GetLowerBound(0) To aLowColors.GetUpperBound(0)
                aColors(i) = aLowColors(i)
            Next
            For i = aHighColors.GetLowerBound(0) To aHighColors.GetUpperBound(0)
                ReDim Preserve aColors(aColors.GetUpperBound(0) + 1)
                aColors(aColors.GetUpperBound(0)) = aHighColors(i)
            Next

            oDistributionAnalysis.RangeColors = aColors
        End If

        ' Ranges are rebuilt from scratch on every call, so any earlier selection or cell
        ' assignments are discarded.
        oDistributionAnalysis.Ranges.Clear()

        'Enumerate segments to get breakdown
        If Not oDistributionAnalysis.RangeData Is Nothing AndAlso oDistributionAnalysis.RangeData.Length > 0 Then
            iColour = 0
            ' iColour walks RangeColors in step with the rows of RangeData, giving the nth range
            ' the nth colour.
            For iSegment = oDistributionAnalysis.RangeData.GetLowerBound(0) To oDistributionAnalysis.RangeData.GetUpperBound(0)
                oTarget = New DistributionRange
                oTarget.Low = CDec(oDistributionAnalysis.RangeData(iSegment, oDistributionAnalysis.RangeData.GetLowerBound(1)))
                oTarget.High = CDec(oDistributionAnalysis.RangeData(iSegment, oDistributionAnalysis.RangeData.GetUpperBound(1)))
                oTarget.BackColor = oDistributionAnalysis.RangeColors(iColour)
                oTarget.IsSelected = False
                ' New ranges start unselected and with no cells.
                oTarget.Cells.Clear()
                oDistributionAnalysis.Ranges.Add(oTarget)
                iColour += 1
            Next
        End If

        If oDistributionAnalysis.Ranges.Count > 0 Then
            ' Listeners are told of the change only when at least one range was built; the sender
            ' is passed as Nothing.
            DistributionAnalysisChanged(Nothing, EventArgs.Empty)
        End If

    End Sub
#End Region

End Class
