Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Xunit

''' <summary>
''' A pivot report designed from the window as a new user does it, on the sample cube registered from the Solutions
''' explorer: New Report Olap, the data source picked, the MDX designer's lists filled through the browsers' add-to menus
''' and by a drag; Accept shows on screen a table of the cube file's sums.
''' </summary>
Public Class PivotDesignTests
    Inherits CubeWindowTests

    ''' <summary>Picks the browser's node of that text and clicks the item of that text in the add-to menu it offers.</summary>
    Private Shared Sub AddTo(ByVal MyBrowser As DimOlapReport, ByVal MyNode As String, ByVal MyMenu As String, ByVal MyItem As String)
        MyBrowser.SelectedNode = FindNode(MyBrowser.Nodes, Function(n) n.Text = MyNode)
        CType(Member(MyBrowser, MyMenu), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = MyItem).PerformClick()
    End Sub

    ''' <summary>Drags the browser's node of that text onto the list, as the browser's drag hands it over.</summary>
    Private Shared Sub Drag(ByVal MyBrowser As DimOlapReport, ByVal MyNode As String, ByVal MyList As DataOlapReport)
        Dim MyTreeNode As TreeNode = FindNode(MyBrowser.Nodes, Function(n) n.Text = MyNode)
        MyBrowser.SelectedNode = MyTreeNode
        Dim MyData As New DataObject()
        MyData.SetData(MyTreeNode.Tag.GetType(), MyTreeNode.Tag)
        Dim MyDrop As New DragEventArgs(MyData, 0, 5, 5, DragDropEffects.Copy, DragDropEffects.None)
        Raise(MyList, "OnDragOver", MyDrop)
        Assert.Equal(DragDropEffects.Copy, MyDrop.Effect)
        Raise(MyList, "OnDragDrop", MyDrop)
    End Sub

    Private Sub Design(ByVal MyDesigner As PowerMDXDesigner)
        Dim MyBrowsers As List(Of DimOlapReport) = FindAll(Of DimOlapReport)(MyDesigner)
        Dim MyLists As List(Of DataOlapReport) = FindAll(Of DataOlapReport)(MyDesigner)
        AddTo(MyBrowsers(1), "Sales Amount", "MenuAddToColumns", "Sales Amount")
        Drag(MyBrowsers(1), "Quantity", MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.ColumnData))
        AddTo(MyBrowsers(0), "Category", "MenuAddToRows", "Category")
        Assert.Equal({"Category"}, MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.RowData).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        CType(Member(MyDesigner, "ButtonOK"), RibbonButton).PerformClick()
    End Sub

    <Fact>
    Public Sub APivotDesignedFromTheWindowShowsTheCubeSums()
        Try
            RegisterSampleCube()
            Dim MyNewReport As RibbonButton = CType(Member(mvarWindow, "RBNewReportOlap1"), RibbonButton)
            WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyNewReport.PerformClick,
                Sub(d)
                    Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                    Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                    Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                    WhenShown(Of PowerMDXDesigner)(AddressOf Design)
                    CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            Wait()

            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            Assert.True(MyTable.Visible)
            Dim MyCells = Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))))
            Assert.Equal({"Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}, MyCells)
        Finally
            Unregister()
        End Try
    End Sub

End Class
