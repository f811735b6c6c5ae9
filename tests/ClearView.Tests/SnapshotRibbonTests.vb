' Checks the snapshot feature with one pivot table shared by every test through its fields.
' CompareTwoYears runs a quantity-by-product query for 2023 and records the data rows, the first
' data column and their values. It takes the snapshot with RBSnapShot, reruns the same table for
' 2024, and waits until some value differs. Each test then picks an item from a snapshot group and
' compares the table's display and styles, or the snapshot explorer's grid, with numbers computed
' from the recorded values. CompareTwoYears must run first, because it sets mvarTable, mvarRows,
' mvarColumn, mvarCurrent and mvarGroups.
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Snap Shot button keeps the values of the report's pivot table as its snapshot; once the table
''' shows other values, the snapshot tab's calculations (InitialiseSnapshotMenus, from InitialiseRibbon) show the
''' comparison in its cells, highlighted by the rise or fall, and its Display button lists the cells that fell or rose.
''' </summary>
Public Class SnapshotRibbonTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' Query.Replace puts a year in place of the text YEAR, so both runs share the same rows and
    ''' column. The last test also swaps the measure.
    ''' </summary>
    Private Const Query As String = "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales] WHERE ([Date].[Calendar].[YEAR])"
    Private mvarTable As Cydalio.Win.OLAP.PivotTable
    Private mvarRows As Integer()
    Private mvarColumn As Integer
    Private mvarCurrent As Double()
    Private mvarGroups As List(Of C1.Win.C1Ribbon.RibbonGroup)

    ''' <summary>
    ''' Polls up to 1000 times with a 10 ms sleep, about ten seconds, pumping messages each time. It
    ''' returns quietly on timeout, so the assertions that follow are what report a failure.
    ''' </summary>
    Private Overloads Shared Sub Wait(ByVal MyDone As Func(Of Boolean))
        For i As Integer = 1 To 1000
            Application.DoEvents()
            If MyDone() Then Exit For
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>A report of 2023's quantities by product, its snapshot taken, then showing 2024's.</summary>
    Private Sub CompareTwoYears()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, Query.Replace("YEAR", "2023")))
        ' Waits until the window has a pivot table with more than two rows before the table is
        ' read.
        Wait(Function() mvarWindow.PivotTable IsNot Nothing AndAlso mvarWindow.PivotTable.Rows.Count > 2)
        mvarTable = mvarWindow.PivotTable
        ' Cols.Fixed is the index of the first non-fixed column, the only column these tests read.
        mvarColumn = mvarTable.Cols.Fixed
        ' Every row from the first non-fixed one to the end; for example, with Fixed 1 and Count 5
        ' these are rows 1 to 4.
        mvarRows = Enumerable.Range(mvarTable.Rows.Fixed, mvarTable.Rows.Count - mvarTable.Rows.Fixed).ToArray()
        mvarCurrent = mvarRows.Select(Function(r) CDbl(mvarTable.GetCellValue(r, mvarColumn))).ToArray()
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        mvarGroups = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).ToList()

        mvarGroups.Single(Function(g) g.Name = "RGSnapShot").Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "RBSnapShot").PerformClick()
        mvarTable.ExecuteQuery(Query.Replace("YEAR", "2024"))
        ' Waiting for a changed value, rather than a fixed delay, ensures the 2024 values have
        ' arrived before the calculations are picked.
        Wait(Function() mvarRows.Select(Function(r) CDbl(mvarTable.GetCellValue(r, mvarColumn))).SequenceEqual(mvarCurrent) = False)
    End Sub

    ''' <summary>Picks an item from a ribbon combo's list, as the user does.</summary>
    Private Shared Sub Pick(ByVal MyCombo As C1.Win.C1Ribbon.RibbonComboBox, ByVal MyText As String)
        ' The item is both selected and clicked, as a user's pick does; Single requires that
        ' exactly one item has that text.
        MyCombo.SelectedItem = MyCombo.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = MyText)
        MyCombo.SelectedItem.PerformClick()
    End Sub

    <Fact>
    Public Sub TheDifferenceShowsTheUpdatedValuesLessTheSnapshotsInTheirColours()
        CompareTwoYears()

        Pick(mvarGroups.Single(Function(g) g.Name = "RGSnapshotCalculations").Items.OfType(Of C1.Win.C1Ribbon.RibbonComboBox)().Single(), "Difference (Current - Updated)")

        ' Updated minus snapshot for each row; for example, 120 in 2024 against 100 in the
        ' snapshot gives 20.
        Dim MyDifferences As Double() = mvarRows.Select(Function(r, i) CDbl(mvarTable.GetCellValue(r, mvarColumn)) - mvarCurrent(i)).ToArray()
        ' At least one row must have changed, so the style check below does not pass only on
        ' zeros.
        Assert.Contains(MyDifferences, Function(d) d <> 0)
        Assert.Equal(MyDifferences.Select(Function(d) FormatNumber(d, 2)).ToArray(), mvarRows.Select(Function(r) mvarTable.GetDataDisplay(r, mvarColumn)).ToArray())
        ' Math.Sign(d) + 1 maps -1, 0 and 1 to indices 0, 1 and 2; for example, d = -5 expects the
        ' SnapshotNegative style.
        Assert.Equal(MyDifferences.Select(Function(d) {"SnapshotNegative", "SnapshotNone", "SnapshotPositive"}(Math.Sign(d) + 1)).ToArray(), mvarRows.Select(Function(r) mvarTable.GetCellStyle(r, mvarColumn).Name).ToArray())
        Assert.True(mvarGroups.Single(Function(g) g.Name = "RGSnapshotColors").Visible)
    End Sub

    <Fact>
    Public Sub TheDisplayButtonListsTheCellsThatFellInTheSnapshotExplorer()
        CompareTwoYears()
        DisplayListsTheCellsThatFell()
    End Sub

    ' The snapshot view's Display button, with "Negative values" picked, lists the cells that fell below the snapshot.
    Private Sub DisplayListsTheCellsThatFell()
        Dim MyBars As List(Of C1.Win.C1Ribbon.RibbonToolBar) = mvarGroups.Single(Function(g) g.Name = "RGSnapshotView").Items.OfType(Of C1.Win.C1Ribbon.RibbonToolBar)().ToList()
        ' Of the view group's toolbars, the one holding a button is taken to be the Display bar;
        ' Single requires exactly one such bar.
        Dim MyView As C1.Win.C1Ribbon.RibbonToolBar = MyBars.Single(Function(b) b.Items.OfType(Of C1.Win.C1Ribbon.RibbonButton)().Any())
        Pick(MyView.Items.OfType(Of C1.Win.C1Ribbon.RibbonComboBox)().Single(), "Negative values")

        MyView.Items.OfType(Of C1.Win.C1Ribbon.RibbonButton)().Single().PerformClick()

        ' Indices of the rows whose updated value is below the snapshot value.
        Dim MyFell As Integer() = Enumerable.Range(0, mvarRows.Length).Where(Function(i) CDbl(mvarTable.GetCellValue(mvarRows(i), mvarColumn)) < mvarCurrent(i)).ToArray()
        Dim MyGrid As Cydalio.Win.OLAP.PowerPanelsGrid = mvarWindow.SnapshotExplorer.SimpleGrid
        Assert.NotEmpty(MyFell)
        ' One header row plus one row for each cell that fell.
        Assert.Equal(MyFell.Length + 1, MyGrid.Rows.Count)
        ' Column 2 of the grid must hold the snapshot values of the fallen cells, in table order.
        Assert.Equal(MyFell.Select(Function(i) mvarCurrent(i)).ToArray(), Enumerable.Range(1, MyFell.Length).Select(Function(r) CDbl(MyGrid.GetDataDisplay(r, 2))).ToArray())
    End Sub

    <Fact>
    Public Sub TheDisplayButtonListsTheCellsOfTheCurrentTableAfterAnotherReport()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, Query.Replace("Quantity", "Sales Amount").Replace("YEAR", "2023")))
        Wait(Function() mvarWindow.PivotTable IsNot Nothing AndAlso mvarWindow.PivotTable.Rows.Count > 2)
        Dim MyFirstTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        CompareTwoYears()
        ' A new table replaced the first report's table, so Display has to work on the current
        ' table, not the first one.
        Assert.NotSame(MyFirstTable, mvarTable)
        DisplayListsTheCellsThatFell()
    End Sub

End Class
