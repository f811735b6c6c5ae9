Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Exceptions Analysis split button (PrepareConditionalMenus, from the window's constructor): its
''' Above Average preset adds a rule to the measure of the selected cell of the report's pivot table and highlights
''' that measure's cells above its average.
''' </summary>
Public Class ExceptionRibbonTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub AboveAverageHighlightsTheSelectedMeasuresCellsAboveItsAverage()
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        ExecuteReport(MySource, MyData)
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Wait()
        Dim MyColumn As Integer = MyTable.Cols.Fixed
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Assert.True(MyRows.Length > 2)
        MyTable.Select(MyTable.Rows.Fixed, MyColumn)
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MySplit As C1.Win.C1Ribbon.RibbonSplitButton = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()).OfType(Of C1.Win.C1Ribbon.RibbonSplitButton)().Single(Function(i) i.Name = "RSBExceptionsAnalysis")

        MySplit.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "RBExceptionAverageAbove").PerformClick()

        Dim MyException As PivotException = MyTable.PivotMeasures(0).PivotExceptions.Cast(Of PivotException)().Single()
        Dim MyHighlighted As Integer() = MyRows.Where(Function(r) MyTable.GetCellStyle(r, MyColumn) IsNot Nothing AndAlso MyTable.GetCellStyle(r, MyColumn).Name = MyException.MinName).ToArray()
        Dim MyAverage As Double = MyRows.Average(Function(r) CDbl(MyTable.GetCellValue(r, MyColumn)))
        Assert.NotEmpty(MyHighlighted)
        Assert.Equal(MyRows.Where(Function(r) CDbl(MyTable.GetCellValue(r, MyColumn)) > MyAverage).ToArray(), MyHighlighted)
    End Sub

End Class
