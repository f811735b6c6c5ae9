Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The DAX table runs its command through the data source's cube connection (the ADOMD stand-in's
''' sample cube, SampleCube.xml) and loads the reader into the grid: a header row of column names,
''' then one numbered row per result row.
''' </summary>
Public Class DAXTableTests

    <Fact>
    Public Sub TheTableLoadsTheQuerysRowsUnderTheirColumnNames()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "DAXTableTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MySolution As New Solution(New SolutionClient(), MyDirectory)
            Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyTable As Cydalio.Win.OLAP.DAXTable = Cydalio.Win.OLAP.AdomdDAXTable.CreateInstance(MySource,
                "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")

            MyTable.ExecuteQuery()

            Assert.Equal(3, MyTable.Rows.Count)
            Assert.Equal(1, MyTable.Rows.Fixed)
            Assert.Equal("[Measures].[Sales Amount]", MyTable(0, MyTable.Cols.Count - 1))
            Assert.Equal({1, 2}, {CInt(MyTable(1, 0)), CInt(MyTable(2, 0))})
            Assert.Equal({53959.0, 41212.0}, {CDbl(MyTable(1, MyTable.Cols.Count - 1)), CDbl(MyTable(2, MyTable.Cols.Count - 1))})
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
