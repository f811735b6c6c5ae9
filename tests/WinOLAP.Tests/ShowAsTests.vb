' Applies the ribbon's show-as functions to a table of two measures by year and checks where their
' calculated columns or rows land. Each ShowData call toggles its function: the first adds its
' lines, and a second removes them, shifting the remaining calculated columns left into the gap.
' The functions stay in CalculatedRowCols and are laid out again when the query reruns. Column 0
' holds the years, column 1 Quantity and column 2 Sales Amount.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The grid functions the main window's ribbon asks for (PivotTable.ShowData, the base's ShowMode
''' toggling OnShowAs/OnRemoveAs) over the sample cube's two measures by year: calculated lines of
''' each cell's % in its series, rank and difference, of a series' sum, and their removal.
''' </summary>
Public Class ShowAsTests

    Private Const Mdx As String = "SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]"

    <Fact>
    Public Sub PercentInSeriesRankAndDifferenceColumnsFollowEachMeasureAndGoAgain()
        Using MySample As New SamplePivotTable(Mdx)
            Dim MyTable As PivotTable = MySample.Table
            ' These counts are taken before any function is applied; calculated columns are
            ' appended after MyColumns.
            Dim MyColumns As Integer = MyTable.Cols.Count, MyRows As Integer = MyTable.Rows.Count
            Dim MyFirst As Integer = MyTable.Rows.Fixed
            Dim MySales As Double() = Enumerable.Range(MyFirst, MyRows - MyFirst).Select(Function(R) CDbl(MyTable.GetCellValue(R, 2))).ToArray()

            MyTable.ShowData(PivotShowMode.PercentInSeriesRight)
            ' Each function adds two columns, one per measure; Sales Amount's is the second, at
            ' MyColumns + 1.
            Assert.Equal(MyColumns + 2, MyTable.Cols.Count)
            Assert.Equal(100.0, Enumerable.Range(MyFirst, MySales.Length).Sum(Function(R) CDbl(MyTable(R, MyColumns + 1))), 6)
            Assert.Equal(100 * MySales(0) / MySales.Sum(), CDbl(MyTable(MyFirst, MyColumns + 1)), 6)

            MyTable.ShowData(PivotShowMode.RankRight)
            Dim MyGreatest As Integer = Array.IndexOf(MySales, MySales.Max())
            ' Rank 1 goes to the largest sales, and the rank equal to the row count goes to the
            ' smallest.
            Assert.Equal(1.0, CDbl(MyTable(MyFirst + MyGreatest, MyColumns + 3)))
            Assert.Equal(CDbl(MySales.Length), CDbl(MyTable(MyFirst + Array.IndexOf(MySales, MySales.Min()), MyColumns + 3)))

            MyTable.ShowData(PivotShowMode.DifferenceRight)
            ' The first data row has no earlier row to differ from, so its difference is empty.
            Assert.Null(MyTable(MyFirst, MyColumns + 5))
            Assert.Equal(MySales(1) - MySales(0), CDbl(MyTable(MyFirst + 1, MyColumns + 5)), 6)

            ' Asked again, a function goes; the others stay, and the data cells keep their measure.
            MyTable.ShowData(PivotShowMode.PercentInSeriesRight)
            ' Removing the percent pair shifts rank to MyColumns + 1 and difference to MyColumns +
            ' 3.
            Assert.Equal(MyColumns + 4, MyTable.Cols.Count)
            Assert.False(MyTable.CalculatedRowCols.CheckingExistingItem(PivotShowMode.PercentInSeriesRight))
            Assert.True(MyTable.CalculatedRowCols.CheckingExistingItem(PivotShowMode.RankRight))
            Assert.Equal(1.0, CDbl(MyTable(MyFirst + MyGreatest, MyColumns + 1)))
            Assert.Equal(MySales(1) - MySales(0), CDbl(MyTable(MyFirst + 1, MyColumns + 3)), 6)

            ' Run again, the table shows the same functions on its new result.
            MyTable.ExecuteQuery()
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal(MyColumns + 4, MyTable.Cols.Count)
            Assert.Equal(1.0, CDbl(MyTable(MyFirst + MyGreatest, MyColumns + 1)))
        End Using
    End Sub

    <Fact>
    Public Sub ASumsRowOnTopMovesTheDataDownWithTheirMeasures()
        Using MySample As New SamplePivotTable(Mdx)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyFirst As Integer = MyTable.Rows.Fixed, MyRows As Integer = MyTable.Rows.Count
            Dim MyQuantity As Double = Enumerable.Range(MyFirst, MyRows - MyFirst).Sum(Function(R) CDbl(MyTable.GetCellValue(R, 1)))
            ' Selecting the cell moves the table's current cell, so each call changes Row and Col
            ' as a side effect.
            Dim MyMeasure As Func(Of Integer, Object) = Function(R)
                                                            MyTable.Row = R : MyTable.Col = 2
                                                            Return MyTable.SelectedObject
                                                        End Function
            Dim MySales As Object = MyMeasure(MyFirst)

            MyTable.ShowData(PivotShowMode.SumsTop)
            Assert.Equal(MyRows + 1, MyTable.Rows.Count)
            Assert.Equal(MyQuantity, CDbl(MyTable(MyFirst, 1)), 6)
            ' The sums row at MyFirst stands for no measure, while the first data row, now one
            ' lower, still returns the same object.
            Assert.Null(MyMeasure(MyFirst))
            Assert.Same(MySales, MyMeasure(MyFirst + 1))

            MyTable.ShowData(PivotShowMode.SumsTop)
            ' A second SumsTop removes the sums row, and the data rows move back up.
            Assert.Equal(MyRows, MyTable.Rows.Count)
            Assert.Same(MySales, MyMeasure(MyFirst))
        End Using
    End Sub

End Class
