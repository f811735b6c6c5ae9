Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The cube browser's requests to the main window's pivot table over the sample cube
''' (DoDimensionSourceRequest, as 011's CubeObjectsExplorer hands them on): a measure added to the
''' columns and a hierarchy added to the rows join their axes, and the table runs again.
''' </summary>
Public Class CubeBrowserRequestTests

    <Fact>
    Public Sub AMeasureAndAHierarchyJoinTheirAxes()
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

            MyTable.DoDimensionSourceRequest(CubeObjectsSourceEnum.AddToColumn, CObj(MyCube.Measures("[Measures].[Quantity]")))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal(3, MyTable.Cols.Count)
            Assert.Equal("Quantity", MyTable(0, 2))

            MyTable.DoDimensionSourceRequest(CubeObjectsSourceEnum.AddToRow, CObj(MyCube.Dimensions("[Product]").Hierarchies(0)))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Contains("[Product]", CStr(MyTable.ParserBuilder))
            Assert.True(MyTable.Rows.Count > 3)
        End Using
    End Sub

End Class
