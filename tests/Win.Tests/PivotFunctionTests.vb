Imports Xunit
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data

''' <summary>
''' Grid functions (job 20): the rows and columns a function adds are tracked by index and show
''' mode, so a mode can be found again, re-applied or dropped without touching the others.
''' </summary>
Public Class PivotFunctionTests

    <Fact>
    Public Sub CalculatedRowsAreKeptOncePerIndexAndModeAndDroppedByMode()
        Dim RowCols As New CalculatedRowCols()
        RowCols.Add(New CalculatedRowCol(3, PivotShowMode.SumsBottom))
        RowCols.Add(New CalculatedRowCol(3, PivotShowMode.SumsBottom))
        RowCols.Add(New CalculatedRowCol(4, PivotShowMode.AverageBottom))

        Assert.Equal(2, RowCols.Count)
        Assert.True(RowCols.CheckingExistingItem(PivotShowMode.AverageBottom))
        Assert.False(RowCols.CheckingExistingItem(PivotShowMode.SumsTop))

        Dim WithoutSums As CalculatedRowCols = RowCols.Clone(PivotShowMode.SumsBottom)
        Assert.Equal(1, WithoutSums.Count)
        Assert.Equal(PivotShowMode.AverageBottom, WithoutSums(0).PivotShowMode)
        Assert.Equal(4, WithoutSums.MaxIndex)
    End Sub

End Class
