Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>The pivot the cube action tests right-click: Sales Amount by product category, built as the MDX designer builds it.</summary>
Public MustInherit Class CategoryPivotTests
    Inherits SampleWindowTests

    ''' <summary>Executes in the window a pivot of Sales Amount by product category, the categories on its columns or its rows, as the MDX designer builds it.</summary>
    Friend Function ExecuteCategoryPivot(ByVal MyCategoriesOnColumns As Boolean, Optional ByVal MySource As DataSource = Nothing) As Cydalio.Win.OLAP.PivotTable
        If MySource Is Nothing Then MySource = SampleSource()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = MySource.Cube
        Dim MyBuilder As New ParserBuilder(MyCube)
        Dim MyCategories As New ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1))
        Dim MyMeasure As New ParserObject(MyCube.Measures("[Measures].[Sales Amount]"))
        MyBuilder.ColumnParser.AddParserObject(If(MyCategoriesOnColumns, MyCategories, MyMeasure))
        MyBuilder.RowParser.AddParserObject(If(MyCategoriesOnColumns, MyMeasure, MyCategories))
        MyBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, False)
        MyBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow, False)
        ExecuteReport(MySource, MyBuilder)
        Wait()
        Return mvarWindow.PivotTable
    End Function

    ''' <summary>A right click on a cell of the grid (the mouse moved there, pressed and released); returns the menu it opened.</summary>
    Friend Shared Function RightClick(ByVal MyTable As Cydalio.Win.OLAP.PivotTable, ByVal MyRow As Integer, ByVal MyCol As Integer) As ContextMenuStrip
        Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow, MyCol)
        For Each MyEvent As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(MyEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MyTable, {New MouseEventArgs(MouseButtons.Right, 1, MyCell.X + 2, MyCell.Y + 2, 0)})
        Next
        Return CType(DAXEditorTests.Member(MyTable, "PopupMenu"), ContextMenuStrip)
    End Function

End Class

''' <summary>
''' A pivot's column member menu offers the sample cube's URL action on the product categories; choosing it opens in the
''' window a web page panel on the address the action makes from the member (Mono's browser has no engine, so the page
''' itself stays blank).
''' </summary>
Public Class CubeActionTests
    Inherits CategoryPivotTests

    <Fact>
    Public Sub ACategorysURLActionOpensItsPageInTheWindow()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteCategoryPivot(True)
        Dim MyMenu As ContextMenuStrip = RightClick(MyTable, 0, Enumerable.Range(0, MyTable.Cols.Count).Single(Function(c) CStr(MyTable(0, c)) = "Bikes"))
        Dim MyActions As ToolStripMenuItem = MyMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Actions...")
        MyActions.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Category web page").PerformClick()
        Wait()

        Assert.Equal("Web Action", CType(mvarWindow.CurrentDocument, Control).Text)
        Dim MyPage As Cydalio.Win.OLAP.Source.WebBrowserSource = FindAll(Of Cydalio.Win.OLAP.Source.WebBrowserSource)(mvarWindow).Single()
        Assert.Equal("http://localhost/catalog/category?name=Bikes", CStr(MyPage.GetType().GetField("mvarURL", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(MyPage)))
    End Sub

End Class

''' <summary>
''' The cube browser (the ribbon's Cube Explorer) offers Browse KPIs... on a level's menu; it opens the sample cube's KPIs
''' in the window with their value, goal and status over all the facts.
''' </summary>
Public Class BrowseKPIsTests
    Inherits CategoryPivotTests

    <Fact>
    Public Sub BrowseKPIsShowsTheCubesKPIs()
        ExecuteCategoryPivot(True)
        CType(DAXEditorTests.Member(mvarWindow, "RSBCubeExplorer"), C1.Win.C1Ribbon.RibbonSplitButton).PerformClick()
        Dim MyBrowser As Cydalio.Win.OLAP.CubeObjectsSource = FindAll(Of Cydalio.Win.OLAP.CubeObjectsSource)(mvarWindow.CubeObjectsExplorer).First()
        MyBrowser.ExpandAll()
        Dim MyNodes As New List(Of TreeNode)
        Dim MyWalk As Action(Of TreeNodeCollection) = Sub(c)
                                                          For Each MyNode As TreeNode In c
                                                              MyNodes.Add(MyNode)
                                                              MyWalk(MyNode.Nodes)
                                                          Next
                                                      End Sub
        MyWalk(MyBrowser.Nodes)
        Dim MyLevel As TreeNode = MyNodes.First(Function(n) n.Text = "Category" AndAlso TypeOf n.Tag Is Cydalio.Connectors.Olap.Level)
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MyBrowser, {New TreeNodeMouseClickEventArgs(MyLevel, MouseButtons.Right, 1, 3, 3)})
        MyBrowser.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Browse KPIs...").PerformClick()
        Wait()

        Dim MyKPIs As Cydalio.Win.OLAP.KPIViewerSource = FindAll(Of Cydalio.Win.OLAP.KPIViewerSource)(mvarWindow).Single()
        Dim MyRow = Function(MyName As String) Enumerable.Range(0, MyKPIs.Rows.Count).Single(Function(r) CStr(MyKPIs(r, 0)).Trim() = MyName)
        ' Units sold: the Quantity of all the facts against a goal of 100; Gross margin: Sales Amount less Cost against 40% of Sales Amount.
        Assert.Equal({"162.00", "100"}, {CStr(MyKPIs(MyRow("Units sold"), 1)), CStr(MyKPIs(MyRow("Units sold"), 2))})
        Assert.Equal({"39,300.00", "38068.4"}, {CStr(MyKPIs(MyRow("Gross margin"), 1)), CStr(MyKPIs(MyRow("Gross margin"), 2))})
        Assert.NotNull(MyKPIs.GetCellImage(MyRow("Gross margin"), 3))
    End Sub

End Class
