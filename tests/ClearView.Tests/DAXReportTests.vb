Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A report whose panel holds a DAX table, saved into a report file of its solution as the window's Save does, opens
''' again from the file read anew from its folder with the same command and the same cells (the ADOMD stand-in
''' evaluates MDX only, so the table's command is an MDX statement).
''' </summary>
Public Class DAXReportTests
    Inherits SampleWindowTests


    Private Shared Function Cells(ByVal MyTable As DAXTable) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    <Fact>
    Public Sub ASavedDAXTableOpensAgainWithTheSameCommandAndCells()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyClient As DataSourceClient = MySource.Solution.DataSourceClient
        Assert.Empty(MyClient.DataSources)
        Assert.True(MyClient.RegisterDatasource(MySource, MyError))
        Dim MyData As New DAXData With {.DataSource = MySource, .Name = "Quantities", .Query = "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"}
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.DAXQuery, MyData, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MyTable As DAXTable = mvarWindow.DAXTable
        Dim MyCells As String() = Cells(MyTable)
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "DAX.Cydalio"))

        mvarWindow.CurrentDocument.Save(MyFile)
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()

        Assert.NotSame(MyTable, mvarWindow.DAXTable)
        Assert.Equal(MyData.Query, mvarWindow.DAXTable.CommandText)
        Assert.Equal(MyCells, Cells(mvarWindow.DAXTable))
    End Sub

End Class
