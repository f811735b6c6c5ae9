Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' Two jobs of the main window's pivot table over the sample cube: a member picked in one panel
''' cascades into the slicer of the next panel's table (PasteMember, for the hierarchies the
''' sender's axis shows), and the swap button puts the rows on the columns (ChangeAxis).
''' </summary>
Public Class CascadeAndSwapTests

    ' The sales amount by year, sliced by France.
    Private Shared Function YearsByCountry(ByVal MyTable As PivotTable) As ParserBuilder
        Dim MyCube As Cube = MyTable.Cube
        Dim MyBuilder As New ParserBuilder(MyCube)
        MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
        MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")))
        MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
        MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
        MyBuilder.FilterParser.PrepareWhereMdx()
        Return MyBuilder
    End Function

    <Fact>
    Public Sub APickedMemberCascadesIntoTheSlicerOfTheNextTable()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            MyTable.ExecuteQuery(YearsByCountry(MyTable))
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal({"49,026.00", "38,519.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})

            Dim MyGermany As Member = MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]")
            Dim MyHierarchies As New DBHierarchies
            MyHierarchies.Add(MyGermany.Hierarchy)
            MyTable.PasteMember(MyGermany, MyHierarchies)
            SamplePivotTable.WaitForQuery(MyTable)

            Assert.Equal({"[Store].[Geography].[Country].&[Germany]"}, MyTable.ParserBuilder.FilterParser.ParserObjects.Cast(Of ParserObject)().Select(Function(o) o.UniqueName).ToArray())
            Assert.Equal({"4,933.00", "2,693.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1))})

            ' A hierarchy the table does not slice by is left alone.
            MyHierarchies.Clear()
            MyHierarchies.Add(MyCube.Dimensions("[Product]").Hierarchies(0))
            MyTable.PasteMember(MyCube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]"), MyHierarchies)
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal("4,933.00", CStr(MyTable(1, 1)))
        End Using
    End Sub

    <Fact>
    Public Sub SwapPutsTheRowsOnTheColumns()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            MyTable.ExecuteQuery(YearsByCountry(MyTable))
            SamplePivotTable.WaitForQuery(MyTable)

            MyTable.DoThisOperation(PivotTableOperations.ChangeAxis, Nothing)
            SamplePivotTable.WaitForQuery(MyTable)

            Assert.Equal({"2023", "2024"}, {CStr(MyTable(0, 1)), CStr(MyTable(0, 2))})
            Assert.Equal({"49,026.00", "38,519.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(1, 2))})
        End Using
    End Sub

End Class
