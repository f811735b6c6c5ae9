Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A distribution analysis run on the pivot table (its Distribution_Run operation) sorts the
''' measure's cells into the ranges that hold their values and colours each cell as its range;
''' removing it (Distribution_Remove) takes the colours off again.
''' </summary>
Public Class DistributionAnalysisTests

    <Fact>
    Public Sub EachCellJoinsTheRangeHoldingItsValueAndTakesItsColour()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Quarter].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Dim MyMeasure As PivotMeasure = MyTable.PivotMeasures.Single()
            Dim MyAnalysis As New DistributionAnalysis(MyMeasure)
            Dim MyLow As New DistributionRange(), MyHigh As New DistributionRange()
            MyLow.Low = 0.0 : MyLow.High = 12000.0 : MyLow.BackColor = Color.SteelBlue
            MyHigh.Low = 12000.0 : MyHigh.High = 1000000.0 : MyHigh.BackColor = Color.Red
            MyAnalysis.Ranges.Add(MyLow)
            MyAnalysis.Ranges.Add(MyHigh)

            MyTable.DoThisOperation(PivotTableOperations.Distribution_Run, MyAnalysis)

            Dim MyValues = Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(R) CDbl(MyTable(R, 1))).ToArray()
            Assert.Equal(MyValues.Count(Function(V) V < 12000.0), MyLow.Cells.Count)
            Assert.Equal(MyValues.Count(Function(V) V >= 12000.0), MyHigh.Cells.Count)
            Assert.True(MyLow.Cells.Count > 0 AndAlso MyHigh.Cells.Count > 0)
            For Each MyCell As IDistributionCell In MyLow.Cells.Concat(MyHigh.Cells)
                Assert.Equal(MyCell.Range.BackColor, MyTable.GetCellStyle(MyCell.Row, MyCell.Column).BackColor)
                Assert.Equal(CDbl(MyTable(MyCell.Row, 1)), MyCell.Value)
            Next

            ' Removing the analysis (Distribution_Remove) gives the cells back their own style.
            Dim MyColoured = MyLow.Cells.Concat(MyHigh.Cells).Select(Function(C) C.Row).ToArray()
            MyTable.DoThisOperation(PivotTableOperations.Distribution_Remove, MyAnalysis)
            Assert.Empty(MyLow.Cells)
            For Each MyRow As Integer In MyColoured
                Assert.NotEqual(Color.Red, If(MyTable.GetCellStyle(MyRow, 1) Is Nothing, Color.Empty, MyTable.GetCellStyle(MyRow, 1).BackColor))
                Assert.NotEqual(Color.SteelBlue, If(MyTable.GetCellStyle(MyRow, 1) Is Nothing, Color.Empty, MyTable.GetCellStyle(MyRow, 1).BackColor))
            Next
        End Using
    End Sub

End Class
