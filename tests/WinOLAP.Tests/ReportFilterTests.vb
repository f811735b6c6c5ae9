Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The report filters of the main window's documents over the sample cube: a member from the cube
''' browser becomes a report filter (GetReportFilters2, AddReportFilters) in the table's slicer,
''' the document replaces it (ReplaceParserFilter), and the filter explorer removes it
''' (DoThisOperation RemoveFilter, as the report's ClearReportFilter); the table runs again each time.
''' </summary>
Public Class ReportFilterTests

    <Fact>
    Public Sub AReportFilterSlicesTheTableIsReplacedAndRemoved()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            Dim MyTotals As String() = {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))}

            Dim MyGermany As ParserObjects = MyTable.GetReportFilters2(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]"))
            MyTable.AddReportFilters(MyGermany, True)
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal({"4,933.00", "2,693.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})
            ' A hierarchy already filtered keeps its members.
            MyTable.AddReportFilters(MyTable.GetReportFilters2(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")), True)
            Assert.Equal("[Store].[Geography].[Country].&[Germany]", MyTable.ParserBuilder.FilterParser.ParserFilterMembers.Single().UniqueName)

            Dim MyFilter As ParserFilterMember = MyTable.ParserBuilder.FilterParser.ParserFilterMembers(0)
            MyTable.ReplaceParserFilter(MyFilter, MyTable.GetReportFilters2(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal({"49,026.00", "38,519.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})

            MyTable.DoThisOperation(PivotTableOperations.RemoveFilter, MyTable.ParserBuilder.FilterParser.ParserFilterMembers(0))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Empty(MyTable.ParserBuilder.FilterParser.ParserObjects)
            Assert.Equal(MyTotals, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})

            ' The report's clear filter does the same.
            MyTable.AddReportFilters(MyGermany, True)
            SamplePivotTable.WaitForQuery(MyTable)
            MyTable.DoThisOperation(PivotTableOperations.ClearReportFilter, MyTable.ParserBuilder.FilterParser.ParserFilterMembers(0))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal(MyTotals, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})
        End Using
    End Sub

End Class
