Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's rank trend menus (InitialiseRankTrendMenus, from InitialiseRibbon with the current rank trend table):
''' a rank analysis over the sample cube opens in the window as the Solutions explorer's CreateRankAnalysis runs it, the
''' Show group's Statistics check box shows the table's rank statistics columns, its launcher opens the rank trend explorer,
''' and the buttons of the analysis's objects open its designer (OnShowDesigner).
''' </summary>
Public Class RankTrendRibbonTests
    Inherits SampleWindowTests

    ''' <summary>The product categories ranked by their sales in each quarter of 2023, run as the Solutions explorer's CreateRankAnalysis runs it.</summary>

    Private Function RankTrendTab() As C1.Win.C1Ribbon.RibbonTab
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Return MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Single(Function(t) t.Name = "RTRankTrend")
    End Function

    Private Function RankTrendGroup(ByVal MyName As String) As C1.Win.C1Ribbon.RibbonGroup
        Return RankTrendTab().Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)().Single(Function(g) g.Name = MyName)
    End Function

    <Fact>
    Public Sub TheStatisticsCheckBoxShowsTheRankStatisticsOfTheAnalysis()
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = OpenRankAnalysis()
        Dim MyStatistics As Integer() = Enumerable.Range(0, MyTable.Cols.Count).Where(Function(c) CStr(MyTable(0, c)) = "MaxRank" OrElse CStr(MyTable(0, c)) = "AverageRank").ToArray()
        Assert.Equal(2, MyStatistics.Length)
        Assert.False(MyStatistics.Any(Function(c) MyTable.Cols(c).Visible))
        Assert.True(RankTrendTab().Visible)
        Dim MyStatisticsBox As C1.Win.C1Ribbon.RibbonCheckBox = RankTrendGroup("RGRankTrendShow").Items.OfType(Of C1.Win.C1Ribbon.RibbonCheckBox)().Single(Function(i) i.Name = "RTBShowRankTrendStatistics")
        Assert.False(MyStatisticsBox.Checked)

        MyStatisticsBox.Checked = True
        MyStatisticsBox.PerformClick()

        Assert.True(MyTable.ShowStatistics)
        Assert.True(MyStatistics.All(Function(c) MyTable.Cols(c).Visible))
    End Sub


    ''' <summary>
    ''' A button of the analysis's objects opens the rank analysis designer on the table's analysis, its lists holding the
    ''' chosen objects; taking another measure there and accepting runs the table again on it.
    ''' </summary>
    <Fact>
    Public Sub AnObjectButtonOpensTheDesignerAndTheTableRunsAgainOnItsChanges()
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = OpenRankAnalysis()
        Dim MyButtons As C1.Win.C1Ribbon.RibbonButton() = RankTrendGroup("RGRankTrendDesign").Items.OfType(Of C1.Win.C1Ribbon.RibbonButton)().ToArray()
        Assert.Equal({"Category", "Q1 2023", "Q4 2023", "Sales Amount"}, MyButtons.Select(Function(b) b.Text).ToArray())
        Dim MyMeasures As String() = Nothing
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogDesignRankAnalysis = Application.OpenForms.OfType(Of DialogDesignRankAnalysis)().FirstOrDefault()
                                     If MyDialog Is Nothing Then Exit Sub
                                     MyTimer.Stop()
                                     Dim MyList As ListView = FindAll(Of ListView)(MyDialog).Single(Function(l) CStr(l.Tag) = GetType(Cydalio.Connectors.Olap.Measure).FullName)
                                     MyMeasures = MyList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                                     MyList.Items(0).Checked = False
                                     MyList.Items.Add(New ListViewItem("Quantity") With {.Tag = MyTable.Cube.Measures("[Measures].[Quantity]"), .Checked = True})
                                     Dim MyStatusBar As C1.Win.C1Ribbon.C1StatusBar = FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(MyDialog).Single()
                                     MyStatusBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "ButtonOK").PerformClick()
                                 End Sub
        MyTimer.Start()

        MyButtons(3).PerformClick()
        Wait()

        MyTimer.Dispose()
        Assert.Equal({"Sales Amount"}, MyMeasures)
        Assert.Equal("Quantity", MyTable.RSData.Measure.Caption)
        Assert.Equal("Quantity", CStr(MyTable(0, 0)))
    End Sub


    ''' <summary>
    ''' The Show group's launcher (a double click on its caption) opens the rank trend explorer on the table's analysis: its
    ''' statistics grid ranks each member of the rows (RankTrendExplorer.Execute, PowerPanelsGrid.PrepareTableStyles).
    ''' </summary>
    <Fact>
    Public Sub TheShowLauncherOpensTheRankTrendExplorerOnTheAnalysis()
        OpenRankAnalysis()
        Dim MyGroup As C1.Win.C1Ribbon.RibbonGroup = RankTrendGroup("RGRankTrendShow")
        Dim MyLauncher As Reflection.FieldInfo = GetType(C1.Win.C1Ribbon.RibbonGroup).GetField("DialogLauncherClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        CType(MyLauncher.GetValue(MyGroup), EventHandler).Invoke(MyGroup, EventArgs.Empty)

        Dim MyExplorer As RankTrendExplorer = mvarWindow.RankTrendExplorer
        Assert.True(MyExplorer.Visible)
        Dim MyGrid As Cydalio.Win.OLAP.PowerPanelsGrid = FindAll(Of Cydalio.Win.OLAP.PowerPanelsGrid)(MyExplorer).Single(Function(g) g.Type = PowerPanelsGridType.RankStatistics)
        Dim MyRow As Integer = Enumerable.Range(0, MyGrid.Rows.Count).Single(Function(r) CStr(MyGrid(r, 0)) = "Accessories")
        Assert.Equal({"Accessories", "2", "3", "2", "2.2500"}, Enumerable.Range(0, 5).Select(Function(c) CStr(MyGrid(MyRow, c))).ToArray())
    End Sub

End Class
