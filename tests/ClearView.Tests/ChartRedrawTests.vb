' These tests run a Quantity-by-category report in the main window, chart Quantity through the
' Graph 2D split button, then press Graph tab items found by name and read the chart's type, axes,
' legend and gridlines back. A local counter hooked to the graph's Invalidated event counts
' redraws. It is reset after each check, so the next redraw assertion counts only what the click
' before it caused.
Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>A graph on screen is drawn again when the Graph tab changes its chart type (a stacked bar's axis reaching its whole stack), shows its legend or gridlines or changes an axis.</summary>
Public Class ChartRedrawTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' Four buttons act in turn on one graph: Pie, stacked bar, legend and major Y gridlines.
    ''' </summary>
    <Fact>
    Public Sub ThePieLegendAndGridlineButtonsDrawTheGraphAgain()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        ' The split button holds one item per measure, and Single fails unless exactly one is
        ' captioned Quantity.
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        Dim MyRedraws As Integer = 0
        ' The handler is attached only after the graph is shown, so its first drawing is not
        ' counted.
        AddHandler MyGraph.Invalidated, Sub() MyRedraws += 1

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBGraph2DPie").PerformClick()

        Assert.Equal(C1.Win.C1Chart.Chart2DTypeEnum.Pie, MyGraph.ChartGroups.Group0.ChartType)
        Assert.True(MyRedraws > 0)
        MyRedraws = 0

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBGraph2dBarStacked").PerformClick()

        ' The Y axis maximum must reach the sum of the first data column over every non-fixed row;
        ' for example, categories of 3, 5 and 2 stack to 10, so the axis needs a Max of at least
        ' 10.
        Assert.True(MyGraph.ChartArea.AxisY.Max >= Enumerable.Range(mvarWindow.PivotTable.Rows.Fixed, mvarWindow.PivotTable.Rows.Count - mvarWindow.PivotTable.Rows.Fixed).Sum(Function(r) CDbl(mvarWindow.PivotTable.GetCellValue(r, mvarWindow.PivotTable.Cols.Fixed))))
        MyRedraws = 0

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RTBLegendVisible").PerformClick()

        Assert.True(MyGraph.Legend.Visible)
        Assert.True(MyRedraws > 0)
        MyRedraws = 0

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RTBGridLinesAxisYMajor").PerformClick()

        Assert.True(MyGraph.ChartArea.AxisY.GridMajor.Visible)
        Assert.True(MyRedraws > 0)
    End Sub

    ''' <summary>The Axes list's None hides the graph's horizontal axis and draws the graph again at once.</summary>
    <Fact>
    Public Sub TheAxesNoneToggleDrawsTheGraphAgain()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Wait()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        Dim MyRedraws As Integer = 0
        AddHandler MyGraph.Invalidated, Sub() MyRedraws += 1

        ' After this toggle the X axis must be hidden and at least one redraw must follow.
        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RTBAxisXNone").PerformClick()

        Assert.False(MyGraph.ChartArea.AxisX.Visible)
        Assert.True(MyRedraws > 0)
    End Sub

End Class
