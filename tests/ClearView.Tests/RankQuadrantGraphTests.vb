Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The rank quadrant graph of a rank trend table: the panel holding the table is copied (Copy Panel), a new panel is
''' added to its group, and that panel's header menu (PreparePanelHeaderMenus, as the sheet calls it on a header click)
''' offers the quadrant graph of the copied table, which OnPanelHeaderMenuClick pastes into the new panel: it plots the
''' table's members across by their rank, rank 1 furthest right.
''' </summary>
Public Class RankQuadrantGraphTests
    Inherits SampleWindowTests

    ''' <summary>The product categories ranked by their sales in each quarter of 2023, opened in the window.</summary>

    ''' <summary>A button of the ribbon by its Name, in a group, a drop-down or a tool bar.</summary>
    Private Function RibbonButton(ByVal MyName As String) As C1.Win.C1Ribbon.RibbonButton
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)(MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        Dim i As Integer = 0
        While i < MyItems.Count
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonDropDownBase).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonItemContainer Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonItemContainer).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            i += 1
        End While
        Return MyItems.OfType(Of C1.Win.C1Ribbon.RibbonButton)().First(Function(b) b.Name = MyName)
    End Function

    <Fact>
    Public Sub TheHeaderMenuOfANewPanelPastesTheQuadrantGraphOfTheCopiedRankTable()
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = OpenRankAnalysis()
        RibbonButton("RBCopyPanel").PerformClick()
        RibbonButton("RBWindowNewPanel").PerformClick()
        Dim MyPanel As Cydalio.Win.Controls.SmartPanel = mvarWindow.CurrentPanel
        Assert.Equal(0, MyPanel.Controls.Count)
        Dim MyClick As New Cydalio.Win.Controls.CPHeaderClickEventArgs(MyPanel.CPHeaders(0), 0, 0)

        CType(mvarWindow, ISmartPanel).PreparePanelHeaderMenus(MyClick)
        Dim MyItem As ToolStripMenuItem = MyClick.Header.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) TypeOf i.Tag Is RankQuadrantGraphQuery)
        Assert.True(MyItem.Enabled)
        MyItem.PerformClick()

        Dim MyGraph As RankQuadrantGraph = Assert.IsType(Of RankQuadrantGraph)(MyPanel.Controls(0))
        Assert.Same(MyTable, MyGraph.RankTrendTable)
        Assert.Equal(MyTable.RSData.RSMembers.Select(Function(m) m.Caption), MyGraph.RSMembers.Select(Function(m) m.Caption))
        Wait()
        Dim MyX As Single() = MyGraph.RSMembers.OrderBy(Function(m) m.RelativeRank).Select(Function(m) m.Bounds.X).ToArray()
        Assert.Equal(MyX.OrderByDescending(Function(x) x).Distinct(), MyX)

        ' A mouse press on the graph (OnMeMouseDown) makes its panel the active one and leaves both in place.
        GetType(RankQuadrantGraph).GetMethod("OnMeMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyGraph, {MyGraph, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
        Assert.False(MyPanel.IsDisposed)
        Assert.False(MyGraph.IsDisposed)
        Assert.Same(MyGraph, MyPanel.Controls(0))
    End Sub

End Class
