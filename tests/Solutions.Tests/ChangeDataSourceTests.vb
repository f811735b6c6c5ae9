Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' Editing a data source in the Solutions explorer points the report files that use it at the
''' edited source: a file's panels on that data source are written again with its new server.
''' </summary>
Public Class ChangeDataSourceTests

    <Fact>
    Public Sub AReportFileFollowsItsEditedDataSource()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "ChangeDataSourceTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MySolution As New Solution(Nothing, MyDirectory)
            Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales cube", "olap1", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            MySource.ConnectionString = "Data Source=olap1;Catalog=Sales"
            Assert.Empty(MySolution.DataSourceClient.DataSources)
            Assert.True(MySolution.DataSourceClient.RegisterDatasource(MySource, MyError))

            Dim MyFile As SolutionFile = SolutionFile.CreateInstance(MySolution.Reports, Path.Combine(MySolution.Reports.DisplayLocation, "Sales.Cydalio"))
            Dim MyTypes As New ReportSheetTypes
            Dim MySheetType As New ReportSheetType("Sheet 1", Nothing)
            Dim MyGroupType As New ReportGroupType("Group 1")
            Dim MyPanelType As New ReportPanelType(QueryTypeEnum.MDXQuery, Nothing, "Sales")
            MyPanelType.DataSource = MySource
            MyGroupType.ReportPanelTypes.Add(MyPanelType)
            MySheetType.ReportGroupTypes.Add(MyGroupType)
            MyTypes.Add(MySheetType)
            MyFile.ReCreateDocument(MyTypes, MyFile.LinkedParameters, String.Empty, False)
            Assert.Contains("[olap1]", File.ReadAllText(MyFile.FullName))

            Dim MyEdited As DataSource = MySource.Clone(MySolution.DataSourceClient, "Sales cube", MySource.DataSourceID)
            MyEdited.ServerName = "olap2"
            ' The explorer edits the files of its tree, each read from its folder.
            MyFile = New SolutionFolder(MySolution, Nothing, MySolution.Reports.DisplayLocation).SolutionFiles.Single()
            MyFile.ChangeDataSource(MyEdited)

            Dim MyText As String = File.ReadAllText(MyFile.FullName)
            Assert.Contains("[olap2]", MyText)
            Assert.DoesNotContain("[olap1]", MyText)
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
