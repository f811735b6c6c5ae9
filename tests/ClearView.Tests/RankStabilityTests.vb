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

End Class
