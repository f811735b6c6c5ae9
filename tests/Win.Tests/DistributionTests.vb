' Checks that a DistributionRange adds up the values of the cells placed in it and builds its
' caption from its low and high bounds.
Imports Xunit
Imports Cydalio.Win.OLAP

''' <summary>
''' Distribution analysis (job 24): the grid's values are placed in value ranges.
''' </summary>
Public Class DistributionTests

    <Fact>
    Public Sub RangeSumsTheCellsPlacedInItAndIsNamedByItsBounds()
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Invariant culture fixes the separators in the caption, so 1234.5 reads 1,234.5000,
            ' and the finally block restores the thread's culture.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            Dim Range As New DistributionRange()
            Range.Low = 10.0
            Range.High = 1234.5
            Range.AddRangeCell(1, 1, 12.5)
            Range.AddRangeCell(2, 1, 17.5)

            Assert.Equal(30.0, Range.Sum)
            Assert.Equal(2, Range.Cells.Count)
            Assert.Equal("10.0000 - 1,234.5000", Range.Caption)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

End Class
