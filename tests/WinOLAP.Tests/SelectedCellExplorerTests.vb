Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The main window's cell explorer (PivotTableSelectedCell, as 011's PowerTableCellExplorer makes
''' it) over a pivot table of the sample cube: a row of the table becomes one line per data cell,
''' with the row's member, the value, its share of the row and the running total.
''' </summary>
Public Class SelectedCellExplorerTests

    <Fact>
    Public Sub ARowBecomesOneLinePerDataCellWithShareAndRunningTotal()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount], [Measures].[Cost]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Using MyExplorer As PivotTableSelectedCell = AdomdPivotTableSelectedCell.CreateInstance()
                MyExplorer.PrepareRowAxis(MyTable, 1)
                Assert.Equal(3, MyExplorer.Rows.Count)
                Dim MyValues As Double() = {CDbl(MyTable.GetCellValue(1, 1)), CDbl(MyTable.GetCellValue(1, 2))}
                Assert.Equal("2023", MyExplorer(1, 2))
                Assert.Equal(MyValues(0), CDbl(MyExplorer(1, 3)))
                Assert.Equal(FormatNumber(100 * MyValues(1) / (MyValues(0) + MyValues(1)), 2) & "%", MyExplorer(2, 4))
                Assert.Equal(FormatNumber(MyValues(0) + MyValues(1), 2), MyExplorer(2, 5))
            End Using
        End Using
    End Sub

End Class
