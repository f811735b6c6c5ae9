Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The rank stability of a rank analysis (the product categories ranked by their sales in each quarter of 2023): each
''' member's oscillation (the span of its ranks) and rank stability (the deviation of its ranks) come from the analysis's
''' statistics query; the rank trend explorer shows them, and the pasted quadrant graph places the members by them.
''' </summary>
Public Class RankStabilityTests
    Inherits SampleWindowTests

    ''' <summary>The ribbon's items, those of its drop-downs and containers too.</summary>
    Private Function RibbonItems() As List(Of C1.Win.C1Ribbon.RibbonItem)
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)(MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        For i As Integer = 0 To Integer.MaxValue
            If i >= MyItems.Count Then Exit For
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonDropDownBase).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonItemContainer Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonItemContainer).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
        Next
        Return MyItems
    End Function

    <Fact>
    Public Sub TheRankTrendExplorerShowsEachMembersOscillationAndRankStability()
        OpenRankAnalysis()
        Dim MyGroup As C1.Win.C1Ribbon.RibbonGroup = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).Single(Function(g) g.Name = "RGRankTrendShow")
        Dim MyLauncher As Reflection.FieldInfo = GetType(C1.Win.C1Ribbon.RibbonGroup).GetField("DialogLauncherClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        CType(MyLauncher.GetValue(MyGroup), EventHandler).Invoke(MyGroup, EventArgs.Empty)

        Dim MyGrid As Cydalio.Win.OLAP.PowerPanelsGrid = FindAll(Of Cydalio.Win.OLAP.PowerPanelsGrid)(mvarWindow.RankTrendExplorer).Single(Function(g) g.Type = PowerPanelsGridType.RankStatistics)
        Assert.Equal({"Oscillation", "Rank Stability"}, {CStr(MyGrid(1, 5)), CStr(MyGrid(1, 6))})
        Assert.Equal({"Bikes 1 0.0000", "Accessories 2 0.5000", "Clothing 2 0.5000"}, Enumerable.Range(2, 3).Select(Function(r) CStr(MyGrid(r, 0)) & " " & CStr(MyGrid(r, 5)) & " " & CStr(MyGrid(r, 6))).ToArray())
    End Sub

    ''' <summary>The quadrant graph pasted from the copied table puts the steady member above the two whose ranks moved.</summary>
    <Fact>
    Public Sub TheQuadrantGraphPlacesTheMembersByTheirRankStability()
        OpenRankAnalysis()
        For Each MyName As String In {"RBCopyPanel", "RBWindowNewPanel"}
            CType(RibbonItems().First(Function(i) i.Name = MyName), C1.Win.C1Ribbon.RibbonButton).PerformClick()
        Next
        Dim MyPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
        Dim MyClick As New Cydalio.Win.Controls.CPHeaderClickEventArgs(MyPanel.CPHeaders(0), 0, 0)
        CType(mvarWindow, ISmartPanel).PreparePanelHeaderMenus(MyClick)
        MyClick.Header.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) TypeOf i.Tag Is RankQuadrantGraphQuery).PerformClick()
        Wait()

        Dim MyY As Dictionary(Of String, Single) = CType(MyPanel.Controls(0), RankQuadrantGraph).RSMembers.ToDictionary(Function(m) m.Caption, Function(m) m.Bounds.Y)
        Assert.True(MyY("Bikes") < MyY("Accessories"))
        Assert.Equal(MyY("Accessories"), MyY("Clothing"))
    End Sub

    ''' <summary>A filter member of the analysis slices its ranks: in Germany's stores Accessories lead, Bikes sell in one quarter only.</summary>
    <Fact>
    Public Sub AFilterMemberSlicesTheRanks()
        Dim MySource As Cydalio.Solutions.DataSource = SampleSource()
        Dim MyData As New RSData(MySource)
        MyData.MeasureData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.Measures("[Measures].[Sales Amount]")))
        MyData.RowData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.StartMemberData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q1]")))
        MyData.EndMemberData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q4]")))
        MyData.FilterData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]")))
        Dim MySheets As New ReportSheetTypes From {New ReportSheetType("Sheet 1", MySource.ConnectionString)}
        MySheets(0).ReportGroupTypes.Add(New ReportGroupType("Group 1"))
        MySheets(0).ReportGroupTypes(0).ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.RankStabilityQuery, MyData, "PowerPanel 1", QueryUsageMode.Normal) With {.DataSource = MySource})
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()

        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = mvarWindow.RankTrendTable
        Dim MyRow As Integer = Enumerable.Range(1, MyTable.Rows.Count - 1).Single(Function(r) CStr(MyTable(r, 0)) = "Accessories")
        Assert.Equal({"1", "1", "2", "1"}, Enumerable.Range(1, 4).Select(Function(c) CStr(MyTable(MyRow, c))).ToArray())
    End Sub

End Class
