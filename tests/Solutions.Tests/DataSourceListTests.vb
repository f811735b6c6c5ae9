' Exercises a solution's data source registry, using a fresh temporary folder for each test and
' deleting it in Finally. Each test builds a Solution over that folder and registers data sources
' through its DataSourceClient. It then checks what the client keeps, what it refuses and how it
' names a copy. A second Solution built over the same folder reads back what the first one stored.
Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A data source registered with a solution is kept in its DataSources.Cydalio and read back by the
''' next client; a second one under the same name, in any letter case, is refused, and a pasted copy
''' takes the name's next free number.
''' </summary>
Public Class DataSourceListTests

    <Fact>
    Public Sub ARegisteredDataSourceIsKeptAndItsNameIsUnique()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "DataSourceListTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(Nothing, MyDirectory).DataSourceClient
            Dim MySource As New DataSource(MyClient, "Sales cube", "olap1", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            ' The display name differs from MySource's only in letter case, so the refusal below
            ' rests on name comparison ignoring case.
            Dim MyTwin As New DataSource(MyClient, "SALES CUBE", "olap2", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            MySource.ConnectionString = "Data Source=olap1;Catalog=Sales"
            MyTwin.ConnectionString = "Data Source=olap2;Catalog=Sales"

            Assert.Empty(MyClient.DataSources)
            Assert.True(MyClient.RegisterDatasource(MySource, MyError))
            ' A refused registration returns False and fills MyError, leaving MySource the only
            ' entry.
            Assert.False(MyClient.RegisterDatasource(MyTwin, MyError))
            Assert.NotNull(MyError)

            ' A new Solution over the same folder reads the stored list from disk, and Single
            ' would throw if the refused twin had been kept as well.
            Dim MyRead As DataSource = New Solution(Nothing, MyDirectory).DataSourceClient.DataSources.Single()
            Assert.Equal("Sales cube", MyRead.DisplayName)
            Assert.Equal("olap1", MyRead.ServerName)
            Assert.Equal("Sales", MyRead.CubeName)
            Assert.Equal(MySource.DataSourceID, MyRead.DataSourceID)
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    <Fact>
    Public Sub APastedDataSourceTakesTheNextFreeNumber()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "DataSourceListTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(Nothing, MyDirectory).DataSourceClient
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            ' Both the base name and its suffix 1 are taken before a new name is asked for.
            For Each MyName As String In {"Sales cube", "Sales cube 1"}
                Dim MySource As New DataSource(MyClient, MyName, "olap1", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
                MySource.ConnectionString = "Data Source=olap1;Catalog=Sales"
                Assert.True(MyClient.RegisterDatasource(MySource, MyError))
            Next

            ' For a copy of "Sales cube", suffix 1 is taken, so the first free suffix is 2.
            Assert.Equal("Sales cube 2", MyClient.GetNewName(MyClient.DataSources.First()))
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
