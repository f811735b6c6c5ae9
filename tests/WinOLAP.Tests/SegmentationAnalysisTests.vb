' Runs a three-segment ABC segmentation on the product rows of the sample cube through the table's
' Segmentation_Run operation and checks the cells it fills. Each product gets an expected type
' from the simulation's product shares, a found type from its sales share, and a default type. The
' settings go on the segmentation's SegementationSimulation before the run, and the results are
' read straight after it.
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A segmentation run on the pivot table (its Segmentation_Run operation) over the products'
''' sales on the sample cube: the ABC segments expected from the shares of products set against
''' those found from the shares of sales.
''' </summary>
Public Class SegmentationAnalysisTests

    <Fact>
    Public Sub TheProductsFallIntoTheExpectedAndFoundABCSegments()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Sales Amount"
            Dim MySegmentation As New Segmentation(MyMeasure)
            With MySegmentation.SegementationSimulation
                .Simulation = SimulationeEnum.ThreeSegments
                .SegmentNumber_A = 20 : .SegmentNumber_B = 30
                .SegmentContribution_A = 50 : .SegmentContribution_B = 45
                ' The five products' sales sum to 52500 + 39600 + 1645 + 1250 + 176 = 95171.
                .TotalEarnings = 95171
            End With

            ' The asserts follow without a wait, so the operation fills the cells before it
            ' returns.
            MySample.Table.DoThisOperation(PivotTableOperations.Segmentation_Run, MySegmentation)

            ' Mountain-100 52500, Road-200 39600, Helmet 1645, Jersey 1250, Water Bottle 176.
            Dim MyCells = MySegmentation.SegmentationCells
            Assert.Equal({"Mountain-100", "Road-200", "Helmet", "Jersey", "Water Bottle"}, MyCells.Select(Function(C) C.Caption).ToArray())
            Assert.Equal({SegementationCellEnum.A, SegementationCellEnum.B, SegementationCellEnum.B, SegementationCellEnum.C, SegementationCellEnum.C}, MyCells.Select(Function(C) C.ExpectedType).ToArray())
            Assert.Equal({SegementationCellEnum.Segment1, SegementationCellEnum.Segment2, SegementationCellEnum.Segment3, SegementationCellEnum.Segment3, SegementationCellEnum.Segment3}, MyCells.Select(Function(C) C.FoundType).ToArray())
            ' These are the counts of the ExpectedType column below: one A, two B, two C.
            Assert.Equal({1, 2, 2}, {MySegmentation.ExpectedSimulation.SegmentNumber_A, MySegmentation.ExpectedSimulation.SegmentNumber_B, MySegmentation.ExpectedSimulation.SegmentNumber_C})
            ' These are the counts of FoundType by segment: Mountain-100 in Segment1, Road-200 in
            ' Segment2, the other three in Segment3.
            Assert.Equal({1, 1, 3}, {MySegmentation.FoundSimulation.SegmentNumber_A, MySegmentation.FoundSimulation.SegmentNumber_B, MySegmentation.FoundSimulation.SegmentNumber_C})
            Assert.Equal({SegementationCellEnum.Failure, SegementationCellEnum.Warning, SegementationCellEnum.Normal, SegementationCellEnum.Normal, SegementationCellEnum.Normal}, MyCells.Select(Function(C) C.DefaultType).ToArray())
        End Using
    End Sub

End Class
