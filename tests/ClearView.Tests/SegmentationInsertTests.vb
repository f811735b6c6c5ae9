' Tests a panel header's Insert > Segmentation end to end on a report reopened from its solution.
' The test saves an executed report into the solution's Reports folder and runs it again from a
' fresh folder listing. It then adds panels through the ribbon and opens the header menu. A
' polling timer answers the modal dialogs the Insert item opens: first the data source selection,
' then the segmentation designer. FindNode and ClickOK are the helpers the timer uses on those
' dialogs.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A panel header's Insert > Segmentation (on a report of three panels opened from its solution's file): the data source
''' picked in the selection dialog opens the segmentation designer, and the segmentation designed there runs in the panel.
''' </summary>
Public Class SegmentationInsertTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' Depth first, expanding each node so that children loaded on expand are present. The
    ''' "_node_Dummy_" placeholder is skipped. Branches without a match are collapsed again, so only
    ''' the path to the found node stays open. Returns Nothing if no node has the text.
    ''' </summary>
    Private Shared Function FindNode(ByVal MyNodes As TreeNodeCollection, ByVal MyText As String) As TreeNode
        For Each MyNode As TreeNode In MyNodes
            If MyNode.Text = MyText Then Return MyNode
            If MyNode.Text = "_node_Dummy_" Then Continue For
            MyNode.Expand()
            Dim MyFound As TreeNode = FindNode(MyNode.Nodes, MyText)
            If MyFound IsNot Nothing Then Return MyFound
            MyNode.Collapse()
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Single() fails unless the dialog has exactly one status bar holding exactly one item named
    ''' ButtonOK.
    ''' </summary>
    Private Shared Sub ClickOK(ByVal MyDialog As Form)
        FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub InsertSegmentationRunsTheSegmentationDesignedOnThePickedDataSourceInThePanel()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        ' Assert.True fails the test here if registration returns False.
        Assert.True(MySource.Solution.DataSourceClient.RegisterDatasource(MySource, MyError))
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        mvarWindow.CurrentDocument.Save(MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Report.Cydalio")))
        ' A new folder over the same location lists the files on disk; Single() checks that the
        ' saved report is the only one.
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        ' Starts with the items placed directly in each tab's groups. Nested items are appended by
        ' the loop below.
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)(MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        ' Runs by index rather than For Each because the list grows while it is read. Each
        ' appended drop-down or container is expanded in turn when the index reaches it. The loop
        ' ends once the index passes the last item.
        For i As Integer = 0 To Integer.MaxValue
            If i >= MyItems.Count Then Exit For
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonDropDownBase).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonItemContainer Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonItemContainer).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
        Next
        Dim MyNewPanel As C1.Win.C1Ribbon.RibbonItem = MyItems.First(Function(i) i.Name = "RBWindowNewPanel")
        ' Clicked twice, so the report holds three panels, and CurrentPanel below is taken after
        ' both clicks.
        MyNewPanel.PerformClick()
        MyNewPanel.PerformClick()
        Dim MyPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
        Dim MyClick As New Cydalio.Win.Controls.CPHeaderClickEventArgs(MyPanel.CPHeaders(0), 0, 0)
        ' Fills the header's popup menu as a click on the first header at (0, 0) would. The Insert
        ' item is searched one level down, in the drop-downs of the popup's top-level items.
        CType(mvarWindow, ISmartPanel).PreparePanelHeaderMenus(MyClick)
        Dim MyInsert As ToolStripMenuItem = MyClick.Header.PopupMenu.Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(i) i.DropDownItems.OfType(Of ToolStripMenuItem)()).First(Function(i) i.Text.StartsWith("Segmentation"))
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     ' Keeps polling after answering the selection dialog (Exit
                                     ' Sub without Stop), so a later tick finds the designer it
                                     ' opens.
                                     Dim MySelect As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogSelectDataSource" AndAlso f.Visible)
                                     If MySelect IsNot Nothing Then
                                         Dim MyList As ListView = FindAll(Of ListView)(MySelect).Single()
                                         Dim MyBounds As Drawing.Rectangle = MyList.Items(0).Bounds
                                         ' Presses the mouse a few pixels inside the first list
                                         ' item's bounds so that item becomes the picked data
                                         ' source.
                                         GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyList, {New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 5, MyBounds.Y + 3, 0)})
                                         ClickOK(MySelect)
                                         Exit Sub
                                     End If
                                     Dim MyDesigner As PowerSegmentation = Application.OpenForms.OfType(Of PowerSegmentation)().FirstOrDefault()
                                     If MyDesigner Is Nothing Then Exit Sub
                                     ' Stopped before filling the designer, so no second tick acts
                                     ' on it while ButtonOK closes it.
                                     MyTimer.Stop()
                                     MyDesigner.DimensionsSource.SelectedNode = FindNode(MyDesigner.DimensionsSource.Nodes, "Category")
                                     MyDesigner.DimensionsSource.MenuAddToRows.DropDownItems(0).PerformClick()
                                     MyDesigner.MeasureSource.SelectedNode = FindNode(MyDesigner.MeasureSource.Nodes, "Sales Amount")
                                     MyDesigner.MeasureSource.MenuAddToMeasureArea.DropDownItems(0).PerformClick()
                                     ClickOK(MyDesigner)
                                 End Sub
        MyTimer.Start()

        MyInsert.PerformClick()
        ' MyTimer is also held in mvarAnswers, so the base Dispose still frees it if PerformClick
        ' throws.
        MyTimer.Dispose()
        Wait()

        Dim MyControl As SegmentationControl = Assert.IsAssignableFrom(Of SegmentationControl)(MyPanel.Controls(0))
        Dim MySegmentation As New Segmentation(New PivotMeasure())
        MyControl.RunSegmentation(MySegmentation)
        Assert.Equal({"Bikes", "Accessories", "Clothing"}, MySegmentation.SegmentationCells.Cast(Of ISegmentationCell)().Select(Function(c) c.Caption).ToArray())
    End Sub

End Class
