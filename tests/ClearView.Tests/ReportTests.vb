Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report of one sheet, one group and one OLAP panel (as the Solutions explorer's new OLAP query and the MDX designer's
''' Save make it: the panel type holds the query and its data source), executed in the main window on the sample cube:
''' its panel shows a pivot table.
''' </summary>
Public Class ReportTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub ExecuteOpensAReportOfOneOlapPanel()
        Dim MySource As DataSource = SampleSource()
        Dim MyBuilder As New Cydalio.OlapParser.ParserBuilder(MySource.Cube)
        MyBuilder.ColumnParser.AddParserObject(New Cydalio.OlapParser.ParserObject(MySource.Cube.Measures(0)))
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyBuilder, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        Application.DoEvents()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
        Wait()
        Dim MyTables As New List(Of Control)
        Dim MyStack As New Stack(Of Control)({mvarWindow})
        While MyStack.Count > 0
            Dim c = MyStack.Pop()
            If TypeOf c Is Cydalio.Win.OLAP.PivotTable Then MyTables.Add(c)
            For Each k As Control In c.Controls : MyStack.Push(k) : Next
        End While
        Assert.NotEmpty(MyTables)
    End Sub

    ''' <summary>
    ''' Of two reports, the first current, File > Close > Close Active Document shows the other and the
    ''' status bar follows it, as a click on its tab does.
    ''' </summary>
    <Fact>
    Public Sub ClosingTheFirstOfTwoReportsShowsTheOther()
        Dim MySource As DataSource = SampleSource()
        Dim MyClose As C1.Win.C1Ribbon.RibbonMenu = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().ApplicationMenu.LeftPaneItems.OfType(Of C1.Win.C1Ribbon.RibbonMenu)().Single(Function(m) m.Name = "RMClose")
        Dim MyCommand As Func(Of String, C1.Win.C1Ribbon.RibbonItem) = Function(n) MyClose.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = n)
        ' the start page goes too, so that the two reports stand first
        MyCommand("RBCloseAllDocuments").PerformClick()
        For Each MyMeasures As String In {"[Measures].[Sales Amount]", "[Measures].[Sales Amount], [Measures].[Quantity]"}
            ExecuteReport(MySource, New Cydalio.Olap.Data.PivotData(MySource.Cube, "SELECT {" & MyMeasures & "} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
            Wait()
        Next
        Dim MyTabs As C1.Win.C1Command.C1DockingTab = FindAll(Of C1.Win.C1Command.C1DockingTab)(mvarWindow).Single(Function(t) t.Name = "DockingTabFill")
        Dim MyOther As TabPage = MyTabs.TabPages(1)
        DashboardTests.MouseClick(MyTabs, MyTabs.GetTabRect(0), 1)
        Assert.Equal(0, MyTabs.SelectedIndex)

        MyCommand("RBCloseActiveDocument").PerformClick()
        Application.DoEvents()

        Assert.Same(MyOther, MyTabs.SelectedTab)
        Assert.True(MyOther.Visible)
        Assert.Equal("Rows: 3 ,Columns: 2 ,Cells: 6", FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(mvarWindow).Single().LeftPaneItems.OfType(Of C1.Win.C1Ribbon.RibbonLabel)().Single(Function(l) l.Name = "SBPanelInfo").Text)
    End Sub
End Class
