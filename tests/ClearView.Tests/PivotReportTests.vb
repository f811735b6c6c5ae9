Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report whose panel holds an MDX pivot table, saved into a report file of its solution as the window's Save does,
''' opens again from that file, in the window's file and in the file read again from its folder: the reopened pivot
''' table shows the same cells.
''' </summary>
Public Class PivotReportTests
    Inherits SampleWindowTests


    Private Shared Function Cells(ByVal MyTable As Cydalio.Win.OLAP.PivotTable) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    <Fact>
    Public Sub ASavedPivotTableOpensAgainWithTheSameCells()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyClient As DataSourceClient = MySource.Solution.DataSourceClient
        Assert.Empty(MyClient.DataSources)
        Assert.True(MyClient.RegisterDatasource(MySource, MyError))
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyData, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyCells As String() = Cells(MyTable)
        Assert.Contains("Quantity", MyCells)
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Pivot.Cydalio"))

        mvarWindow.CurrentDocument.Save(MyFile)
        CType(mvarWindow, IExecuteDocuments).Execute(MyFile)
        Wait()

        Dim MyReopened As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Assert.NotSame(MyTable, MyReopened)
        Assert.Equal(MyCells, Cells(MyReopened))
        ' The file as a later session reads it from its folder holds the same query.
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()
        Assert.NotSame(MyReopened, mvarWindow.PivotTable)
        Assert.Equal(MyCells, Cells(mvarWindow.PivotTable))
    End Sub

End Class
