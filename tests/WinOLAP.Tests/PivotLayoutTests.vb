Imports Xunit

''' <summary>
''' The pivot table runs its query on the ADOMD stand-in's sample cube and lays the cell set out on
''' its grid: the column tuples' members as header rows, the row tuples' members as header columns,
''' the row level's name in the corner and each cell's value where they meet.
''' </summary>
Public Class PivotLayoutTests

    <Fact>
    Public Sub TheCellSetIsLaidOutInHeaderRowsHeaderColumnsAndCells()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = MySample.Table

            Assert.Equal({3, 2}, {MyTable.Rows.Count, MyTable.Cols.Count})
            Assert.Equal({1, 1}, {MyTable.Rows.Fixed, MyTable.Cols.Fixed})
            Assert.Equal("Sales Amount", MyTable(0, 1))
            Assert.Equal("Year", MyTable(0, 0))
            Assert.Equal({"2023", "2024"}, {CStr(MyTable(1, 0)), CStr(MyTable(2, 0))})
            Assert.Equal({"53,959.00", "41,212.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})
        End Using
    End Sub

End Class
