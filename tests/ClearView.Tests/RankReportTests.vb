Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report whose panel holds a rank trend table, saved into a report file of its solution as the window's Save does
''' (the current document's Save into the file the save dialog gives), opens again from that file with the same rank
''' analysis, in the window's file and in the file read again from its folder: the reopened table ranks the same
''' members over the same periods by the same measure.
''' </summary>
Public Class RankReportTests
    Inherits SampleWindowTests


    Private Shared Function Cells(ByVal MyTable As Cydalio.Win.OLAP.RankTrendTable) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    <Fact>
    Public Sub ASavedRankAnalysisOpensAgainWithTheSameRanks()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyClient As DataSourceClient = MySource.Solution.DataSourceClient
        Assert.Empty(MyClient.DataSources)
        Assert.True(MyClient.RegisterDatasource(MySource, MyError))
        Dim MyCube As Cydalio.Connectors.Olap.Cube = MySource.Cube
        Dim MyData As New RSData(MySource)
        MyData.MeasureData.Add(New ParserObject(MyCube.Measures("[Measures].[Quantity]")))
        MyData.RowData.Add(New ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.StartMemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q2]")))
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
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = mvarWindow.RankTrendTable
        Dim MyCells As String() = Cells(MyTable)
        Assert.Equal({"Quantity", "Q2 2023", "Q3 2023", "Q4 2023"}, MyCells.Take(4).ToArray())
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Ranks.Cydalio"))

        mvarWindow.CurrentDocument.Save(MyFile)
        CType(mvarWindow, IExecuteDocuments).Execute(MyFile)
        Wait()

        Dim MyReopened As Cydalio.Win.OLAP.RankTrendTable = mvarWindow.RankTrendTable
        Assert.NotSame(MyTable, MyReopened)
        Assert.Equal(MyCells, Cells(MyReopened))
        ' The file as a later session reads it from its folder holds the same analysis.
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()
        Assert.NotSame(MyReopened, mvarWindow.RankTrendTable)
        Assert.Equal(MyCells, Cells(mvarWindow.RankTrendTable))
    End Sub

End Class
