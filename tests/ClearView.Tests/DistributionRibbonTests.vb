' Tests the Distribution Analysis tab against a pivot of the sample cube's Quantity measure, with
' one data column at Cols.Fixed and one row per month (or per category, from the colour tests).
' Each test follows the same order: ExecuteMonthlyQuantities fills mvarWindow.PivotTable,
' DistributionTabItems flattens the tab into a list searched by Name, ChooseTheMeasureInItsDialog
' answers the modal measure dialog, and only then are Run, the segment toggles or the explorer
' buttons clicked. Each check reads the state the window holds: DistributionAnalysis,
' DistributionExplorer and the cell styles of the pivot table.
' AssertEachCellHasTheColourOfItsRange is the shared check that ties each value to exactly one
' range's colour.
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Distribution Analysis tab (PrepareDistibutionMenus, PrepareLowAreaMenus and PrepareHighAreaMenus, from
''' the window's constructor), shown with the report's pivot table: its measure button picks the report's measure in the measure dialog, Run colours that
''' measure's cells by the range of the distribution each value falls in, and a Low Area segment count splits the low area
''' into that many ranges and colours the cells again; its Reference Point group's Median splits the ranges at the median;
''' Select All and UnCheck All select every range in the distribution explorer or none; the chosen measure's Remove item
''' takes the colours off again; the explorer's Range Data lists each range's cells and its graph charts their count.
''' </summary>
Public Class DistributionRibbonTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' The counts trace the segment change: 10 ranges before Run, then 15 once the low area has 10
    ''' segments, which leaves 5 ranges above the reference point.
    ''' </summary>
    <Fact>
    Public Sub RunColoursTheMeasuresCellsByTheirRangesAndTheLowAreaCountSplitsTheLowArea()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = Me.ExecuteMonthlyQuantities()
        Dim MyTab As C1.Win.C1Ribbon.RibbonTab = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis")
        ' The tab's visibility is checked only after InitialiseRibbon has run with the report's
        ' pivot table already in the window.
        mvarWindow.InitialiseRibbon()
        Assert.True(MyTab.Visible)
        ' The flattened list reaches the segment toggle buttons, which sit inside containers
        ' rather than directly in a group.
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(MyTab)
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis
        Assert.Equal("Quantity", MyAnalysis.Caption)
        Assert.Equal(10, MyAnalysis.Ranges.Count)

        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()

        Me.AssertEachCellHasTheColourOfItsRange(MyTable, MyAnalysis)

        ' No second Run is clicked: the toggle alone must rebuild the ranges and recolour the
        ' cells, as the colour check below requires.
        MyItems.Single(Function(i) i.Name = "RTBLowAreaSegments_10").PerformClick()

        Assert.Equal(10, MyAnalysis.LowSegments)
        Assert.Equal(15, MyAnalysis.Ranges.Count)
        Assert.True(CType(MyItems.Single(Function(i) i.Name = "RTBLowAreaSegments_10"), C1.Win.C1Ribbon.RibbonToggleButton).Pressed)
        ' Only one segment toggle stays pressed, so the 5-segment toggle must be released when 10
        ' is chosen.
        Assert.False(CType(MyItems.Single(Function(i) i.Name = "RTBLowAreaSegments_5"), C1.Win.C1Ribbon.RibbonToggleButton).Pressed)
        Me.AssertEachCellHasTheColourOfItsRange(MyTable, MyAnalysis)
    End Sub

    <Fact>
    Public Sub TheMedianReferencePointSplitsTheRangesAtTheMeasuresMedian()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis
        ' The data rows' values are sorted ascending so that the middle elements can be picked by
        ' index.
        Dim MyValues As Double() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).Select(Function(r) CDbl(MyTable.GetCellValue(r, MyTable.Cols.Fixed))).OrderBy(Function(v) v).ToArray()
        ' For an even count, such as 24 months, this averages indexes 11 and 12. For an odd count,
        ' such as 5, both indexes are 2, so the median is that single middle value.
        Dim MyMedian As Double = (MyValues((MyValues.Length - 1) \ 2) + MyValues(MyValues.Length \ 2)) / 2
        ' The default reference value must differ from the median, or the click below would prove
        ' nothing.
        Assert.NotEqual(MyMedian, MyAnalysis.ReferenceValue)

        MyItems.Single(Function(i) i.Name = "RBParameters_Median").PerformClick()

        Assert.Equal(Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median, MyAnalysis.BalanceValueType)
        ' The comparison holds to 6 decimal places, so rounding in the analysis's median does not
        ' fail the test.
        Assert.Equal(MyMedian, MyAnalysis.ReferenceValue, 6)
        ' The median is the boundary between the low area and the rest. The last low range (index
        ' LowSegments - 1) ends there and the next range begins there.
        Assert.Equal(MyMedian, CDbl(MyAnalysis.Ranges(MyAnalysis.LowSegments - 1).High), 6)
        Assert.Equal(MyMedian, CDbl(MyAnalysis.Ranges(MyAnalysis.LowSegments).Low), 6)
        Me.AssertEachCellHasTheColourOfItsRange(MyTable, MyAnalysis)
    End Sub

    <Fact>
    Public Sub RemovingTheChosenMeasuresDistributionTakesItsColoursOffTheTable()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Dim MySelected As C1.Win.C1Ribbon.RibbonSplitButton = CType(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"), C1.Win.C1Ribbon.RibbonSplitButton)
        Me.ChooseTheMeasureInItsDialog(MySelected)
        ' picked again: a new copy of the measure is chosen and run, and its list entry stays the first copy's
        Me.ChooseTheMeasureInItsDialog(MySelected)
        ' Run uses the second copy chosen, and every data cell of the measure's column must then
        ' carry a style.
        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Assert.All(MyRows, Sub(r) Assert.NotNull(MyTable.GetCellStyle(r, MyTable.Cols.Fixed)))

        ' The Remove item is taken as the last button of the one menu under the split button, the
        ' chosen measure's entry.
        MySelected.Items.OfType(Of C1.Win.C1Ribbon.RibbonMenu)().Single().Items.OfType(Of C1.Win.C1Ribbon.RibbonButton)().Last().PerformClick()

        ' Removal clears the styles back to Nothing and resets the whole tab: the caption, the
        ' window's analysis, the measure's menu and Run's availability.
        Assert.All(MyRows, Sub(r) Assert.Null(MyTable.GetCellStyle(r, MyTable.Cols.Fixed)))
        Assert.Equal("(none)", MySelected.Text)
        Assert.Null(mvarWindow.DistributionAnalysis)
        Assert.Empty(MySelected.Items.OfType(Of C1.Win.C1Ribbon.RibbonMenu)())
        Assert.False(MyItems.Single(Function(i) i.Name = "RBDistributionRun").Enabled)
    End Sub

    <Fact>
    Public Sub SelectAllAndUnCheckAllSelectEveryRangeInTheExplorerOrNone()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()
        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis
        ' Cells counts the cells of the selected ranges, and no range is selected right after Run.
        Assert.Equal(0, MyAnalysis.Cells)

        MyItems.Single(Function(i) i.Name = "RBDistributionCheckAll").PerformClick()

        Assert.True(mvarWindow.DistributionExplorer.Visible)
        Assert.All(MyAnalysis.Ranges, Sub(r) Assert.True(r.IsSelected))
        ' Each data row holds one cell of the measure, so with every range selected the count
        ' equals the number of data rows.
        Assert.Equal(MyTable.Rows.Count - MyTable.Rows.Fixed, MyAnalysis.Cells)

        MyItems.Single(Function(i) i.Name = "RBDistributionUnCheckAll").PerformClick()

        Assert.All(MyAnalysis.Ranges, Sub(r) Assert.False(r.IsSelected))
        Assert.Equal(0, MyAnalysis.Cells)
    End Sub

    ''' <summary>
    ''' Months go on rows and the single measure on columns, so every value lies at Cols.Fixed. Wait
    ''' lets the report finish filling the window's pivot table before it is returned.
    ''' </summary>
    Private Function ExecuteMonthlyQuantities() As Cydalio.Win.OLAP.PivotTable
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Date].[Calendar].[Month].MEMBERS} ON ROWS FROM [Sales]")
        ExecuteReport(MySource, MyData)
        Wait()
        Return mvarWindow.PivotTable
    End Function

    ''' <summary>The items of the Distribution Analysis tab's groups, those inside tool bars and toggle groups too.</summary>
    Private Function DistributionTabItems(ByVal MyTab As C1.Win.C1Ribbon.RibbonTab) As List(Of C1.Win.C1Ribbon.RibbonItem)
        ' The walk is breadth-first. Group items come first and container children are queued
        ' behind them, so a nested item appears after its container. Only RibbonItemContainer is
        ' opened, not drop-down menus.
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)
        Dim MyPending As New Queue(Of C1.Win.C1Ribbon.RibbonItem)(MyTab.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)().SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        While MyPending.Count > 0
            Dim MyItem As C1.Win.C1Ribbon.RibbonItem = MyPending.Dequeue()
            MyItems.Add(MyItem)
            If TypeOf MyItem Is C1.Win.C1Ribbon.RibbonItemContainer Then
                For Each MyChild As C1.Win.C1Ribbon.RibbonItem In CType(MyItem, C1.Win.C1Ribbon.RibbonItemContainer).Items
                    MyPending.Enqueue(MyChild)
                Next
            End If
        End While
        Return MyItems
    End Function

    ''' <summary>Clicks the measure button and, in the measure dialog it opens, double-clicks the listed measure.</summary>
    Friend Shared Sub ChooseTheMeasureInItsDialog(ByVal MyButton As C1.Win.C1Ribbon.RibbonItem)
        ' The measure button opens its dialog modally, so PerformClick does not return until the
        ' dialog closes. A timer polling every 100 ms does the dialog's work from inside that
        ' modal loop.
        Dim MyTicks As Integer = 0
        Dim MyTimer As New Timer With {.Interval = 100}
        ' The timer is also kept in the base class's shared mvarAnswers list.
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     MyTicks += 1
                                     ' While no visible measure dialog exists yet, the tick
                                     ' returns and the timer tries again on the next tick.
                                     Dim MyDialog As DialogSelectPivotMeasure = Application.OpenForms.OfType(Of DialogSelectPivotMeasure)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     ' Stopping first keeps a later tick from answering the same
                                     ' dialog twice while it is still being handled.
                                     MyTimer.Stop()
                                     Dim MyList As ListView = FindAll(Of ListView)(MyDialog).Single()
                                     ' With an empty list nothing is chosen, but the dialog is
                                     ' still hidden so the modal call can return.
                                     If MyList.Items.Count > 0 Then
                                         Dim MyBounds As Drawing.Rectangle = MyList.Items(0).Bounds
                                         ' The click lands at the centre of the first item's row,
                                         ' so the list treats it as a hit on that item.
                                         Dim MyClick As New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + MyBounds.Width \ 2, MyBounds.Y + MyBounds.Height \ 2, 0)
                                         ' The protected mouse handlers are invoked through
                                         ' reflection: a press selects the item, and the
                                         ' double-click then raises the event the dialog acts on.
                                         GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyList, New Object() {MyClick})
                                         GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyList, New Object() {MyClick})
                                     End If
                                     ' Hiding the modal dialog ends its loop, so
                                     ' MyButton.PerformClick returns to the caller.
                                     MyDialog.Hide()
                                 End Sub
        MyTimer.Start()
        MyButton.PerformClick()
        MyTimer.Dispose()
    End Sub

    <Fact>
    Public Sub RangeDataListsEachRangesCellsAndTheGraphChartsTheirCount()
        Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()
        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis

        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionShowRangeData").PerformClick()

        Dim MyData As C1.Win.C1FlexGrid.C1FlexGrid = FindAll(Of C1.Win.C1FlexGrid.C1FlexGrid)(mvarWindow.DistributionExplorer).Single(Function(g) g.Name = "GridRangeAnalysis")
        ' Rows that are nodes are the grid's grouping rows. The other rows pair the range caption
        ' (column 1) with the cell caption (column 2).
        Dim MyListed As String() = Enumerable.Range(MyData.Rows.Fixed, MyData.Rows.Count - MyData.Rows.Fixed).Where(Function(r) Not MyData.Rows(r).IsNode).Select(Function(r) CStr(MyData(r, 1)) & "|" & CStr(MyData(r, 2))).ToArray()
        Assert.Equal(MyAnalysis.Ranges.SelectMany(Function(g) g.Cells.Select(Function(c) g.Caption & "|" & c.Caption)).ToArray(), MyListed)
        ' The last listed cell belongs to the last, highest range, which places that month's
        ' quantity at the top of the distribution.
        Assert.Equal(MyAnalysis.Ranges.Last().Caption & "|April 2024 - Quantity", MyListed.Last())
        Dim MyChart As C1.Win.C1Chart.C1Chart = FindAll(Of C1.Win.C1Chart.C1Chart)(mvarWindow.DistributionExplorer).Single()
        Dim MyCounts As C1.Win.C1Chart.ChartDataArray = MyChart.ChartGroups(0).ChartData.SeriesList(0).Y
        ' There is one bar per range, in range order, and empty ranges still chart 0. The counts
        ' sum to 24, one per month listed.
        Assert.Equal(New Double() {1, 1, 3, 3, 0, 5, 6, 4, 0, 1}, Enumerable.Range(0, MyCounts.Length).Select(Function(i) CDbl(MyCounts(i))).ToArray())
    End Sub

    ''' <summary>A left click on the explorer's Graph tab shows the graph page alone, as the selected page.</summary>
    <Fact>
    Public Sub ALeftClickOnTheExplorersGraphTabShowsTheGraphPageAlone()
        Me.RunAndOpenTheRangeData()
        Dim MyTabs As Cydalio.Win.Controls.CPTabControl = FindAll(Of Cydalio.Win.Controls.CPTabControl)(mvarWindow.DistributionExplorer).Single()
        Dim MyPages As Cydalio.Win.Controls.CPTabPage() = MyTabs.CPTabPages.Cast(Of Cydalio.Win.Controls.CPTabPage)().ToArray()
        ' TabRect is not public, so the Graph tab's header rectangle is read by reflection to find
        ' where to click.
        Dim MyTab As Drawing.Rectangle = CType(GetType(Cydalio.Win.Controls.CPTabPage).GetProperty("TabRect", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MyPages(2), Nothing), Drawing.Rectangle)
        Dim MyClick As New MouseEventArgs(MouseButtons.Left, 1, MyTab.X + MyTab.Width \ 2, MyTab.Y + MyTab.Height \ 2, 0)

        ' Only a mouse press is sent, so selecting the tab and hiding the other pages must both
        ' happen on press.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyTabs, New Object() {MyClick})

        Assert.Equal("Graph", MyPages(2).Text)
        Assert.Equal(2, MyTabs.SelectedPageIndex)
        ' Pages 0 and 1 must be hidden, not just placed behind page 2.
        Assert.Equal(New Boolean() {False, False, True}, MyPages.Select(Function(p) p.Visible).ToArray())
    End Sub

    ''' <summary>
    ''' The explorer's graph charts one series, the ranges' current counts, however often it is shown again; a Low
    ''' Area segment count changed while it is open lists the new ranges' cells in Range data and charts their counts.
    ''' </summary>
    <Fact>
    Public Sub TheOpenExplorerChartsOneSeriesOfTheCurrentRangesCountsAfterALowAreaChange()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.RunAndOpenTheRangeData()
        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis
        Dim MyChart As C1.Win.C1Chart.C1Chart = FindAll(Of C1.Win.C1Chart.C1Chart)(mvarWindow.DistributionExplorer).Single()
        Dim MyData As C1.Win.C1FlexGrid.C1FlexGrid = FindAll(Of C1.Win.C1FlexGrid.C1FlexGrid)(mvarWindow.DistributionExplorer).Single(Function(g) g.Name = "GridRangeAnalysis")
        ' Showing the ranges again with the explorer open must replace the chart's series, not add
        ' a second one.
        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionShowRanges").PerformClick()
        Assert.Equal(1, MyChart.ChartGroups(0).ChartData.SeriesList.Count)
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        ' The Distribution Analysis tab is selected so the segment toggle is on screen for
        ' ClickWhereShown.
        MyRibbon.SelectedTab = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis")
        Wait()

        Me.ClickWhereShown(MyItems.Single(Function(i) i.Name = "RTBLowAreaSegments_10"))

        Assert.Equal(15, MyAnalysis.Ranges.Count)
        Dim MyListed As String() = Enumerable.Range(MyData.Rows.Fixed, MyData.Rows.Count - MyData.Rows.Fixed).Where(Function(r) Not MyData.Rows(r).IsNode).Select(Function(r) CStr(MyData(r, 1)) & "|" & CStr(MyData(r, 2))).ToArray()
        ' All 24 months are still listed, each once, now spread over the 15 new ranges.
        Assert.Equal(24, MyListed.Length)
        Assert.Equal(MyAnalysis.Ranges.SelectMany(Function(g) g.Cells.Select(Function(c) g.Caption & "|" & c.Caption)).ToArray(), MyListed)
        Assert.Equal(1, MyChart.ChartGroups(0).ChartData.SeriesList.Count)
        Dim MyCounts As C1.Win.C1Chart.ChartDataArray = MyChart.ChartGroups(0).ChartData.SeriesList(0).Y
        ' The chart must follow the new ranges' cell counts, one value per range, without the
        ' explorer being opened again.
        Assert.Equal(MyAnalysis.Ranges.Select(Function(g) CDbl(g.Cells.Count)).ToArray(), Enumerable.Range(0, MyCounts.Length).Select(Function(i) CDbl(MyCounts(i))).ToArray())
    End Sub

    ''' <summary>Run with the explorer's Range Data open lists the run's cells there and charts their counts, with no click on Range Data again.</summary>
    <Fact>
    Public Sub RunShowsItsCellsInTheOpenExplorer()
        Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionShowRangeData").PerformClick()
        Dim MyData As C1.Win.C1FlexGrid.C1FlexGrid = FindAll(Of C1.Win.C1FlexGrid.C1FlexGrid)(mvarWindow.DistributionExplorer).Single(Function(g) g.Name = "GridRangeAnalysis")
        ' Before Run the grid has only its fixed rows, so any row found later was written by Run
        ' itself.
        Assert.Equal(MyData.Rows.Fixed, MyData.Rows.Count)

        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()

        Assert.Equal(24, Enumerable.Range(MyData.Rows.Fixed, MyData.Rows.Count - MyData.Rows.Fixed).Count(Function(r) Not MyData.Rows(r).IsNode))
        Assert.Equal("162", CStr(MyData(MyData.Rows.Fixed, 3)))
        Dim MyCounts As C1.Win.C1Chart.ChartDataArray = FindAll(Of C1.Win.C1Chart.C1Chart)(mvarWindow.DistributionExplorer).Single().ChartGroups(0).ChartData.SeriesList(0).Y
        ' These are the same counts that Range Data shows when it is opened after Run, so the
        ' order of the two clicks does not change the chart.
        Assert.Equal(New Double() {1, 1, 3, 3, 0, 5, 6, 4, 0, 1}, Enumerable.Range(0, MyCounts.Length).Select(Function(i) CDbl(MyCounts(i))).ToArray())
    End Sub

    ''' <summary>Range Data of Quantity less 7 by month: a range whose cells sum to zero shows no % Range for them, as % Set shows none for a zero sum.</summary>
    <Fact>
    Public Sub RangeDataShowsNoRangePercentForARangeThatSumsToZero()
        Dim MySource As DataSource = SampleSource()
        ' Subtracting 7 from each month's quantity gives negative and positive values, so some
        ' range's cells can sum to exactly zero.
        ExecuteReport(MySource, New PivotData(MySource.Cube, "WITH MEMBER [Measures].[Net] AS [Measures].[Quantity] - 7 SELECT {[Measures].[Net]} ON COLUMNS, {[Date].[Calendar].[Month].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        ChooseTheMeasureInItsDialog(WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonSplitButton)(mvarWindow, "RBDistributionSelected"))
        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionRun").PerformClick()

        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionShowRangeData").PerformClick()

        ' First throws if no range has cells summing to zero, so the query's data must yield one.
        Dim MyZero As IDistributionRange = mvarWindow.DistributionAnalysis.Ranges.First(Function(g) g.Cells.Count > 0 AndAlso g.Sum = 0)
        Dim MyData As C1.Win.C1FlexGrid.C1FlexGrid = FindAll(Of C1.Win.C1FlexGrid.C1FlexGrid)(mvarWindow.DistributionExplorer).Single(Function(g) g.Name = "GridRangeAnalysis")
        ' Only cell rows of that zero-sum range are picked, matched by the range caption in column
        ' 1.
        Dim MyRows As Integer() = Enumerable.Range(MyData.Rows.Fixed, MyData.Rows.Count - MyData.Rows.Fixed).Where(Function(r) Not MyData.Rows(r).IsNode AndAlso CStr(MyData(r, 1)) = MyZero.Caption).ToArray()
        Assert.Equal(MyZero.Cells.Count, MyRows.Length)
        ' Column 4 of those rows stays empty, rather than showing a percentage computed from a
        ' zero sum.
        Assert.All(MyRows, Sub(r) Assert.Null(MyData(r, 4)))
    End Sub

    ''' <summary>Executes Quantity by month, picks Quantity on the Distribution Analysis tab, runs it and opens the explorer's Range Data; gives the tab's items.</summary>
    Private Function RunAndOpenTheRangeData() As List(Of C1.Win.C1Ribbon.RibbonItem)
        ' The steps run in the order the tab needs: data, measure, Run, then Range Data. The items
        ' are returned so callers can click more of them.
        Me.ExecuteMonthlyQuantities()
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = Me.DistributionTabItems(FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().First(Function(t) t.Name = "RTDistributionAnalysis"))
        Me.ChooseTheMeasureInItsDialog(MyItems.Single(Function(i) i.Name = "RBDistributionSelected"))
        MyItems.Single(Function(i) i.Name = "RBDistributionRun").PerformClick()
        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonButton)(mvarWindow, "RBDistributionShowRangeData").PerformClick()
        Return MyItems
    End Function

    ''' <summary>Each value of the table's data column lies in one range of the analysis and its cell has that range's colour.</summary>
    Private Sub AssertEachCellHasTheColourOfItsRange(ByVal MyTable As Cydalio.Win.OLAP.PivotTable, ByVal MyAnalysis As IDistributionAnalysis)
        Dim MyColumn As Integer = MyTable.Cols.Fixed
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        ' More than 10 rows ensures the values spread over several ranges rather than testing one
        ' colour.
        Assert.True(MyRows.Length > 10)
        For Each MyRow As Integer In MyRows
            Dim MyValue As Double = CDbl(MyTable.GetCellValue(MyRow, MyColumn))
            ' The bounds are inclusive, and First takes the earliest range that matches. A value
            ' lying on a boundary shared by two ranges is therefore expected in the lower one.
            Dim MyRange As IDistributionRange = MyAnalysis.Ranges.First(Function(r) MyValue >= CDbl(r.Low) AndAlso MyValue <= CDbl(r.High))
            Assert.Equal(MyRange.BackColor.ToArgb(), MyTable.GetCellStyle(MyRow, MyColumn).BackColor.ToArgb())
        Next
    End Sub

End Class
