Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Segmentation Analysis tab of a segmentation the window runs (Sales Amount by product category): its measure's
''' button runs the segmentation into the segmentation explorer (the default table and the simulation page, whose split
''' the members segmentation follows) and draws it on its own panel, and the
''' connect-to menus put its segments into separate sheets or into one dashboard.
''' </summary>
Public Class SegmentationTabTests
    Inherits SampleWindowTests

    ''' <summary>The ribbon's items, those of its drop-downs and containers too.</summary>
    Private Function RibbonItem(ByVal MyName As String) As C1.Win.C1Ribbon.RibbonItem
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)(MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        For i As Integer = 0 To Integer.MaxValue
            If i >= MyItems.Count Then Exit For
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonDropDownBase).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonItemContainer Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonItemContainer).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
        Next
        Return MyItems.First(Function(i) i.Name = MyName)
    End Function

    <Fact>
    Public Sub TheTabRunsTheSegmentationIntoTheExplorerAndConnectsItsSegmentsToSheetsAndADashboard()
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New SAData()
        MyData.MemberData.Add(New ParserObject(MySource.Cube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.MeasureData.Add(New ParserObject(MySource.Cube.Measures("[Measures].[Sales Amount]")))
        MyData.DataSource = MySource
        Dim MySheets As New ReportSheetTypes From {New ReportSheetType("Sheet 1", MySource.ConnectionString)}
        MySheets(0).ReportGroupTypes.Add(New ReportGroupType("Group 1"))
        MySheets(0).ReportGroupTypes(0).ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.Segmentation, MyData, "PowerPanel 1", QueryUsageMode.Normal) With {.DataSource = MySource})
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MySegmentationDocument As Object = mvarWindow.CurrentDocument

        Assert.Equal("Sales Amount", RibbonItem("RSBSegmentation3Selected").Text)
        RibbonItem("RSBSegmentation3Selected").PerformClick()

        Dim MyTable As SegmentationTableSource = mvarWindow.SegmentationExplorer.SegmentationTableDefault
        Assert.Equal({"A Bikes 92100", "C Accessories 1821", "C Clothing 1250"}, Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) MyTable(r, 1) & " " & MyTable(r, 2) & " " & MyTable(r, 3)).ToArray())
        Assert.Equal(3, mvarWindow.SegmentationExplorer.SimulationSource.Segmentation.SegmentationCells.Count)
        ' The segmentation's own panel draws its segments, each beside its member: a row of segment A (Bikes) and one of segment C (Accessories, Clothing); B, between the 30% and 80% cuts, has no member.
        Dim MyContainer As SAContainer = FindAll(Of SAContainer)(mvarWindow.SegmentationControl).Single()
        Using MyImage As New Drawing.Bitmap(MyContainer.Width, MyContainer.Height)
            MyContainer.DrawToBitmap(MyImage, New Drawing.Rectangle(0, 0, MyImage.Width, MyImage.Height))
            Dim MyBoxes As Func(Of Integer, Drawing.Color, Integer) = Function(x, MyColor) Enumerable.Range(1, MyImage.Height - 1).Count(Function(y) MyImage.GetPixel(x, y).ToArgb() = MyColor.ToArgb() AndAlso MyImage.GetPixel(x, y - 1).ToArgb() <> MyColor.ToArgb())
            Assert.Equal({2, 2}, {MyBoxes(10, Drawing.Color.Gold), MyBoxes(178, Drawing.Color.LightSteelBlue)})
        End Using
        RibbonItem("RTBSegmentation3TypeMembers").PerformClick()
        Dim MyMembers As SegmentationTableSource = mvarWindow.SegmentationExplorer.SegmentationTableExpected
        Assert.Equal({"A", "B", "C"}, Enumerable.Range(1, MyMembers.Rows.Count - 1).Select(Function(r) CStr(MyMembers(r, 1))).ToArray())

        RibbonItem("RBSEGConnectToSheetsDefault").PerformClick()
        Assert.Equal({"A Segment", "C Segment"}, mvarWindow.CurrentDocument.CVReportSheets.Cast(Of Control)().Select(Function(s) s.Text).ToArray())
        CType(CType(MySegmentationDocument, Control).Parent, C1.Win.C1Command.C1DockingTab).SelectedTab = CType(MySegmentationDocument, C1.Win.C1Command.C1DockingTabPage)
        RibbonItem("RBSEGConnectToDashboardDefault").PerformClick()
        Wait()
        Dim MyPanels As Cydalio.Win.Controls.SmartPanel() = FindAll(Of Cydalio.Win.Controls.SmartPanel)(CType(mvarWindow.CurrentDocument, Control)).ToArray()
        Assert.Equal({"A Segment", "C Segment", "All Segments"}, MyPanels.Select(Function(p) p.Name).ToArray())
        Assert.Equal(3, CType(MyPanels(2).Controls(0), Cydalio.Win.OLAP.PivotTable).Rows.Count - CType(MyPanels(2).Controls(0), Cydalio.Win.OLAP.PivotTable).Rows.Fixed)
    End Sub

End Class
