Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The pivot table's descriptive statistics of a measure (what the main window shows for a
''' measure) are taken over that measure's cells only, when the columns hold several measures.
''' </summary>
Public Class DescriptiveStatisticsTests

    <Fact>
    Public Sub TheStatisticsOfAMeasureCoverItsOwnCellsOnly()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMeasure As New PivotMeasure()
            MyMeasure.Name = "Sales Amount"

            MySample.Table.PrepareDescriptiveStatistics(MyMeasure)

            Assert.Equal(53959.0 + 41212.0, MyMeasure.DescriptiveStatistics.Sum)
            Assert.Equal(53959.0, MyMeasure.DescriptiveStatistics.Max)
            Assert.Equal(41212.0, MyMeasure.DescriptiveStatistics.Min)
        End Using
    End Sub

End Class
