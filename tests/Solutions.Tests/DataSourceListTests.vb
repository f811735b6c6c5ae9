Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A data source registered with a solution is kept in its DataSources.Cydalio and read back by the
''' next client; a second one under the same name, in any letter case, is refused.
''' </summary>
Public Class DataSourceListTests

    <Fact>
    Public Sub ARegisteredDataSourceIsKeptAndItsNameIsUnique()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "DataSourceListTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(Nothing, MyDirectory).DataSourceClient
            Dim MySource As New DataSource(MyClient, "Sales cube", "olap1", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyTwin As New DataSource(MyClient, "SALES CUBE", "olap2", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            MySource.ConnectionString = "Data Source=olap1;Catalog=Sales"
            MyTwin.ConnectionString = "Data Source=olap2;Catalog=Sales"

            Assert.Empty(MyClient.DataSources)
            Assert.True(MyClient.RegisterDatasource(MySource, MyError))
            Assert.False(MyClient.RegisterDatasource(MyTwin, MyError))
            Assert.NotNull(MyError)

            Dim MyRead As DataSource = New Solution(Nothing, MyDirectory).DataSourceClient.DataSources.Single()
            Assert.Equal("Sales cube", MyRead.DisplayName)
            Assert.Equal("olap1", MyRead.ServerName)
            Assert.Equal("Sales", MyRead.CubeName)
            Assert.Equal(MySource.DataSourceID, MyRead.DataSourceID)
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
