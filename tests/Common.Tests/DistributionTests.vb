Imports Xunit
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

End Class
