Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The segmentation designer (PowerSegmentation) as a data source's New Segmentation Analysis opens it over the sample
''' cube: a node picked in its cube browsers gets the add-to menus, whose items fill the rows and measure lists; Accept
''' gives the segmentation the window runs, its segments the members of the chosen level with their sums, and a New Window draws them too.
''' </summary>
Public Class SegmentationDesignerTests
    Inherits SampleWindowTests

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

    Private Shared Sub AddFromBrowser(ByVal MySource As DimOlapReport, ByVal MyText As String, ByVal MyMenu As Func(Of DimOlapReport, ToolStripMenuItem))
        MySource.SelectedNode = FindNode(MySource.Nodes, MyText)
        Assert.True(MyMenu(MySource).Enabled)
        MyMenu(MySource).DropDownItems(0).PerformClick()
    End Sub

    Private Shared Function ButtonOK(ByVal MyDialog As Form) As C1.Win.C1Ribbon.RibbonItem
        Return FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "ButtonOK")
    End Function

    ''' <summary>Opens the designer as a data source's New Segmentation Analysis does, runs MyWork in it, and gives the segments the window runs.</summary>
    Private Function Design(ByVal MyWork As Action(Of PowerSegmentation)) As String()
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As PowerSegmentation = Application.OpenForms.OfType(Of PowerSegmentation)().FirstOrDefault()
                                     If MyDialog Is Nothing Then Exit Sub
                                     MyTimer.Stop()
                                     MyWork(MyDialog)
                                     ButtonOK(MyDialog).PerformClick()
                                 End Sub
        MyTimer.Start()
        mvarWindow.Show()
        GetType(SolutionSource).GetMethod("CreateSegmentationAnalysis", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(DataSource)}, Nothing).Invoke(mvarWindow.SolutionSource, {SampleSource()})
        MyTimer.Dispose()
        Wait()
        Dim MySegmentation As New Cydalio.Olap.Data.Segmentation(New Cydalio.Olap.Data.PivotMeasure())
        mvarWindow.SegmentationControl.RunSegmentation(MySegmentation)
        Return MySegmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().Select(Function(c) c.Caption & "=" & c.Value).ToArray()
    End Function

    <Fact>
    Public Sub TheDesignersAddToMenusMakeTheSegmentationTheWindowRuns()
        Dim MyOkStates As New List(Of Boolean)
        Dim MySegments As String() = Design(Sub(MyDialog)
                                                AddFromBrowser(MyDialog.DimensionsSource, "Category", Function(s) s.MenuAddToRows)
                                                MyOkStates.Add(ButtonOK(MyDialog).Enabled)
                                                AddFromBrowser(MyDialog.MeasureSource, "Sales Amount", Function(s) s.MenuAddToMeasureArea)
                                                MyOkStates.Add(ButtonOK(MyDialog).Enabled)
                                            End Sub)

        Assert.Equal({False, True}, MyOkStates.ToArray())
        Assert.Equal({"Bikes=92100", "Accessories=1821", "Clothing=1250"}, MySegments)
        ' The panel draws its own segmentation, run on the result without a click on the tab's measure button.
        Assert.Equal({"Bikes", "Accessories", "Clothing"}, mvarWindow.SegmentationControl.SAData.Segmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().Select(Function(c) c.Caption))
    End Sub

    ''' <summary>
    ''' New Window on the designed segmentation draws its segments there too, and the new window's Segmentation
    ''' Analysis tab shows its groups under their captions.
    ''' </summary>
    <Fact>
    Public Sub ANewWindowOfTheSegmentationDrawsItsSegmentsToo()
        Design(Sub(MyDialog)
                   AddFromBrowser(MyDialog.DimensionsSource, "Category", Function(s) s.MenuAddToRows)
                   AddFromBrowser(MyDialog.MeasureSource, "Sales Amount", Function(s) s.MenuAddToMeasureArea)
               End Sub)

        WindowRibbon.Item(Of C1.Win.C1Ribbon.RibbonSplitButton)(mvarWindow, "RSBNewWindow").PerformClick()

        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            Wait()
            Assert.Equal({"Bikes", "Accessories", "Clothing"}, MyWindow.SegmentationControl.SAData.Segmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().Select(Function(c) c.Caption))
            Assert.Equal({"Selected Measure", "Based on", "View"}, FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(MyWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Single(Function(t) t.Name = "RTSegmentationAnalysis").Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)().Select(Function(g) g.Text))
        Finally
            MyWindow.Close()
        End Try
    End Sub

    ''' <summary>A member added to the filter list slices the segmentation: the categories' sales of 2024 only.</summary>
    <Fact>
    Public Sub AFilterMemberSlicesTheSegmentation()
        Dim MySegments As String() = Design(Sub(MyDialog)
                                                AddFromBrowser(MyDialog.DimensionsSource, "Category", Function(s) s.MenuAddToRows)
                                                AddFromBrowser(MyDialog.DimensionsSource, "2024", Function(s) s.MenuAddToFilter)
                                                AddFromBrowser(MyDialog.MeasureSource, "Sales Amount", Function(s) s.MenuAddToMeasureArea)
                                            End Sub)

        Assert.Equal({"Bikes=39300", "Clothing=1000", "Accessories=912"}, MySegments)
    End Sub

    ''' <summary>Two members of one hierarchy in the filter list slice the segmentation by the member the WITH makes of both.</summary>
    <Fact>
    Public Sub TwoFilterMembersOfAHierarchySliceTheSegmentation()
        Dim MySegments As String() = Design(Sub(MyDialog)
                                                AddFromBrowser(MyDialog.DimensionsSource, "Category", Function(s) s.MenuAddToRows)
                                                AddFromBrowser(MyDialog.DimensionsSource, "France", Function(s) s.MenuAddToFilter)
                                                AddFromBrowser(MyDialog.DimensionsSource, "Germany", Function(s) s.MenuAddToFilter)
                                                AddFromBrowser(MyDialog.MeasureSource, "Sales Amount", Function(s) s.MenuAddToMeasureArea)
                                            End Sub)

        Assert.Equal({"Bikes=92100", "Accessories=1821", "Clothing=1250"}, MySegments)
    End Sub

End Class
