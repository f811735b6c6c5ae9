Imports Xunit
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Math.Statistics.Distributions

Public Class DistributionTests

    <Fact>
    Public Sub NormalCdfIsOneHalfAtTheMeanAndFollowsTheScale()
        Dim N As New Normal()
        N.Location = 10
        N.Scale = 2
        Assert.Equal(0.5, N.CDF(10), 6)
        Assert.Equal(0.841345, N.CDF(12), 4)
    End Sub

    <Fact>
    Public Sub NormalCdfOfTheDistributionFunctionsFollowsTheScale()
        ' X 12 with location 10 and scale 2 lies one scale above the location.
        Assert.Equal(0.841345, Distribution.NormalCDF(12, 10, 2), 4)
    End Sub

    <Fact>
    Public Sub RayleighCdfComesFromTheChiWithTwoDegreesOfFreedom()
        ' Rayleigh CDF: 1 - exp(-x^2 / (2 sigma^2)); x = sigma gives 1 - exp(-1/2).
        Assert.Equal(1 - System.Math.Exp(-0.5), New Rayleigh(1).CDF(1), 4)
    End Sub

    <Fact>
    Public Sub DescriptiveStatisticsSummariseTheCellsOfAMeasure()
        ' A measure hands its cells over as a two-dimensional array of objects.
        Dim Cells As Array = New Object(,) {{2, 4}, {4, 4}, {5, 5}, {7, 9}}
        Dim Stats As New DescriptiveStatistics
        Stats.SetData(Cells, False)
        Assert.Equal(8, Stats.Count)
        Assert.Equal(40, Stats.Sum, 9)
        Assert.Equal(5, Stats.MeanAverage, 9)
        Assert.Equal(4.5, Stats.Median, 9)
        ' The sample standard deviation divides by n - 1: sqrt(32 / 7).
        Assert.Equal(System.Math.Sqrt(32 / 7), Stats.StdDev, 9)
        Assert.Equal(9, Stats.Max, 9)
    End Sub

    <Fact>
    Public Sub DescriptiveStatisticsGiveTheSkewAndKurtosisOfASkewedSeries()
        Dim Stats As New DescriptiveStatistics
        Stats.SetData(New Object(,) {{2, 4}, {4, 4}, {5, 5}, {7, 9}}, False)
        ' The sample skewness and excess kurtosis, as a spreadsheet's SKEW and KURT give them.
        Assert.Equal(0.818488, Stats.Skew, 5)
        Assert.Equal(0.940625, Stats.Kurtosis, 5)
    End Sub

    <Fact>
    Public Sub EachValueIsCountedInOneFrequencyRange()
        Dim Stats As New DescriptiveStatistics
        Stats.SetData(New Object(,) {{2, 4}, {4, 4}, {5, 5}, {7, 9}}, False)
        ' Eight values give eight ranges of width 7 / 8 from 2 to 9.
        Dim Info As Frequency = Stats.FrequencyInfo
        Assert.Equal(8, Info.DataRanges.GetLength(0))
        Assert.Equal(New Integer() {1, 0, 3, 2, 0, 1, 0, 1}, Info.FrequencyValuesNatural)
    End Sub

    <Fact>
    Public Sub NormalCdfReachesOneFarInTheUpperTail()
        Assert.Equal(1.0, New Normal(0, 1).CDF(20), 9)
    End Sub

    <Fact>
    Public Sub BetaCharacteristicValuesGiveTheVarianceOfTheShapes()
        ' Bounds 0 and 10 with shapes 2 and 3: variance 2 * 3 * 10^2 / ((2 + 3 + 1) * (2 + 3)^2) = 4.
        Dim Values As DistributionCharacteristicValues = Distribution.CV(Distribution.DistributionTypeEnum.Beta, 0, 10, New Double() {2, 3})
        Assert.Equal(4, Values.Variance, 9)
    End Sub

End Class
