Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A cube object dragged from the cube browser and dropped on a header cell of a pivot table over
''' the sample cube joins the axis showing that header: a measure dropped on a column header goes to
''' the columns, a level dropped on a row header to the rows; the table runs again.
''' </summary>
Public Class DropOnTableTests

    <Fact>
    Public Sub ADroppedObjectJoinsTheAxisOfTheHeaderItIsDroppedOn()
        Using MyForm As New Form() With {.Width = 500, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            Dim MyDrop As Reflection.MethodInfo = GetType(PivotTable).GetMethod("DropItemOnPivotTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim DropOn As Action(Of Integer, Integer, Object) = Sub(MyRow, MyCol, MyObject)
                                                                    Dim MyRect As Rectangle = MyTable.GetCellRect(MyRow, MyCol)
                                                                    Cursor.Position = MyTable.PointToScreen(New Point(MyRect.Left + 5, MyRect.Top + 5))
                                                                    MyDrop.Invoke(MyTable, {MyObject})
                                                                    SamplePivotTable.WaitForQuery(MyTable)
                                                                End Sub

            DropOn(0, 1, MyCube.Measures("[Measures].[Quantity]"))
            Assert.Equal(3, MyTable.Cols.Count)
            Assert.Equal("Quantity", MyTable(0, 2))

            DropOn(1, 0, MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1))
            Assert.Contains("[Product]", MyTable.ParserBuilder.RowParser.SelectMdx)
        End Using
    End Sub

End Class
