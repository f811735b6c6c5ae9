' Exercises the main window's chart ribbon through item lookups and, where the on-screen layout
' matters, through real mouse clicks. ExecuteSampleReport runs a one-measure product report and
' returns the window's ribbon. GroupItems flattens every tab's group items, and RibbonItem picks
' one by type and name; items inside menus are reached by passing a menu's Items back into
' RibbonItem. The real-click facts share OpenHorizontalGridLines, which shows the window, selects
' the Graph tab, scrolls its group into view and opens a list and its sub-list through their
' ToolStrip items, read by StripItem.
Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's chart ribbon: the Pivot Graph 2D menu (PreparePivotGraph2dMenus, from InitialiseRibbon) charts a
''' measure of the report's pivot table in a new panel, the graph holding its values, and the Graph tab's chart type buttons (CreatePieGraphElements,
''' CreateColumnGraphElements and the other type builders, from the window's constructor) change that graph's type; the
''' Pivot Graph 3D menu and the 3D type toggles do the same for a 3D graph, in a panel of its own after a 2D graph's.
''' </summary>
Public Class GraphRibbonTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' Puts one measure against every product on rows. Wait runs before the ribbon is returned
    ''' because the facts read the table and the menus straight away.
    ''' </summary>
    Private Function ExecuteSampleReport() As C1Ribbon
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        ExecuteReport(MySource, MyData)
        Wait()
        Return FindAll(Of C1Ribbon)(mvarWindow).Single()
    End Function

    ''' <summary>
    ''' Only items of type T are matched, and Single makes a missing or repeated name fail right at
    ''' the lookup.
    ''' </summary>
    Private Shared Function RibbonItem(Of T As RibbonItem)(ByVal MyItems As IEnumerable(Of RibbonItem), ByVal MyName As String) As T
        Return MyItems.OfType(Of T)().Single(Function(i) i.Name = MyName)
    End Function

    ''' <summary>
    ''' Lists only items placed directly in groups. Items inside menus or split buttons must be
    ''' reached through their parent's Items.
    ''' </summary>
    Private Shared Function GroupItems(ByVal MyRibbon As C1Ribbon) As IEnumerable(Of RibbonItem)
        Return MyRibbon.Tabs.Cast(Of RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of RibbonItem)())
    End Function

    <Fact>
    Public Sub ThePieAndColumnButtonsChangeTheChartedMeasuresGraphType()
        Dim MyRibbon As C1Ribbon = ExecuteSampleReport()
        Dim MyGraphMenu As RibbonSplitButton = RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph2D")
        ' Before any measure is charted there is no graph and the chart contextual tabs are
        ' hidden, so the checks after the click show the menu created both.
        Assert.Null(mvarWindow.PivotGraph)
        Assert.False(MyRibbon.ContextualTabGroups.Single(Function(g) g.Name = "RCTChart").Visible)

        MyGraphMenu.Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        ' DoEvents runs queued window messages before the graph and tabs are read.
        Application.DoEvents()

        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        Assert.NotNull(MyGraph)
        Assert.True(MyRibbon.ContextualTabGroups.Single(Function(g) g.Name = "RCTChart").Visible)
        Assert.NotEmpty(MyGraph.ChartGroups.Group0.ChartData.SeriesList.Cast(Of C1.Win.C1Chart.ChartDataSeries)())
        ' The starting type must not already be Pie2D, or the pie click would prove nothing.
        Assert.NotEqual(Graph2dType.Pie2D, MyGraph.Graph2dType)
        Dim MyPieMenu As RibbonMenu = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "GraphType2DPie")

        RibbonItem(Of RibbonButton)(MyPieMenu.Items.Cast(Of RibbonItem)(), "RBGraph2DPie").PerformClick()

        Assert.Equal(Graph2dType.Pie2D, MyGraph.Graph2dType)
        Assert.Equal(C1.Win.C1Chart.Chart2DTypeEnum.Pie, MyGraph.ChartGroups.Group0.ChartType)

        Dim MyColumnMenu As RibbonMenu = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "GraphType2DColumn")
        ' This column button, named for 3D, gives Column3DClustered, which the chart draws as a
        ' Bar group with Use3D on.
        RibbonItem(Of RibbonButton)(MyColumnMenu.Items.Cast(Of RibbonItem)(), "RBGraph3dColumnClustered").PerformClick()

        Assert.Equal(Graph2dType.Column3DClustered, MyGraph.Graph2dType)
        Assert.Equal(C1.Win.C1Chart.Chart2DTypeEnum.Bar, MyGraph.ChartGroups.Group0.ChartType)
        Assert.True(MyGraph.ChartGroups.Group0.Use3D)
    End Sub

    ''' <summary>A table with a function's column and row beside its data charts its measure's cells only.</summary>
    <Fact>
    Public Sub AGraphOfATableWithFunctionLinesChartsOnlyTheMeasuresCells()
        Dim MyRibbon As C1Ribbon = ExecuteSampleReport()
        ' Counts data rows only, before any sums row is added.
        Dim MyRows As Integer = mvarWindow.PivotTable.Rows.Count - mvarWindow.PivotTable.Rows.Fixed
        For Each MyMode As PivotShowMode In {PivotShowMode.SumsRight, PivotShowMode.SumsBottom}
            ' Each mode's toggle is found across every split button by its tag. SumsRight adds a
            ' column and SumsBottom adds a row beside the data.
            Dim MyButton As RibbonToggleButton = GroupItems(MyRibbon).OfType(Of RibbonSplitButton)().SelectMany(Function(m) m.Items.OfType(Of RibbonToggleButton)()).Single(Function(i) MyMode.Equals(i.Tag))
            MyButton.Pressed = True
            MyButton.PerformClick()
        Next

        RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()

        Dim MySeries As List(Of C1.Win.C1Chart.ChartDataSeries) = mvarWindow.PivotGraph.ChartGroups.Group0.ChartData.SeriesList.Cast(Of C1.Win.C1Chart.ChartDataSeries)().ToList()
        ' One series per data row with a single point each, so neither the sums row nor the sums
        ' column is charted.
        Assert.Equal(MyRows, MySeries.Count)
        Assert.All(MySeries, Sub(s) Assert.Equal(1, s.Y.Length))
    End Sub

    ''' <summary>
    ''' A real click into a panel's content makes it current, as a click on its header does: into the pivot's cells beside
    ''' its chart, then into the chart; the status bar shows the current panel's cube and its header is the one marked.
    ''' </summary>
    <Fact>
    Public Sub AClickIntoAPanelsContentMakesThatPanelCurrent()
        Dim MyRibbon As C1Ribbon = ExecuteSampleReport()
        ' Right after the report the pivot's panel is current. Charting makes the new chart panel
        ' current, and the two panels must differ.
        Dim MyPivotPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyCube As RibbonLabel = FindAll(Of C1StatusBar)(mvarWindow).Single().LeftPaneItems.OfType(Of RibbonLabel)().Single(Function(l) l.Name = "SBPanelCube")
        RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Wait()
        Dim MyChartPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
        Assert.NotSame(MyPivotPanel, MyChartPanel)

        ' Clicks the fixed first column of the first data row, a cell inside the table rather than
        ' its panel's header.
        DashboardTests.MouseClick(MyTable, MyTable.GetCellRect(MyTable.Rows.Fixed, 0), 1)
        Assert.Same(MyPivotPanel, mvarWindow.CurrentPanel)
        Assert.Equal("Sales", MyCube.Text)
        Assert.True(MyPivotPanel.IsActive)
        Assert.False(MyChartPanel.IsActive)

        ' The panel's first control is clicked anywhere within its client area.
        DashboardTests.MouseClick(MyChartPanel.Controls(0), MyChartPanel.Controls(0).ClientRectangle, 1)
        Assert.Same(MyChartPanel, mvarWindow.CurrentPanel)
        Assert.True(MyChartPanel.IsActive)
        Assert.False(MyPivotPanel.IsActive)
    End Sub

    <Fact>
    Public Sub TheSurfaceToggleMakesTheChartedMeasures3DGraphASurface()
        Dim MyRibbon As C1Ribbon = ExecuteSampleReport()
        Dim MyGraphMenu As RibbonSplitButton = RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph3D")
        ' The 2D graph is charted first, so the 3D graph is added alongside an existing chart
        ' panel.
        RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()

        MyGraphMenu.Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Application.DoEvents()

        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = mvarWindow.PivotGraph3D
        Assert.NotNull(MyGraph)
        ' The 3D chart must hold a data set before its type is changed.
        Assert.NotNull(MyGraph.Chart3D.ChartGroups(0).ChartData.Set)
        Assert.NotEqual(C1.Win.C1Chart3D.Chart3DTypeEnum.Surface, MyGraph.Chart3D.ChartGroups.ChartType)
        Dim MySurface As RibbonToggleButton = RibbonItem(Of RibbonToggleButton)(GroupItems(MyRibbon), "RBGraph3DTypeSurface")

        ' The toggle is clicked without setting Pressed first, so Checked being true afterwards
        ' shows the click itself set it.
        MySurface.PerformClick()

        Assert.Equal(C1.Win.C1Chart3D.Chart3DTypeEnum.Surface, MyGraph.Chart3D.ChartGroups.ChartType)
        Assert.True(MySurface.Checked)
    End Sub

    <Fact>
    Public Sub TheChartAreaAndAxesMenusShowAndHideTheGraphsLegendGridlinesLabelsHeaderAndAxes()
        Dim MyRibbon As C1Ribbon = ExecuteSampleReport()
        RibbonItem(Of RibbonSplitButton)(GroupItems(MyRibbon), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Application.DoEvents()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        ' The legend and header states are recorded because their toggles flip whatever was shown.
        Dim MyLegendShown As Boolean = MyGraph.Legend.Visible
        Dim MyHeaderShown As Boolean = MyGraph.Header.Visible
        Dim MyLegends As RibbonMenu = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "RMGraphLegends")
        Dim MyGridLinesY As RibbonMenu = RibbonItem(Of RibbonMenu)(RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "RMGraphGridLines").Items.Cast(Of RibbonItem)(), "RMGrildLinesY")
        Dim MyYToggles As RibbonToggleGroup = MyGridLinesY.Items.OfType(Of RibbonToggleGroup)().Single()
        Dim MyNorth As RibbonToggleButton = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "RMGraphDataLabels").Items.OfType(Of RibbonToggleButton)().Single(Function(i) i.Text = "North")
        ' Labels start disabled, so the North toggle's effect can be seen.
        Assert.False(MyGraph.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Enabled)

        RibbonItem(Of RibbonToggleButton)(MyLegends.Items.Cast(Of RibbonItem)(), "RTBLegendVisible").PerformClick()
        RibbonItem(Of RibbonToggleButton)(MyYToggles.Items.Cast(Of RibbonItem)(), "RTBGridLinesAxisYMajor").PerformClick()
        MyNorth.PerformClick()
        RibbonItem(Of RibbonToggleButton)(RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "RMGraphHeader").Items.Cast(Of RibbonItem)(), "RTBHeaderVisible").PerformClick()
        Dim MyAxes As IEnumerable(Of RibbonItem) = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), "RMGraphAxes").Items.Cast(Of RibbonItem)()
        Dim MyAxisX As IEnumerable(Of RibbonItem) = RibbonItem(Of RibbonMenu)(MyAxes, "RMAxisX").Items.OfType(Of RibbonToggleGroup)().SelectMany(Function(g) g.Items.Cast(Of RibbonItem)())
        Dim MyAxisY As IEnumerable(Of RibbonItem) = RibbonItem(Of RibbonMenu)(MyAxes, "RMAxisY").Items.OfType(Of RibbonToggleGroup)().SelectMany(Function(g) g.Items.Cast(Of RibbonItem)())
        RibbonItem(Of RibbonToggleButton)(MyAxisX, "RTBAxisXNone").PerformClick()
        RibbonItem(Of RibbonToggleButton)(MyAxisY, "RTBAxisYFormatThousands").PerformClick()

        Assert.Equal(Not MyLegendShown, MyGraph.Legend.Visible)
        Assert.Equal(Not MyHeaderShown, MyGraph.Header.Visible)
        Assert.False(MyGraph.ChartArea.AxisX.Visible)
        ' The thousands toggle sets AxisYFormat to 1 and a manual numeric format whose string
        ' shows 2500 as 2.50 K.
        Assert.Equal(1, MyGraph.AxisYFormat)
        Assert.Equal(C1.Win.C1Chart.FormatEnum.NumericManual, MyGraph.ChartArea.AxisY.AnnoFormat)
        Assert.Equal("2.50 K", 2500.0R.ToString(MyGraph.ChartArea.AxisY.AnnoFormatString))
        Assert.True(MyGraph.ChartArea.AxisY.GridMajor.Visible)
        Assert.False(MyGraph.ChartArea.AxisY.GridMinor.Visible)
        ' Turning on the major gridlines must also release the None toggle in the same group.
        Assert.False(RibbonItem(Of RibbonToggleButton)(MyYToggles.Items.Cast(Of RibbonItem)(), "RTBGridLinesAxisYNone").Pressed)
        Assert.True(MyGraph.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Enabled)
        Assert.NotEmpty(MyGraph.ChartLabels.LabelsCollection.Cast(Of C1.Win.C1Chart.Label)())
    End Sub

    ''' <summary>
    ''' The face of Pivot Graph 2D, on a pivot of two measures, asks which measures to chart: Cancel adds no panel; the two
    ''' ticked and accepted are charted in one graph, in a new panel.
    ''' </summary>
    <Fact>
    Public Sub ThePivotGraph2DFaceChartsTheMeasuresTickedInItsDialog()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount], [Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyFace As RibbonSplitButton = RibbonItem(Of RibbonSplitButton)(GroupItems(FindAll(Of C1Ribbon)(mvarWindow).Single()), "RSBPivotGraph2D")
        ' Counts panels across every panel viewer of the current sheet's main panel. The count is
        ' one before any graph and two after OK.
        Dim MyPanels As Func(Of Integer) = Function() mvarWindow.CurrentSheet.MainPanel.SmartPanelGroups.Cast(Of Cydalio.Win.Controls.SmartPanelViewer)().Sum(Function(v) v.SmartPanels.Count)
        ' Cancel runs first and OK second. Each pass ticks every measure in the dialog before
        ' pressing its button.
        For Each MyButton As String In {"ButtonCancel", "ButtonOK"}
            Dim MyTimer As New Timer With {.Interval = 100}
            mvarAnswers.Add(MyTimer)
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog As DialogSelectPivotGraph2DMeasures = Application.OpenForms.OfType(Of DialogSelectPivotGraph2DMeasures)().FirstOrDefault(Function(f) f.Visible)
                                         If MyDialog Is Nothing Then Return
                                         ' Stop comes first so that each timer answers the dialog
                                         ' once only.
                                         MyTimer.Stop()
                                         For Each MyItem As ListViewItem In FindAll(Of ListView)(MyDialog).Single().Items
                                             MyItem.Checked = True
                                         Next
                                         FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = MyButton).PerformClick()
                                     End Sub
            MyTimer.Start()
            MyFace.PerformClick()
            ' A stopped timer proves the handler found the dialog while PerformClick was waiting
            ' on it.
            Assert.False(MyTimer.Enabled)
            ' After Cancel the count stays at one, and after OK the new graph panel raises it to
            ' two.
            Assert.Equal(If(MyButton = "ButtonOK", 2, 1), MyPanels())
        Next
        Dim MySeries As List(Of C1.Win.C1Chart.ChartDataSeries) = mvarWindow.PivotGraph.ChartGroups.Group0.ChartData.SeriesList.Cast(Of C1.Win.C1Chart.ChartDataSeries)().ToList()
        ' Three series of two points each, one point for each ticked measure.
        Assert.Equal(3, MySeries.Count)
        Assert.All(MySeries, Sub(s) Assert.Equal(2, s.Length))
    End Sub

    ''' <summary>Opens a list of the Graph tab (Gridlines unless named), then its list of this name (Primary Horizontal Axis), with real clicks; gives both.</summary>
    Private Function OpenHorizontalGridLines(Optional ByVal MyMenu As String = "RMGraphGridLines", Optional ByVal MyListName As String = "RMGrildLinesX") As ToolStripDropDownItem()
        Dim MyRibbon As C1Ribbon = FindAll(Of C1Ribbon)(mvarWindow).Single()
        Dim MyGridLines As RibbonMenu = RibbonItem(Of RibbonMenu)(GroupItems(MyRibbon), MyMenu)
        ' Both menus are turned into their ToolStripDropDownItem through StripItem so they can be
        ' clicked where they stand on the screen.
        Dim MyLists As ToolStripDropDownItem() = {MyGridLines, RibbonItem(Of RibbonMenu)(MyGridLines.Items.Cast(Of RibbonItem)(), MyListName)}.Select(Function(m) CType(StripItem(m), ToolStripDropDownItem)).ToArray()
        ' The window is shown so that the clicks below reach controls on the screen.
        mvarWindow.Show()
        MyRibbon.SelectedTab = MyRibbon.Tabs.Cast(Of RibbonTab)().Single(Function(t) t.Name = "RTGraph")
        ' the tab's scroll bar brings the Gridlines group into view
        CType(MyLists(0).Owner.Parent.Parent, ScrollableControl).ScrollControlIntoView(MyLists(0).Owner.Parent)
        ' The outer list opens first and the sub-list inside it second. The sub-list's visible
        ' drop-down confirms both are open.
        For Each MyList As ToolStripDropDownItem In MyLists
            DashboardTests.MouseClick(MyList.Owner, MyList.Bounds, 1)
        Next
        Assert.True(MyLists(1).DropDown.Visible)
        Return MyLists
    End Function

    Friend Shared Function StripItem(ByVal MyItem As RibbonItem) As ToolStripItem
        ' Reads the ribbon item's private StripItem field through reflection. The field holds the
        ' ToolStripItem that stands on screen for the item.
        Return CType(GetType(RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyItem), ToolStripItem)
    End Function

    ''' <summary>A real click on a toggle of a list opened from another list presses it and closes both lists.</summary>
    <Fact>
    Public Sub AClickOnAGridlinesToggleClosesItsListAndTheListItOpenedFrom()
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines()
        ' The sub-list's Tag holds its RibbonMenu, which leads to the toggle group and then to the
        ' major gridlines toggle.
        Dim MyMajor As RibbonToggleButton = RibbonItem(Of RibbonToggleButton)(RibbonItem(Of RibbonToggleGroup)(CType(MyLists(1).Tag, RibbonMenu).Items.Cast(Of RibbonItem)(), "RTGRMGrildLinesX").Items.Cast(Of RibbonItem)(), "RTBGridLinesAxisXMajor")
        DashboardTests.MouseClick(StripItem(MyMajor).Owner, StripItem(MyMajor).Bounds, 1)
        Assert.True(MyMajor.Pressed)
        Assert.False(MyLists(0).DropDown.Visible)
        Assert.False(MyLists(1).DropDown.Visible)
    End Sub

    ''' <summary>A real click on Primary Horizontal Axis > Major GridLines draws the chart's grid at its categories.</summary>
    <Fact>
    Public Sub TheHorizontalAxisMajorGridlinesAreDrawnOnTheChart()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        RibbonItem(Of RibbonSplitButton)(GroupItems(FindAll(Of C1Ribbon)(mvarWindow).Single()), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Sales Amount").PerformClick()
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines()
        ' The image taken before the click is kept, and at least one pixel must differ once the
        ' major grid is on.
        Dim MyBefore As Drawing.Bitmap = CType(mvarWindow.PivotGraph.GetImage(), Drawing.Bitmap)
        Dim MyMajor As RibbonToggleButton = RibbonItem(Of RibbonToggleButton)(RibbonItem(Of RibbonToggleGroup)(CType(MyLists(1).Tag, RibbonMenu).Items.Cast(Of RibbonItem)(), "RTGRMGrildLinesX").Items.Cast(Of RibbonItem)(), "RTBGridLinesAxisXMajor")
        DashboardTests.MouseClick(StripItem(MyMajor).Owner, StripItem(MyMajor).Bounds, 1)
        Dim MyAfter As Drawing.Bitmap = CType(mvarWindow.PivotGraph.GetImage(), Drawing.Bitmap)
        Assert.True(mvarWindow.PivotGraph.ChartArea.AxisX.GridMajor.Visible)
        Assert.Contains(True, Enumerable.Range(0, MyAfter.Width).SelectMany(Function(x) Enumerable.Range(0, MyAfter.Height).Select(Function(y) MyAfter.GetPixel(x, y) <> MyBefore.GetPixel(x, y))))
    End Sub

    ''' <summary>A real click outside a list opened from another list closes both lists.</summary>
    <Fact>
    Public Sub AClickOutsideTheGridlinesListsClosesBoth()
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines()
        ' A click on the window's client area lands outside both lists.
        DashboardTests.MouseClick(mvarWindow, New Drawing.Rectangle(Drawing.Point.Empty, mvarWindow.ClientSize), 1)
        Assert.False(MyLists(0).DropDown.Visible)
        Assert.False(MyLists(1).DropDown.Visible)
    End Sub

    ''' <summary>The toggles of a list stand one under the other and the list on the screen.</summary>
    <Fact>
    Public Sub TheGridlinesTogglesStandOneUnderAnotherInTheirList()
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines()
        Dim MyToggles As List(Of ToolStripItem) = RibbonItem(Of RibbonToggleGroup)(CType(MyLists(1).Tag, RibbonMenu).Items.Cast(Of RibbonItem)(), "RTGRMGrildLinesX").Items.Cast(Of RibbonItem)().Select(AddressOf StripItem).ToList()
        ' Each toggle's top must be at or below the previous toggle's bottom, so no toggle
        ' overlaps another or sits beside it.
        For i As Integer = 1 To MyToggles.Count - 1
            Assert.True(MyToggles(i).Bounds.Top >= MyToggles(i - 1).Bounds.Bottom)
        Next
        Assert.True(Screen.PrimaryScreen.Bounds.Contains(MyLists(1).DropDown.Bounds))
        ' Hiding the outer list ends the fact with the lists closed.
        MyLists(0).HideDropDown()
    End Sub

    ''' <summary>The caption-less toggles of Axes > Primary Horizontal Axis (a tool tip each) stand as tall as a line of text.</summary>
    <Fact>
    Public Sub TheAxisTogglesWithoutCaptionStandTallEnoughToPress()
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines("RMGraphAxes", "RMAxisX")
        Dim MyToggles As List(Of ToolStripItem) = CType(MyLists(1).Tag, RibbonMenu).Items.OfType(Of RibbonToggleGroup)().SelectMany(Function(g) g.Items.Cast(Of RibbonItem)()).Select(AddressOf StripItem).ToList()
        ' The X axis list must hold six caption-less toggles. Each must be at least one font line
        ' tall, and a failure message gives its tool tip and bounds.
        Assert.Equal(6, MyToggles.Count)
        Assert.All(MyToggles, Sub(t) Assert.True(t.Height >= t.Font.Height, t.ToolTipText & " " & t.Bounds.ToString()))
        MyLists(0).HideDropDown()
    End Sub

    ''' <summary>A scale toggle of Axes > Primary Vertical Axis leaves the value labels on the side chosen there (real clicks).</summary>
    <Fact>
    Public Sub AScaleToggleKeepsTheValueLabelsOnTheSideChosen()
        RibbonItem(Of RibbonSplitButton)(GroupItems(ExecuteSampleReport()), "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        ' Labels right is clicked first and the millions scale second. The lists are opened afresh
        ' for each click, because a toggle's click closes them.
        For Each MyName As String In {"RTBAxisYLabelsRight", "RTBAxisYFormatMillions"}
            Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines("RMGraphAxes", "RMAxisY")
            Dim MyToggle As ToolStripItem = StripItem(CType(MyLists(1).Tag, RibbonMenu).Items.OfType(Of RibbonToggleGroup)().SelectMany(Function(g) g.Items.Cast(Of RibbonItem)()).Single(Function(i) i.Name = MyName))
            DashboardTests.MouseClick(MyToggle.Owner, MyToggle.Bounds, 1)
        Next
        ' AxisYFormat 2 follows the millions toggle, and the value labels stay on the East side
        ' chosen first.
        Assert.Equal(2, mvarWindow.PivotGraph.AxisYFormat)
        Assert.Equal(C1.Win.C1Chart.CompassEnum.East, mvarWindow.PivotGraph.ChartArea.AxisY.Compass)
    End Sub

    ''' <summary>The Gridlines list at the screen's right edge opens Primary Horizontal Axis on its left, on the screen, not over it.</summary>
    <Fact>
    Public Sub AListWithNoRoomRightOfItsListOpensOnItsLeft()
        ' The window fills the primary screen so the Gridlines list opens against the screen's
        ' right edge.
        mvarWindow.Bounds = Screen.PrimaryScreen.Bounds
        Dim MyLists As ToolStripDropDownItem() = OpenHorizontalGridLines()
        ' The sub-list must not overlap its parent list and must lie wholly on the screen.
        Assert.False(MyLists(1).DropDown.Bounds.IntersectsWith(MyLists(0).DropDown.Bounds))
        Assert.True(Screen.PrimaryScreen.Bounds.Contains(MyLists(1).DropDown.Bounds))
        MyLists(0).HideDropDown()
    End Sub

End Class
