Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's rank trend menus (InitialiseRankTrendMenus, from InitialiseRibbon with the current rank trend table):
''' a rank analysis over the sample cube opens in the window as the Solutions explorer's CreateRankAnalysis runs it, and
''' the Show group's Statistics check box shows the table's rank statistics columns.
''' </summary>
Public Class RankTrendRibbonTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub TheStatisticsCheckBoxShowsTheRankStatisticsOfTheAnalysis()
        Dim MySource As DataSource = SampleSource()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = MySource.Cube
        Dim MyData As New RSData(MySource)
        MyData.MeasureData.Add(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyData.RowData.Add(New ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.StartMemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q1]")))
        MyData.EndMemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q4]")))
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.RankStabilityQuery, MyData, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        For i As Integer = 1 To 200
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = mvarWindow.RankTrendTable
        Dim MyStatistics As Integer() = Enumerable.Range(0, MyTable.Cols.Count).Where(Function(c) CStr(MyTable(0, c)) = "MaxRank" OrElse CStr(MyTable(0, c)) = "AverageRank").ToArray()
        Assert.Equal(2, MyStatistics.Length)
        Assert.False(MyStatistics.Any(Function(c) MyTable.Cols(c).Visible))
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyStatisticsBox As C1.Win.C1Ribbon.RibbonCheckBox = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Single(Function(t) t.Name = "RTRankTrend").Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)().Single(Function(g) g.Name = "RGRankTrendShow").Items.OfType(Of C1.Win.C1Ribbon.RibbonCheckBox)().Single(Function(i) i.Name = "RTBShowRankTrendStatistics")
        Assert.False(MyStatisticsBox.Checked)

        MyStatisticsBox.Checked = True
        MyStatisticsBox.PerformClick()

        Assert.True(MyTable.ShowStatistics)
        Assert.True(MyStatistics.All(Function(c) MyTable.Cols(c).Visible))
    End Sub

End Class
