Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The insert-function buttons that compare cells (% in Set, Rank, Difference) compare a cell with the cells of its own
''' measure only: % in Set divides by the measure's total, and a row of two measures has no difference between them.
''' </summary>
Public Class FunctionsByMeasureTests
    Inherits SampleWindowTests

    Private Sub Toggle(ByVal MyMenu As String, ByVal MyMode As PivotShowMode)
        Dim MyButton As RibbonToggleButton = WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, MyMenu).Items.OfType(Of RibbonToggleButton)().Single(Function(i) MyMode.Equals(i.Tag))
        MyButton.Pressed = Not MyButton.Pressed
        MyButton.PerformClick()
    End Sub

    <Fact>
    Public Sub PercentInSetDividesByTheMeasuresTotalAndDifferenceComparesNoTwoMeasures()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity], [Measures].[Cost]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As PivotTable = mvarWindow.PivotTable
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Dim MyQuantity As Integer = MyTable.Cols.Fixed
        Dim MyTotal As Double = MyRows.Sum(Function(r) CDbl(MyTable.GetCellValue(r, MyQuantity)))

        Toggle("RSBInsertFunctionsRight", PivotShowMode.PercentInSetRight)

        Dim MyPercent As Integer = MyTable.Cols.Fixed + 2
        For Each MyRow As Integer In MyRows
            Assert.Equal(100 * CDbl(MyTable.GetCellValue(MyRow, MyQuantity)) / MyTotal, CDbl(MyTable(MyRow, MyPercent)), 6)
        Next

        Toggle("RSBInsertFunctionsBottom", PivotShowMode.DifferenceBottom)

        Dim MyDifferences As Integer() = Enumerable.Range(0, MyTable.Rows.Count).Where(Function(r) TypeOf MyTable.Rows(r).UserData Is CalculatedRowCol).ToArray()
        Assert.Equal(MyRows.Length, MyDifferences.Length)
        Assert.All(MyDifferences, Sub(r) Assert.Null(MyTable(r, MyQuantity + 1)))
    End Sub

End Class
