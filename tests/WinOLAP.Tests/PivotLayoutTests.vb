Imports Xunit

''' <summary>
''' The pivot table runs its query on the ADOMD stand-in's sample cube and lays the cell set out on
''' its grid: the column tuples' members as header rows, the row tuples' members as header columns,
''' the row level's name in the corner and each cell's value where they meet; each header keeps its
''' member and each value its cell as the grid cell's user data.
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
            ' the cell's user data is what the table's other members read: the member of a header, the cell of a value
            Assert.Equal("2024", CType(MyTable.GetUserData(2, 0), Microsoft.AnalysisServices.AdomdClient.Member).Caption)
            Assert.Equal("Sales Amount", CType(MyTable.GetUserData(0, 1), Microsoft.AnalysisServices.AdomdClient.Member).Caption)
            Assert.Equal(41212.0, CDbl(CType(MyTable.GetUserData(2, 1), Microsoft.AnalysisServices.AdomdClient.Cell).Value))
        End Using
    End Sub

    ''' <summary>Showing distinct members and server formatting take the value given, also when it is the one already set: the setting saved and the query's own flag agree.</summary>
    <Fact>
    Public Sub PivotOptionsTakeTheValueGivenTwice()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = MySample.Table
            For MyPass As Integer = 1 To 2
                MyTable.ShowDistinctMembersInRows = True
                MyTable.ShowDistinctMembersInColumns = True
                MyTable.UseServerFormatting = True
                SamplePivotTable.WaitForQuery(MyTable)
            Next
            Assert.Equal({True, True, True}, {MyTable.ShowDistinctMembersInRows, MyTable.ShowDistinctMembersInColumns, MyTable.UseServerFormatting})
            Assert.Equal({True, True, True}, {MyTable.ParserBuilder.RowParser.EnableDistinctMembers, MyTable.ParserBuilder.ColumnParser.EnableDistinctMembers, MyTable.ParserBuilder.UseServerFormatting})
        End Using
    End Sub

End Class
