Imports System.Linq
Imports C1.Win.C1Ribbon
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Exceptions Analysis split button (PrepareConditionalMenus, from the window's constructor): its
''' Above Average preset adds a rule to the measure of the selected cell of the report's pivot table and highlights
''' that measure's cells above its average; the Format group's Exceptions Edit, View and Remove act on a rule it made.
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

    ''' <summary>
    ''' After Top 10 Items on a Sales Amount cell, Exceptions Edit, View and Remove list the exception (and the Conditional
    ''' Measure split button its measure): Edit shows its rule in the exceptions dialog, its Value box on screen, and Top 1
    ''' marks Bikes only, View lists that cell in the Conditional Explorer, Remove takes the exception and its marks away and
    ''' empties the menus.
    ''' </summary>
    <Fact>
    Public Sub AnExceptionIsEditedViewedAndRemovedFromTheRibbon()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount], [Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyColumn As Integer = MyTable.Cols.Fixed
        MyTable.Select(MyTable.Rows.Fixed, MyColumn)
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBExceptionTop10Items").PerformClick()
        Dim MyException As PivotException = MyTable.PivotMeasures.Single(Function(m) m.Caption = "Sales Amount").PivotExceptions.Single()
        Dim MyMenus As RibbonMenu() = {"RMExceptionsEdit", "RMExceptionsView", "RMExceptionsRemove"}.Select(Function(n) WindowRibbon.Item(Of RibbonMenu)(mvarWindow, n)).ToArray()
        Assert.All(MyMenus, Sub(m) Assert.Same(MyException, m.Items.Cast(Of RibbonItem)().Single().Tag))
        Assert.Equal("Sales Amount", WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBConditionalMeasure").Items.OfType(Of RibbonMenu)().Single().Text)
        Dim MyMarked As Func(Of String()) = Function() Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).Where(Function(r) MyTable.GetCellStyle(r, MyColumn).Name = MyException.MinName).Select(Function(r) CStr(MyTable(r, 0))).ToArray()
        Assert.Equal(3, MyMarked().Length)

        Dim MyTimer As New Timer With {.Interval = 100}
        Dim MyShown As Boolean
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType.Name = "DialogExceptions")
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     Dim MyValue As C1.Win.C1InputPanel.InputNumericBox = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(MyDialog).Single().Items.OfType(Of C1.Win.C1InputPanel.InputNumericBox)().Single(Function(i) i.Name = "C1Value")
                                     ' the Value box is shown under its Setting header (the header's group stayed closed)
                                     MyShown = MyValue.Value = 10 AndAlso MyValue.Control.Visible
                                     MyValue.Value = 1
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        mvarAnswers.Add(MyTimer)
        MyTimer.Start()
        MyMenus(0).Items(0).PerformClick()
        Assert.True(MyShown)
        Assert.Equal({"Bikes"}, MyMarked())

        MyMenus(1).Items(0).PerformClick()
        Assert.True(mvarWindow.ConditionalExplorer.Visible)
        Assert.Equal("Bikes - Sales Amount", CStr(mvarWindow.ConditionalExplorer.ExceptionSource(mvarWindow.ConditionalExplorer.ExceptionSource.Rows.Count - 1, 1)))

        MyMenus(2).Items(0).PerformClick()
        Assert.Empty(MyTable.PivotMeasures.Single(Function(m) m.Caption = "Sales Amount").PivotExceptions)
        Assert.Empty(MyMarked())
        Assert.All(MyMenus, Sub(m) Assert.Equal(0, m.Items.Count))
    End Sub

End Class
