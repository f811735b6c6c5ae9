Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Snap Shot button keeps the values of the report's pivot table as its snapshot; once the table
''' shows other values, the snapshot tab's calculations (InitialiseSnapshotMenus, from InitialiseRibbon) show the
''' comparison in its cells, highlighted by the rise or fall.
''' </summary>
Public Class SnapshotRibbonTests
    Inherits SampleWindowTests

    Private Const Query As String = "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales] WHERE ([Date].[Calendar].[YEAR])"

    Private Shared Sub Wait(ByVal MyDone As Func(Of Boolean))
        For i As Integer = 1 To 1000
            Application.DoEvents()
            If MyDone() Then Exit For
            Threading.Thread.Sleep(10)
        Next
    End Sub

    <Fact>
    Public Sub TheDifferenceShowsTheUpdatedValuesLessTheSnapshotsInTheirColours()
        Dim MySource As DataSource = SampleSource()
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, New PivotData(MySource.Cube, Query.Replace("YEAR", "2023")), "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
        Wait(Function() mvarWindow.PivotTable IsNot Nothing AndAlso mvarWindow.PivotTable.Rows.Count > 2)
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyColumn As Integer = MyTable.Cols.Fixed
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Dim MyCurrent As Double() = MyRows.Select(Function(r) CDbl(MyTable.GetCellValue(r, MyColumn))).ToArray()
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyGroups = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).ToList()

        MyGroups.Single(Function(g) g.Name = "RGSnapShot").Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "RBSnapShot").PerformClick()
        MyTable.ExecuteQuery(Query.Replace("YEAR", "2024"))
        Wait(Function() MyRows.Select(Function(r) CDbl(MyTable.GetCellValue(r, MyColumn))).SequenceEqual(MyCurrent) = False)
        Dim MyCalculations As C1.Win.C1Ribbon.RibbonComboBox = MyGroups.Single(Function(g) g.Name = "RGSnapshotCalculations").Items.OfType(Of C1.Win.C1Ribbon.RibbonComboBox)().Single()
        MyCalculations.SelectedItem = MyCalculations.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = "Difference (Current - Updated)")
        MyCalculations.SelectedItem.PerformClick()

        Dim MyDifferences As Double() = MyRows.Select(Function(r, i) CDbl(MyTable.GetCellValue(r, MyColumn)) - MyCurrent(i)).ToArray()
        Assert.Contains(MyDifferences, Function(d) d <> 0)
        Assert.Equal(MyDifferences.Select(Function(d) FormatNumber(d, 2)).ToArray(), MyRows.Select(Function(r) MyTable.GetDataDisplay(r, MyColumn)).ToArray())
        Assert.Equal(MyDifferences.Select(Function(d) {"SnapshotNegative", "SnapshotNone", "SnapshotPositive"}(Math.Sign(d) + 1)).ToArray(), MyRows.Select(Function(r) MyTable.GetCellStyle(r, MyColumn).Name).ToArray())
        Assert.True(MyGroups.Single(Function(g) g.Name = "RGSnapshotColors").Visible)
    End Sub

End Class
