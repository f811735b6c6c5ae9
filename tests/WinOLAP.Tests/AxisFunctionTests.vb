Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The main window's remove button for a row axis function (DoThisOperation RowAxisFunction_Remove)
''' over the sample cube: the function leaves the row axis and the table runs again without it.
''' </summary>
Public Class AxisFunctionTests

    <Fact>
    Public Sub ARemovedRowFunctionLeavesTheRowAxisAndTheTableRunsAgain()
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
            Dim MyFunction As New ParserFunction() With {.FunctionName = "Hierarchize"}
            MyTable.ParserBuilder.RowParser.ParserFunctions.Add(MyFunction)

            MyTable.DoThisOperation(PivotTableOperations.RowAxisFunction_Remove, MyFunction)
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Empty(MyTable.ParserBuilder.RowParser.ParserFunctions)
            Assert.Equal(3, MyTable.Rows.Count)
        End Using
    End Sub

End Class
