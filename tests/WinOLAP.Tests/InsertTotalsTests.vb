Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The pivot table's insert-total options over the sample cube: switching one on hands it to the
''' builder (OnInsertPropertyChanged), which places it on the axis that is not the measures', and
''' the table runs again.
''' </summary>
Public Class InsertTotalsTests

    <Fact>
    Public Sub ASumBelowTheRowsGoesToTheRowAxisAndTheTableRunsAgain()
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
            Assert.Equal(3, MyTable.Rows.Count)

            MyTable.InsertSumBottom = True
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal("InsertSumBottom", MyTable.ParserBuilder.RowParser.InsertProperties.Single().Name)
            Assert.Equal(3, MyTable.Rows.Count)
        End Using
    End Sub

End Class
