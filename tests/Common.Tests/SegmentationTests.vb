' Checks SegementationSimulation, which turns a running sum, segment values and counts, and a
' contribution into shares and MDX text. The shared Simulation helper fixes those inputs: A is 25
' of 200 and A with B is 100 of 200. Each test sets the invariant culture first, so formatted
' numbers and MDX use dots as decimal marks.
Imports Xunit
Imports Cydalio.Common.Analysis

Public Class SegmentationTests

    Private Shared Function Simulation() As SegementationSimulation
        Dim S As New SegementationSimulation
        S.RunningSum = 200
        S.SegmentValue_A = 25
        S.SegmentValue_B = 75
        S.SegmentNumber_A = 3
        S.SegmentNumber_B = 9
        S.SegmentContribution_A = 20
        Return S
    End Function

    <Fact>
    Public Sub SegmentSharesAreTheirPartOfTheRunningSum()
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
        Dim S As SegementationSimulation = Simulation()
        ' 25 / 200 = 0.125, formatted as "12.50%". With RunningSum 0 the share is expected to be
        ' 0, not a division failure.
        Assert.Equal(0.125, S.PercentageA, 9)
        Assert.Equal("12.50%", S.FormatedPercentageA)
        S.RunningSum = 0
        Assert.Equal(0, S.PercentageA, 9)
    End Sub

    <Fact>
    Public Sub FoundQueriesTakeTheCumulativeShares()
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
        Dim S As SegementationSimulation = Simulation()
        Dim A As String = S.GetMdxSegement_A_Found("{[Measures].[Sales]} ON AXIS(0)", "", "[Customer].[All]", "[Customer].[Name]", "[Measures].[Sales]", "Sales")
        Assert.Contains("TopPercent(TopCount({Descendants([Customer].[All],[Customer].[Name],SELF)},500,[Measures].[Sales]), 12.50, [Measures].[Sales])", A)
        ' The found query still marks line breaks with pipes, as in "FROM|[Sales]|", while the
        ' expected query holds none.
        Assert.Contains("FROM|[Sales]|", A)
        ' B lies between A's share (12.5%) and A and B together (50%).
        Dim B As String = S.GetMdxSegement_B_Found("", "", "[Customer].[All]", "[Customer].[Name]", "[Measures].[Sales]", "Sales")
        ' B's text holds TopPercent at 50.00, which is (25 + 75) / 200 for A and B together, and
        ' at 12.50, which is A alone.
        Assert.Contains("[Measures].[Sales]), 50.00, [Measures].[Sales]),TopPercent(", B)
        Assert.Contains("[Measures].[Sales]),12.50, [Measures].[Sales]) )", B)
        ' With no members in segment A, the found query is an empty string.
        S.SegmentNumber_A = 0
        Assert.Equal("", S.GetMdxSegement_A_Found("", "", "", "", "", ""))
    End Sub

    <Fact>
    Public Sub ExpectedQueriesTakeTheContributionInWholePercents()
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
        Dim Mdx As String = Simulation().GetMdxSegement_A_Expected("", "", "[Customer].[All]", "[Customer].[Name]", "[Measures].[Sales]", "Sales")
        ' A contribution of 20 becomes the factor 0.20 on the count of expected members.
        Assert.Contains("Count([PP-SEG-EXPECTED-Members])*0.20,[Measures].[Sales])", Mdx)
        Assert.DoesNotContain("|", Mdx)
    End Sub

    <Fact>
    Public Sub SegmentationNamesAreReadBackFromReportText()
        Assert.Equal(SegmentationEnum.Contribution, SegementationSimulation.GetSegmentationEnumString("Contribution"))
        ' A name that matches no method falls back to SegmentationEnum.Simple.
        Assert.Equal(SegmentationEnum.Simple, SegementationSimulation.GetSegmentationEnumString("NoSuchMethod"))
    End Sub

End Class
