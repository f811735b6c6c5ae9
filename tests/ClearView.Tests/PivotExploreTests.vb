Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' Exploring a pivot from the window's ribbon and the grid's menus once it shows data (the pivot of two measures by
''' product category designed from New Report Olap): Pivot Swap Axis puts the measures on the rows (also once the pivot
''' is saved, closed and executed again from the Solutions explorer), and the history's Previous and Next go back to the
''' first layout and forth to the swapped one, their buttons enabled as the history allows; a member's row menu drills it down, a column member's menu collapses it back, each a step of the history; the measure header's menu shows a measure alone and adds another; the ribbon's Rows group holds a
''' split button for each row hierarchy, whose items isolate, remove and move it; Find selects the member it finds in
''' the member search dialog; Refresh runs the pivot's query again; the status bar follows the report; a double-click on the
''' report selected in the Solutions explorer opens it.
''' </summary>
Public Class PivotExploreTests
    Inherits CubeWindowTests

    Private Sub Click(ByVal MyName As String)
        Dim MyButton As RibbonButton = CType(Member(mvarWindow, MyName), RibbonButton)
        Assert.True(MyButton.Enabled, MyName)
        MyButton.PerformClick()
        Wait()
    End Sub

    <Fact>
    Public Sub SwapAxisAndTheHistoryChangeTheGrid()
        Try
            DesignSamplePivot()
            Dim MyFirst As String() = Cells()
            Assert.Contains("Bikes|92,100.00|68", MyFirst)

            Click("RBPivotSwapAxis")
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
            Click("RBHistoryPrevious")
            Assert.Equal(MyFirst, Cells())
            Assert.False(CType(Member(mvarWindow, "RBHistoryPrevious"), RibbonButton).Enabled)
            Click("RBHistoryNext")
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>The pivot saved, closed and executed again from the Solutions explorer swaps its axes as the one designed does.</summary>
    <Fact>
    Public Sub AReopenedPivotSwapsItsAxes()
        Dim MyPath As String = Nothing
        Try
            DesignSamplePivot()
            Dim MyReport As Func(Of TreeNode) = SaveAndClose()
            MyPath = CType(MyReport().Tag, Cydalio.Solutions.SolutionFile).FullName
            ExplorerMenu(MyReport(), "Execute").PerformClick()
            Wait()
            Assert.Contains("Bikes|92,100.00|68", Cells())
            Click("RBPivotSwapAxis")
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
        Finally
            If MyPath IsNot Nothing Then IO.File.Delete(MyPath)
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' The status bar shows the report's file, server, database, cube and result size once it has run, once it is saved,
    ''' once Pivot Graph 2D has added its chart (whose panel has no cube) and once the report, all closed, opens again by a
    ''' double-click in the Solutions explorer, as a switch of document tabs shows them.
    ''' </summary>
    <Fact>
    Public Sub TheStatusBarFollowsTheReportAsItRunsIsSavedGetsAChartAndOpensAgain()
        Dim MyPath As String = Nothing
        Dim MyBar As Func(Of String()) = Function() {"DocumentLabel", "SBPanelServer", "SBPanelDatabase", "SBPanelCube", "SBPanelInfo"}.Select(Function(n) CType(Member(mvarWindow, n), RibbonItem).Text).ToArray()
        Try
            DesignSamplePivot()
            Assert.Equal({"(No document)", "SampleCube.xml", "Sales Sample", "Sales", "Rows: 3 ,Columns: 2 ,Cells: 6"}, MyBar())
            Dim MyReport As Func(Of TreeNode) = SaveAndClose(False)
            MyPath = CType(MyReport().Tag, Cydalio.Solutions.SolutionFile).FullName
            Assert.Equal({mvarSourceName, "SampleCube.xml", "Sales Sample", "Sales", "Rows: 3 ,Columns: 2 ,Cells: 6"}, MyBar())
            WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
            Wait()
            Assert.Equal({mvarSourceName, "(No server)", "(No database)", "(No cube)", ""}, MyBar())
            CType(Member(mvarWindow, "RBCloseAllDocuments"), RibbonButton).PerformClick()
            Raise(Explorer(), "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(MyReport(), MouseButtons.Left, 2, 2, 2))
            Wait()
            Assert.Equal({mvarSourceName, "SampleCube.xml", "Sales Sample", "Sales", "Rows: 3 ,Columns: 2 ,Cells: 6"}, MyBar())
        Finally
            If MyPath IsNot Nothing Then IO.File.Delete(MyPath)
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' A real double-click on the report the explorer selected at Save opens it and begins no rename (Mono began
    ''' the rename at its first press, and the second fell into the edit box); a single click on it then begins one.
    ''' </summary>
    <Fact>
    Public Sub ADoubleClickOnTheSelectedReportOpensItAndAClickOnItRenamesIt()
        Dim MyPath As String = Nothing
        Try
            DesignSamplePivot()
            Dim MyReport As Func(Of TreeNode) = SaveAndClose(False)
            MyPath = CType(MyReport().Tag, Cydalio.Solutions.SolutionFile).FullName
            Assert.Same(MyReport(), Explorer().SelectedNode)
            CType(Member(mvarWindow, "RBCloseAllDocuments"), RibbonButton).PerformClick()
            Dim MyPoint As Drawing.Point = Explorer().PointToScreen(New Drawing.Point(MyReport().Bounds.X + 5, MyReport().Bounds.Y + MyReport().Bounds.Height \ 2))
            Process.Start("xdotool", String.Format("mousemove {0} {1} click --repeat 2 --delay 100 1", MyPoint.X, MyPoint.Y)).WaitForExit()
            Wait()
            Assert.False(MyReport().IsEditing)
            Assert.Equal(mvarSourceName, CType(Member(mvarWindow, "DocumentLabel"), RibbonItem).Text)
            DashboardTests.MouseClick(Explorer(), MyReport().Bounds, 1)
            Assert.True(MyReport().IsEditing)
            MyReport().EndEdit(True)
        Finally
            If MyPath IsNot Nothing Then IO.File.Delete(MyPath)
            Unregister()
        End Try
    End Sub

    ''' <summary>Right-clicks the grid's cell and gives the item of the menu it opens along those texts.</summary>
    Private Function GridMenu(ByVal MyRow As Integer, ByVal MyCol As Integer, ByVal ParamArray MyTexts As String()) As ToolStripItem
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow, MyCol)
        Dim MyClick As New MouseEventArgs(MouseButtons.Right, 1, MyCell.X + 3, MyCell.Y + 3, 0)
        Raise(MyTable, "OnMouseMove", MyClick)
        Raise(MyTable, "OnMouseUp", MyClick)
        Dim MyMenu As ContextMenuStrip = CType(Member(MyTable, "PopupMenu"), ContextMenuStrip)
        MyMenu.Close()
        Dim MyItems As ToolStripItemCollection = MyMenu.Items
        Dim MyItem As ToolStripItem = Nothing
        For Each MyText As String In MyTexts
            MyItem = MyItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.StartsWith(MyText))
            If TypeOf MyItem Is ToolStripMenuItem Then MyItems = CType(MyItem, ToolStripMenuItem).DropDownItems
        Next
        Return MyItem
    End Function

    <Fact>
    Public Sub TheGridMenusDrillAMemberDownAndUp()
        Try
            DesignSamplePivot()
            Dim MyDrill As ToolStripMenuItem = CType(GridMenu(2, 0, "Drill to Next Level", "Accessories"), ToolStripMenuItem)
            MyDrill.DropDownItems(0).PerformClick()
            Wait()
            Assert.Equal({"Category|Sales Amount|Quantity", "Bikes|92,100.00|68", "Helmet|1,645.00|47", "Water Bottle|176.00|22", "Clothing|1,250.00|25"}, Cells())

            Click("RBPivotSwapAxis")
            GridMenu(0, 2, "Collapse").PerformClick()
            Wait()
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
            ' Both are steps of the history: Previous shows the drilled members again.
            Click("RBHistoryPrevious")
            Assert.Contains("Sales Amount|92,100.00|1,645.00|176.00|1,250.00", Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>Right-clicks the Sales Amount header and clicks the item of that text in its menu, then in its submenu, with the mouse (xdotool).</summary>
    Private Sub MeasureMenu(ByVal MyText As String, ByVal MySubText As String)
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        DashboardTests.MouseClick(MyTable, MyTable.GetCellRect(0, 1), 3)
        Dim MyMenu As ContextMenuStrip = CType(Member(MyTable, "PopupMenu"), ContextMenuStrip)
        Assert.True(MyMenu.Visible)
        Dim MyItem As ToolStripMenuItem = MyMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = MyText)
        DashboardTests.MouseClick(MyMenu, MyItem.Bounds, 1)
        DashboardTests.MouseClick(MyItem.DropDown, MyItem.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = MySubText).Bounds, 1)
    End Sub

    ''' <summary>The measure header's menu shows Sales Amount alone (Only in Column) and opens again to add Quantity back.</summary>
    <Fact>
    Public Sub TheMeasureMenuIsolatesAMeasureAndOpensAgainToAddOne()
        Try
            DesignSamplePivot()
            MeasureMenu("Only in Column", "Sales Amount")
            Assert.Contains("Bikes|92,100.00", Cells())
            MeasureMenu("Add Measure", "Quantity")
            Assert.Contains("Bikes|92,100.00|68", Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>Manage in Column's Accept with Quantity cleared shows Sales Amount alone, and the measure header's menu opens again to add Quantity.</summary>
    <Fact>
    Public Sub ManageInColumnKeepsTheMeasuresOfItsHeaderMenu()
        Try
            DesignSamplePivot()
            WhenShown(Of Cydalio.Win.OLAP.Source.DialogIsolateMembersMore)(
                Sub(d)
                    Dim MyTree As TreeView = CType(Member(d, "tvColumnMembers"), TreeView)
                    MyTree.SelectedNode = FindNode(MyTree.Nodes, Function(n) n.Text = "Quantity")
                    Raise(MyTree, "OnKeyDown", New KeyEventArgs(Keys.Space))
                    CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            MeasureMenu("Only in Column", "Manage in Column...")
            Assert.Equal({"Category|Sales Amount", "Bikes|92,100.00", "Accessories|1,821.00", "Clothing|1,250.00"}, Cells())
            MeasureMenu("Add Measure", "Quantity")
            Assert.Equal({"Category|Sales Amount|Quantity", "Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub RefreshRunsThePivotAgain()
        Try
            DesignSamplePivot()
            mvarWindow.PivotTable(1, 1) = "spoilt"
            CType(Member(mvarWindow, "RSBRefresh"), RibbonSplitButton).PerformClick()
            Wait()
            Assert.Contains("Bikes|92,100.00|68", Cells())
        Finally
            Unregister()
        End Try
    End Sub

    Private Function RowButtons() As List(Of RibbonSplitButton)
        Return CType(Member(mvarWindow, "RGPivotDataRowAxis"), RibbonGroup).Items.OfType(Of RibbonSplitButton)().ToList()
    End Function

    Private Sub ClickRowItem(ByVal MyHierarchy As String, ByVal MyItem As String)
        ' The hierarchy's own Remove follows the calculated members' and sets' Remove menus.
        RowButtons().Single(Function(b) b.Text = MyHierarchy).Items.OfType(Of RibbonButton)().Last(Function(b) b.Text = MyItem).PerformClick()
        Wait()
    End Sub

    <Fact>
    Public Sub TheRibbonIsolatesARowHierarchy()
        Try
            DesignSamplePivot("Year")
            Assert.Equal({"Calendar", "Product"}, RowButtons().Select(Function(b) b.Text).OrderBy(Function(t) t))
            ClickRowItem("Product", "Isolate")
            Assert.Equal({"Category|Sales Amount|Quantity", "Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheRibbonRemovesARowHierarchy()
        Try
            DesignSamplePivot("Year")
            ClickRowItem("Product", "Remove")
            Assert.Equal({"Year|Sales Amount|Quantity", "2023|53,959.00|80", "2024|41,212.00|82"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheRibbonMovesARowHierarchyUpAndDown()
        Try
            DesignSamplePivot("Year")
            Dim MySecond As String = RowButtons()(1).Text
            ClickRowItem(MySecond, "Move Up")
            Assert.Equal(MySecond, RowButtons()(0).Text)
            Assert.Contains(If(MySecond = "Product", "Bikes|2023|52,800.00|39", "2023|Bikes|52,800.00|39"), Cells())
            ClickRowItem(MySecond, "Move Down")
            Assert.Contains(If(MySecond = "Product", "2023|Bikes|52,800.00|39", "Bikes|2023|52,800.00|39"), Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>The toggle of that text in the View section of the Product button's list (Members, Pivot, VisualTotals).</summary>
    Private Function ViewToggle(ByVal MyText As String) As RibbonToggleButton
        Dim MyItems As List(Of RibbonItem) = RowButtons().Single(Function(b) b.Text = "Product").Items.Cast(Of RibbonItem)().ToList()
        Return MyItems.Concat(MyItems.OfType(Of RibbonToggleGroup)().SelectMany(Function(g) g.Items.Cast(Of RibbonItem)())).OfType(Of RibbonToggleButton)().Single(Function(b) b.Text = MyText)
    End Function

    ''' <summary>Opens the Product button's list by its arrow and clicks the View toggle of that text, with the mouse (xdotool).</summary>
    Private Sub ClickViewToggle(ByVal MyText As String)
        Dim MyButton As ToolStripItem = GraphRibbonTests.StripItem(RowButtons().Single(Function(b) b.Text = "Product"))
        CType(MyButton.Owner.Parent.Parent, ScrollableControl).ScrollControlIntoView(MyButton.Owner.Parent)
        DashboardTests.MouseClick(MyButton.Owner, New Drawing.Rectangle(MyButton.Bounds.Right - 8, MyButton.Bounds.Y, 8, MyButton.Bounds.Height), 1)
        Dim MyToggle As ToolStripItem = GraphRibbonTests.StripItem(ViewToggle(MyText))
        DashboardTests.MouseClick(MyToggle.Owner, MyToggle.Bounds, 1)
    End Sub

    ''' <summary>The Product button's View toggles show, Members pressed; Pivot sets the hierarchy's view and VisualTotals its visual totals, each running the pivot again.</summary>
    <Fact>
    Public Sub TheViewTogglesSetTheHierarchysViewAndVisualTotals()
        Try
            DesignSamplePivot()
            Assert.True(ViewToggle("Members (Single Row/Column)").Pressed)
            ClickViewToggle("Pivot (Full Structure)")
            Assert.Equal(PivotDisplayMode.Pivot, mvarWindow.PivotTable.ParserBuilder.RowParser.ParserHierarchies("[Product].[Product]").DisplayMode)
            Assert.True(ViewToggle("Pivot (Full Structure)").Pressed)
            ClickViewToggle("VisualTotals")
            Assert.Contains("VisualTotals", mvarWindow.PivotTable.CommandText)
            Assert.True(ViewToggle("VisualTotals").Pressed)
            Assert.Equal({"Category|Sales Amount|Quantity", "Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>A row hierarchy's button shows its tool tip's text, not its markup.</summary>
    <Fact>
    Public Sub ARowHierarchysToolTipShowsItsText()
        Try
            DesignSamplePivot()
            Assert.Equal("Product" & vbCrLf & "Axis Rows", GraphRibbonTests.StripItem(RowButtons().Single()).ToolTipText)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub FindSelectsTheMemberItFinds()
        Try
            DesignSamplePivot()
            Dim MyFind As RibbonSplitButton = CType(Member(mvarWindow, "RSBFind"), RibbonSplitButton)
            WithDialog(Of Cydalio.Win.OLAP.Source.DialogSearchMembersComplex)(AddressOf MyFind.PerformClick,
                Sub(d)
                    Dim MyLevels As C1.Win.C1InputPanel.InputComboBox = CType(Member(d, "cboLevels"), C1.Win.C1InputPanel.InputComboBox)
                    MyLevels.SelectedIndex = MyLevels.Items.IndexOf(MyLevels.Items.Cast(Of C1.Win.C1InputPanel.InputOption)().Single(Function(o) o.Text = "Category"))
                    CType(Member(d, "txtSearchString"), C1.Win.C1InputPanel.InputTextBox).Text = "Cloth"
                    CType(Member(d, "ButtonSearch"), RibbonButton).PerformClick()
                    CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            Assert.Equal("Clothing", CStr(MyTable(MyTable.Row, MyTable.Col)))
        Finally
            Unregister()
        End Try
    End Sub

End Class
