Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The pivot table runs its query on the ADOMD stand-in's sample cube (SampleCube.xml) and lays the
''' cell set out on its grid: the column tuples' members as header rows, the row tuples' members as
''' header columns, the row level's name in the corner and each cell's value where they meet.
''' </summary>
Public Class PivotLayoutTests

    <Fact>
    Public Sub TheCellSetIsLaidOutInHeaderRowsHeaderColumnsAndCells()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "PivotLayoutTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MySolution As New Solution(New SolutionClient(), MyDirectory)
            Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyData As New Cydalio.Olap.Data.PivotData(MySource.Cube,
                "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = Cydalio.Win.OLAP.AdomdPivotTable.CreateInstance(MySource, MyData)

            MyTable.ExecuteQuery()
            Dim MyWatch As Stopwatch = Stopwatch.StartNew()
            Do While MyTable.Rows.Count = 0 AndAlso MyWatch.ElapsedMilliseconds < 10000
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop

            Assert.Equal({3, 2}, {MyTable.Rows.Count, MyTable.Cols.Count})
            Assert.Equal({1, 1}, {MyTable.Rows.Fixed, MyTable.Cols.Fixed})
            Assert.Equal("Sales Amount", MyTable(0, 1))
            Assert.Equal("Year", MyTable(0, 0))
            Assert.Equal({"2023", "2024"}, {CStr(MyTable(1, 0)), CStr(MyTable(2, 0))})
            Assert.Equal({"53,959.00", "41,212.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
