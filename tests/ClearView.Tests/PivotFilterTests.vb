Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' On the pivot of two measures by product category designed from the window: a member's Add to Filter Area in the
''' Cube Explorer slices the grid by it, the Pivot Data Filter Axis group's Organize Members puts another in its place,
''' the Filter Explorer lists that filter as the user's and a click on it takes it off again; with a second pivot in the report and cascading allowed, members picked from a click on a filter slice
''' both pivots and the Report Filters group's Remove takes them off both; a subcube dragged in the MDX Builder bounds
''' the grid and the Pivot Data Subcube group's Remove takes it off; Change Data Source runs the pivot on another registered cube, and Connect To Cube runs it again on its
''' cube as it now stands; the MDX editor's Dimensions, Measures and Sets pages list the cube as the MDX designer's do.
''' </summary>
Public Class PivotFilterTests
    Inherits CubeWindowTests

    ''' <summary>The designed pivot's rows: the cube file's sums of Sales Amount and Quantity by product category.</summary>
    Private Shared ReadOnly mvarDesigned As String() = {"Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}

    Private Shadows Function Cells(Optional ByVal MyTable As Cydalio.Win.OLAP.PivotTable = Nothing) As String()
        If MyTable Is Nothing Then MyTable = mvarWindow.PivotTable
        Return Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    ''' <summary>The table shows those rows once the window has run its queries (five waits at most: a loaded machine takes longer than one).</summary>
    Private Sub AssertRows(ByVal MyRows As String(), Optional ByVal MyTable As Cydalio.Win.OLAP.PivotTable = Nothing)
        For i As Integer = 1 To 5
            Wait()
            If Cells(MyTable).SequenceEqual(MyRows) Then Exit For
        Next
        Assert.Equal(MyRows, Cells(MyTable))
    End Sub

    ''' <summary>The Filter Explorer's filters: caption, and whether the user set it.</summary>
    Private Function Filters() As String()
        Dim MySource As FilterSource = mvarWindow.FilterExplorer.FilterSource
        Return Enumerable.Range(0, MySource.Rows.Count).Select(Function(r) CStr(MySource(r, 0)) & "|" & CType(MySource.GetUserData(r, 0), Cydalio.Olap.Data.PivotFilter).IsUserDefined.ToString).ToArray()
    End Function

    ''' <summary>A click on the Filter Explorer's filter of that row: the mouse moves onto it, then its left button is pressed and released there.</summary>
    Private Sub ClickFilter(ByVal MyRow As Integer)
        Dim MySource As FilterSource = mvarWindow.FilterExplorer.FilterSource
        Dim MyCell As Drawing.Rectangle = MySource.GetCellRect(MyRow, 0)
        For Each MyEvent As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Dim MyButton As MouseButtons = If(MyEvent = "OnMouseMove", MouseButtons.None, MouseButtons.Left)
            GetType(Control).GetMethod(MyEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MySource, {New MouseEventArgs(MyButton, 1, MyCell.X + 2, MyCell.Y + 2, 0)})
        Next
    End Sub

    ''' <summary>In the filter members dialog, the country of that name takes the place of the members checked.</summary>
    Private Shared Sub PickCountry(ByVal MyDialog As Cydalio.Win.OLAP.Source.DialogSelectFilterMembers, ByVal MyCountry As String)
        Dim MyTree As TreeView = CType(Member(MyDialog, "tvAvailableMembers"), TreeView)
        Dim MyLevel As TreeNode = MyTree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Country")
        MyLevel.Expand()
        Dim MyChecked As TreeNode = FindNode(MyTree.Nodes, Function(n) n.Checked)
        Do While MyChecked IsNot Nothing
            MyChecked.Checked = False
            MyChecked = FindNode(MyTree.Nodes, Function(n) n.Checked)
        Loop
        MyLevel.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = MyCountry).Checked = True
        StatusButton(MyDialog, "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub AFilterAddedFromTheCubeExplorerSlicesTheGridTheRibbonReplacesItAndTheFilterExplorerTakesItOff()
        Try
            DesignSamplePivot()
            AssertRows(mvarDesigned)

            CType(Member(mvarWindow, "RSBCubeExplorer"), RibbonSplitButton).PerformClick()
            Dim MyBrowser As Cydalio.Win.OLAP.CubeObjectsSource = FindAll(Of Cydalio.Win.OLAP.CubeObjectsSource)(mvarWindow.CubeObjectsExplorer).First()
            MyBrowser.ExpandAll()
            Raise(MyBrowser, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(FindNode(MyBrowser.Nodes, Function(n) n.Text = "France"), MouseButtons.Right, 1, 3, 3))
            MyBrowser.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Add to Filter Area").DropDownItems(0).PerformClick()
            ' The French stores' facts alone: 87,545 of sales in all.
            AssertRows({"Bikes|85,200.00|63", "Accessories|1,095.00|39", "Clothing|1,250.00|25"})

            ' The Home tab's Pivot Data Filter Axis group shows the filter; its Organize Members puts Germany in its place.
            Dim MyFilter As RibbonSplitButton = CType(Member(mvarWindow, "RGPivotDataFilterAxis"), RibbonGroup).Items.OfType(Of RibbonSplitButton)().Single()
            Assert.Equal("France", MyFilter.Text)
            Dim MyOrganize As RibbonButton = MyFilter.Items.OfType(Of RibbonButton)().Single(Function(b) b.Text = "Organize Members")
            WithDialog(Of Cydalio.Win.OLAP.Source.DialogSelectFilterMembers)(AddressOf MyOrganize.PerformClick, Sub(d) PickCountry(d, "Germany"))
            AssertRows({"Bikes|6,900.00|5", "Accessories|726.00|30"})

            ' The Filter Explorer's tab, put back in the right dock, takes the Cube Explorer's place on screen.
            CType(Member(mvarWindow, "RSBFilterExplorer"), RibbonSplitButton).PerformClick()
            Assert.False(mvarWindow.CubeObjectsExplorer.IsVisible)
            Assert.Equal({"Germany|True", "All|False"}, Filters())
            ClickFilter(0)
            AssertRows(mvarDesigned)
            Assert.Equal({"All|False", "All|False"}, Filters())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub ASubcubeFromTheMdxBuilderBoundsTheGridAndTheRibbonTakesItOff()
        Try
            DesignSamplePivot()
            AssertRows(mvarDesigned)
            ' The MDX Builder opens the pivot's design: Germany dragged onto its subcube.
            Dim MyBuilder As RibbonButton = CType(Member(mvarWindow, "RBMDXBuilder"), RibbonButton)
            WithDialog(Of PowerMDXDesigner)(AddressOf MyBuilder.PerformClick,
                Sub(m)
                    Dim MyDimensions As DimOlapReport = FindAll(Of DimOlapReport)(m)(0)
                    MyDimensions.ExpandAll()
                    Drag(MyDimensions, "Germany", FindAll(Of DataOlapReport)(m).Single(Function(l) l.DataType = DataOlapReportEnum.SubcubeData))
                    CType(Member(m, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            ' The Berlin store's facts alone.
            AssertRows({"Bikes|6,900.00|5", "Accessories|726.00|30"})

            ' The Data tab's Pivot Data Subcube group shows the subcube's hierarchy; its Remove takes it off.
            Dim MySubcube As RibbonSplitButton = CType(Member(mvarWindow, "RGPivotDataSubcube"), RibbonGroup).Items.OfType(Of RibbonSplitButton)().Single()
            MySubcube.Items.OfType(Of RibbonButton)().Single(Function(b) b.Text = "Remove").PerformClick()
            AssertRows(mvarDesigned)
            Assert.Empty(CType(Member(mvarWindow, "RGPivotDataSubcube"), RibbonGroup).Items.OfType(Of RibbonSplitButton)())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>Writes a copy of the sample cube file that holds only the fact rows of the products whose key starts so.</summary>
    Private Shared Sub WriteCube(ByVal MyFile As String, ByVal MyProducts As String)
        Dim MyCube As XDocument = XDocument.Load(Path.Combine(Path.GetDirectoryName(GetType(PowerPanels).Assembly.Location), "SampleCube.xml"))
        MyCube.Descendants("Row").Where(Function(r) Not r.@Product.StartsWith(MyProducts)).Remove()
        MyCube.Save(MyFile)
    End Sub

    <Fact>
    Public Sub ChangeDataSourceAndConnectToCubeRunThePivotOnTheCubeTheyName()
        Dim MyFile As String = Path.Combine(Path.GetTempPath(), "Bikes" & Guid.NewGuid.ToString("N") & ".xml")
        Try
            DesignSamplePivot()
            ' Another cube file, holding the bikes' facts alone, registered from the window as well.
            WriteCube(MyFile, "BK-")
            Dim MyMenu As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution), "Add Server", "Microsoft Analysis Server")
            WithDialog(Of Cydalio.Win.Connection.DialogCubeConnection)(AddressOf MyMenu.PerformClick, Sub(d) Assert.True(ConnectCube(d, MyFile, mvarSourceName & " Bikes")))

            Dim MyChange As RibbonButton = CType(Member(mvarWindow, "RBChangeDataSource"), RibbonButton)
            WithDialog(Of FormPivotChangeDataSource)(AddressOf MyChange.PerformClick,
                Sub(f)
                    Dim MyReplace As C1.Win.C1InputPanel.InputButton = CType(Member(f, "ButtonReplaceConnection"), C1.Win.C1InputPanel.InputButton)
                    WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyReplace.PerformClick,
                        Sub(d)
                            Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                            Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName & " Bikes").Bounds
                            Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                            CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                        End Sub)
                    CType(Member(f, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            AssertRows({"Bikes|92,100.00|68"})

            ' The road bikes' facts alone now (11 rows: 39,600 of sales, 33 sold): Connect To Cube reads the cube again.
            WriteCube(MyFile, "BK-R")
            CType(Member(mvarWindow, "RSBConnectToCube"), RibbonSplitButton).PerformClick()
            AssertRows({"Bikes|39,600.00|33"})
        Finally
            Unregister()
            File.Delete(MyFile)
        End Try
    End Sub

    <Fact>
    Public Sub AReportFilterPickedInTheFilterExplorerSlicesEveryPivotAndTheRibbonTakesItOff()
        Try
            DesignSamplePivot()
            Dim MyFirst As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            ' A second pivot, designed alike in a new panel from its header's Insert menu (offered from the third panel on).
            CType(Member(mvarWindow, "RBWindowNewPanel"), RibbonButton).PerformClick()
            CType(Member(mvarWindow, "RBWindowNewPanel"), RibbonButton).PerformClick()
            Dim MyPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
            Dim MyClick As New Cydalio.Win.Controls.CPHeaderClickEventArgs(MyPanel.CPHeaders(0), 0, 0)
            CType(mvarWindow, ISmartPanel).PreparePanelHeaderMenus(MyClick)
            Dim MyInsert As ToolStripMenuItem = MyClick.Header.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Insert").DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Olap Report (By Designer)...")
            WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyInsert.PerformClick,
                Sub(d)
                    Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                    Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                    Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                    WhenShown(Of PowerMDXDesigner)(AddressOf Design)
                    CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            Wait()
            Dim MySecond As Cydalio.Win.OLAP.PivotTable = Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.PivotTable)(MyPanel.Controls(0))
            Assert.NotSame(MyFirst, MySecond)
            AssertRows(mvarDesigned, MyFirst)
            AssertRows(mvarDesigned, MySecond)

            ' With cascading allowed, a click on the Store filter asks for its members and every pivot takes them.
            Dim MyCascading As RibbonCheckBox = CType(Member(mvarWindow, "RCBWindowAllowCascading"), RibbonCheckBox)
            MyCascading.Checked = True
            MyCascading.PerformClick()
            CType(Member(mvarWindow, "RSBFilterExplorer"), RibbonSplitButton).PerformClick()
            Dim MySource As FilterSource = mvarWindow.FilterExplorer.FilterSource
            Dim MyStore As Integer = Enumerable.Range(0, MySource.Rows.Count).Single(Function(r) CType(MySource.GetUserData(r, 0), Cydalio.Olap.Data.PivotFilter).Heirarchy.UniqueName = "[Store].[Geography]")
            WithDialog(Of Cydalio.Win.OLAP.Source.DialogSelectFilterMembers)(Sub() ClickFilter(MyStore),
                Sub(d) PickCountry(d, "France"))
            Dim MyFrance As String() = {"Bikes|85,200.00|63", "Accessories|1,095.00|39", "Clothing|1,250.00|25"}
            AssertRows(MyFrance, MyFirst)
            AssertRows(MyFrance, MySecond)

            ' The Report Filters group shows the filter; its Remove takes it off every pivot.
            Dim MyFilter As RibbonSplitButton = CType(Member(mvarWindow, "RGReportFilters"), RibbonGroup).Items.OfType(Of RibbonSplitButton)().Single()
            Assert.Equal("France", MyFilter.Text)
            MyFilter.Items.OfType(Of RibbonButton)().Single(Function(b) b.Text = "Remove").PerformClick()
            AssertRows(mvarDesigned, MyFirst)
            AssertRows(mvarDesigned, MySecond)
            Assert.Empty(CType(Member(mvarWindow, "RGReportFilters"), RibbonGroup).Items.OfType(Of RibbonSplitButton)())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheMdxEditorsPagesListTheCube()
        Dim MyFound As New List(Of String)
        Try
            OpenOnSource(Of PowerMDXEditor)("RBNewReportMDXEditor",
                Sub(e)
                    For Each MyBrowser As DimOlapReport In FindAll(Of DimOlapReport)(e)
                        MyFound.Add(String.Join(",", {"Category", "Sales Amount", "Bike Products"}.Where(Function(s) FindNode(MyBrowser.Nodes, Function(n) n.Text = s) IsNot Nothing)))
                    Next
                End Sub)
            Assert.Equal({"Category", "Sales Amount", "Bike Products"}, MyFound)
        Finally
            Unregister()
        End Try
    End Sub

End Class
