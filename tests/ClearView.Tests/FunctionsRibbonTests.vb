' Drives the insert-function and sparkline controls of the main window's ribbon as a user's clicks
' would, then checks the pivot table's cells and the pixels it draws. Each fact that needs data
' starts from OpenTable. FunctionButton finds one toggle inside a named split button by its
' PivotShowMode tag, and Toggle flips that toggle and raises its Click. Data cells are located
' from Rows.Fixed and Cols.Fixed. Added lines are read at the end of the table, so the checks rely
' on each calculated line being appended after the data.
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The main window's insert-function menus (PrepareInsertFunctionMenus, from the window's constructor): a function's
''' button adds the function's calculated line beside the data of the report's pivot table, and a second click takes it off;
''' the sparklines button adds a line whose cells draw each data row's values (its high point marked once the tab's High
''' is checked), and the Sparkline tab (CreateSparklinesMenu)
''' shows that side and sets how its sparkline draws.
''' </summary>
Public Class FunctionsRibbonTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' Puts two measures on columns against every product on rows. Wait runs before the table is
    ''' returned because the facts count its columns and rows straight away.
    ''' </summary>
    Private Function OpenTable() As PivotTable
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity], [Measures].[Cost]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        ExecuteReport(MySource, MyData)
        Wait()
        Return mvarWindow.PivotTable
    End Function

    ''' <summary>
    ''' Searches every tab's groups for the one group named RGPivotInsertFunctions, then for its
    ''' split button of the given name, then for the toggle whose Tag equals the mode. Single throws
    ''' when any step finds none or more than one, so a renamed or repeated item fails here rather
    ''' than at an assertion.
    ''' </summary>
    Private Function FunctionButton(ByVal MyMenu As String, ByVal MyMode As PivotShowMode) As C1.Win.C1Ribbon.RibbonToggleButton
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MySplit As C1.Win.C1Ribbon.RibbonSplitButton = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).Single(Function(g) g.Name = "RGPivotInsertFunctions").Items.OfType(Of C1.Win.C1Ribbon.RibbonSplitButton)().Single(Function(i) i.Name = MyMenu)
        Return MySplit.Items.OfType(Of C1.Win.C1Ribbon.RibbonToggleButton)().Single(Function(i) MyMode.Equals(i.Tag))
    End Function

    ''' <summary>A user's click: the toggle changes its state, then raises Click.</summary>
    Private Shared Sub Toggle(ByVal MyButton As C1.Win.C1Ribbon.RibbonToggleButton)
        ' Calling this twice brings Pressed back to where it started, and the facts use that
        ' second call to take a function off again.
        MyButton.Pressed = Not MyButton.Pressed
        MyButton.PerformClick()
    End Sub

    <Fact>
    Public Sub TheSumsRightButtonAddsAColumnOfEachRowsSumAndASecondClickTakesItOff()
        Dim MyTable As PivotTable = OpenTable()
        ' The data columns are the ones after the fixed header columns. With two measures there
        ' must be exactly two, so a report of another shape fails before any button is pressed.
        Dim MyColumns As Integer() = Enumerable.Range(MyTable.Cols.Fixed, MyTable.Cols.Count - MyTable.Cols.Fixed).ToArray()
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Assert.Equal(2, MyColumns.Length)
        Dim MyButton As C1.Win.C1Ribbon.RibbonToggleButton = FunctionButton("RSBInsertFunctionsRight", PivotShowMode.SumsRight)

        Toggle(MyButton)

        ' The sums column is read as the last one. The count check below proves that exactly one
        ' column was added after the two data columns.
        Dim MySums As Integer = MyTable.Cols.Count - 1
        Assert.Equal(MyColumns.Length + MyTable.Cols.Fixed + 1, MyTable.Cols.Count)
        Assert.Equal(PivotShowMode.SumsRight, CType(MyTable.Cols(MySums).UserData, CalculatedRowCol).PivotShowMode)
        For Each MyRow As Integer In MyRows
            ' Each row's sum is rebuilt from GetCellValue over the data columns and compared to
            ' six decimal places. For a row holding 3 and 4.5, the sums cell must read 7.5.
            Assert.Equal(MyColumns.Sum(Function(c) CDbl(MyTable.GetCellValue(MyRow, c))), CDbl(MyTable(MyRow, MySums)), 6)
        Next

        Toggle(MyButton)

        ' After the second toggle the column count drops back and CalculatedRowCols is empty, so
        ' taking the function off leaves no calculated line behind.
        Assert.Equal(MyColumns.Length + MyTable.Cols.Fixed, MyTable.Cols.Count)
        Assert.Empty(MyTable.CalculatedRowCols)
    End Sub

    <Fact>
    Public Sub TheDynamicSumsAndAverageBottomButtonsAddRowsOfEachColumnsSumAndAverageAndASecondClickTakesThemOff()
        Dim MyTable As PivotTable = OpenTable()
        Dim MyColumns As Integer() = Enumerable.Range(MyTable.Cols.Fixed, MyTable.Cols.Count - MyTable.Cols.Fixed).ToArray()
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        ' The bottom menu lists its static items first, then a Dynamic Functions label, then the
        ' dynamic toggles.
        Dim MyItems As List(Of C1.Win.C1Ribbon.RibbonItem) = WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonSplitButton)(mvarWindow, "RSBInsertFunctionsBottom").Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().ToList()
        ' Skips to the label's index and keeps only toggles. If the label were missing, FindIndex
        ' would return -1 and Skip would keep every item, so the caption assertion below would
        ' fail.
        Dim MyDynamic As C1.Win.C1Ribbon.RibbonToggleButton() = MyItems.Skip(MyItems.FindIndex(Function(i) i.Text = "Dynamic Functions")).OfType(Of C1.Win.C1Ribbon.RibbonToggleButton)().ToArray()
        Assert.Equal({"Sums", "Average"}, MyDynamic.Select(Function(b) b.Text))

        Toggle(MyDynamic(0))
        Toggle(MyDynamic(1))

        ' Sums pressed before Average appends two rows in that order, so the sum sits second to
        ' last and the average last. A column holding 2, 4 and 9 must read 15 and 5.
        Assert.Equal(MyTable.Rows.Fixed + MyRows.Length + 2, MyTable.Rows.Count)
        For Each MyColumn As Integer In MyColumns
            Dim MyValues As Double() = MyRows.Select(Function(r) CDbl(MyTable.GetCellValue(r, MyColumn))).ToArray()
            Assert.Equal(MyValues.Sum(), CDbl(MyTable(MyTable.Rows.Count - 2, MyColumn)), 6)
            Assert.Equal(MyValues.Average(), CDbl(MyTable(MyTable.Rows.Count - 1, MyColumn)), 6)
        Next

        Toggle(MyDynamic(0))

        ' Once Sums is removed, Average is the only added row left. Its caption in the last fixed
        ' column shows that the right row went.
        Assert.Equal(MyTable.Rows.Fixed + MyRows.Length + 1, MyTable.Rows.Count)
        Assert.Equal("Average", MyTable(MyTable.Rows.Count - 1, MyTable.Cols.Fixed - 1))
        Toggle(MyDynamic(1))
        Assert.Equal(MyTable.Rows.Fixed + MyRows.Length, MyTable.Rows.Count)
    End Sub

    <Fact>
    Public Sub TheSparklinesRightButtonAddsAColumnThatDrawsEachRowsValues()
        Dim MyTable As PivotTable = OpenTable()
        Dim MyColumns As Integer() = Enumerable.Range(MyTable.Cols.Fixed, MyTable.Cols.Count - MyTable.Cols.Fixed).ToArray()
        ' The first data row is the one whose sparkline cell is checked.
        Dim MyRow As Integer = MyTable.Rows.Fixed

        Toggle(FunctionButton("RSBInsertFunctionsRight", PivotShowMode.SparkLinesRight))

        Dim MyLine As Integer = MyTable.Cols.Count - 1
        Assert.Equal(PivotShowMode.SparkLinesRight, CType(MyTable.Cols(MyLine).UserData, CalculatedRowCol).PivotShowMode)
        ' The cell's user data must be a SparkLineData whose Data holds the row's values in column
        ' order, the same numbers the data cells show.
        Dim MyData As SparkLineData = Assert.IsType(Of SparkLineData)(MyTable.GetUserData(MyRow, MyLine))
        Assert.Equal(MyColumns.Select(Function(c) CDbl(MyTable.GetCellValue(MyRow, c))).ToArray(), CType(MyData.Data, Double()))
        ' The width is set before GetCellRect, so the rectangle scanned below matches the widened
        ' cell.
        MyTable.Cols(MyLine).Width = 80
        Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow, MyLine)
        Dim MyHigh As C1.Win.C1Ribbon.RibbonCheckBox = WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonCheckBox)(mvarWindow, "RTBSparklineShowHigh")
        ' Checked is set before PerformClick, in the same order Toggle uses for buttons.
        MyHigh.Checked = True
        MyHigh.PerformClick()
        Using MyImage As New Drawing.Bitmap(MyTable.Width, MyTable.Height)
            MyTable.DrawToBitmap(MyImage, New Drawing.Rectangle(0, 0, MyTable.Width, MyTable.Height))
            ' The right side's SparklineInfo supplies the colours to look for. The line colour and
            ' the high-point colour must each appear on at least one pixel inside the cell.
            Dim MySparkline As SparklineInfo = MyTable.SparklineGraph(SparklinePosition.Right, Nothing)
            ' Every pixel of the cell is turned into an ARGB integer, so Contains compares colours
            ' by value and not as Color structures, whose equality also weighs names.
            Dim MyPixels As Integer() = (From x In Enumerable.Range(MyCell.Left, MyCell.Width) From y In Enumerable.Range(MyCell.Top, MyCell.Height) Select MyImage.GetPixel(x, y).ToArgb()).ToArray()
            Assert.Contains(MySparkline.SparkLineColor.ToArgb(), MyPixels)
            Assert.Contains(MySparkline.HighColor.ToArgb(), MyPixels)
        End Using
    End Sub

    <Fact>
    Public Sub TheSparklineTabShowsTheShownSideAndSetsTheTypeAndAColourOfItsSparkline()
        Dim MyTable As PivotTable = OpenTable()
        Toggle(FunctionButton("RSBInsertFunctionsRight", PivotShowMode.SparkLinesRight))
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyItems = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Single(Function(t) t.Name = "RTSparkline").Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)().SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()).ToList()
        ' The colour combo box is the tab's only combo box that has items. Its entry tagged
        ' SparklineColors.High chooses which colour the colour picker then sets.
        Dim MyColours As C1.Win.C1Ribbon.RibbonComboBox = MyItems.OfType(Of C1.Win.C1Ribbon.RibbonComboBox)().Single(Function(i) i.Items.Count > 0)
        ' The SparklineInfo is taken before the changes and read after them, so the assertions
        ' show the ribbon altered this same object.
        Dim MySparkline As SparklineInfo = MyTable.SparklineGraph(SparklinePosition.Right, Nothing)
        ' Right after the right-side sparklines are added, the tab's first four toggles must read
        ' off, on, off, off.
        Assert.Equal(New Boolean() {False, True, False, False}, MyItems.OfType(Of C1.Win.C1Ribbon.RibbonToggleButton)().Take(4).Select(Function(b) b.Pressed).ToArray())

        Toggle(CType(MyItems.Single(Function(i) i.Name = "RTBSparklineTypeColumn"), C1.Win.C1Ribbon.RibbonToggleButton))
        MyColours.SelectedItem = MyColours.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) SparklineColors.High.Equals(i.Tag))
        CType(MyItems.Single(Function(i) i.Name = "RCBSparklineColor"), C1.Win.C1Ribbon.RibbonColorPicker).Color = Drawing.Color.Red

        ' Column must be pressed and Line released, so the type toggles act as one choice.
        Assert.Equal(SparklineType.Column, MySparkline.Type)
        Assert.True(CType(MyItems.Single(Function(i) i.Name = "RTBSparklineTypeColumn"), C1.Win.C1Ribbon.RibbonToggleButton).Pressed)
        Assert.False(CType(MyItems.Single(Function(i) i.Name = "RTBSparklineTypeLine"), C1.Win.C1Ribbon.RibbonToggleButton).Pressed)
        Assert.Equal(Drawing.Color.Red.ToArgb(), MySparkline.HighColor.ToArgb())
        ' The left side keeps Line, so the tab changed only the side that was added.
        Assert.Equal(SparklineType.Line, MyTable.SparklineGraph(SparklinePosition.Left, Nothing).Type)
    End Sub

    <Fact>
    Public Sub TheInsertFunctionAndConditionalMenusShowTheirItemsCaptions()
        Dim MyRight As C1.Win.C1Ribbon.RibbonSplitButton = WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonSplitButton)(mvarWindow, "RSBInsertFunctionsRight")
        ' Captions are compared as the whole ordered list, blank separators included, so a moved,
        ' added or renamed item fails. Sums and Average appear twice, once among the static and
        ' once among the dynamic functions.
        Assert.Equal({"Static Functions", "Sums", "Average", "", "% in Series", "% in Set", "", "Maximum", "Minimum", "", "Count", "Std Dev", "", "Difference", "Rank", "Graphs", "Sparklines", "Dynamic Functions", "Sums", "Average"},
                     MyRight.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Select(Function(i) i.Text).ToArray())
        ' Each pair holds an item's name and the caption that item must show.
        For Each MyCaption As String() In {({"RBExceptionTop10Items", "10 Items"}), ({"RLExceptionTop", "Top"}), ({"RBExceptionBottom25Items", "25 Items"}), ({"RBDataBarsSeries", "Series"}), ({"RBIconSetsSeries", "Series"}), ({"RBIconSetsView", "View"}), ({"RBFormatRemove", "Remove"}), ({"RBParameters_195Average", "1.95 average"}), ({"RBParameters_Average_STdDev", "Average - StdDev"})}
            Assert.Equal(MyCaption(1), WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonItem)(mvarWindow, MyCaption(0)).Text)
        Next
        ' Groups are matched by the name prefix exactly as it is spelled in the ribbon.
        Assert.Equal({"Based on", "View"}, FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(b) b.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).Where(Function(g) g.Name.StartsWith("RGSegementation")).Select(Function(g) g.Text).ToArray())
    End Sub

End Class
