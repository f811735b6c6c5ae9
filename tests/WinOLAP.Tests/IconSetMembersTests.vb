Imports Xunit

''' <summary>
''' The members the icon set rules dialog (011's DialogIconSetRules) offers for a pivot table over
''' the sample cube: those of the first hierarchy on the columns that is not the measures.
''' </summary>
Public Class IconSetMembersTests

    <Fact>
    Public Sub TheColumnsFirstHierarchyOtherThanTheMeasuresGivesItsMembers()
        Using MySample As New SamplePivotTable("SELECT CrossJoin({[Measures].[Sales Amount]}, [Date].[Calendar].[Year].MEMBERS) ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyMembers As Cydalio.Connectors.Olap.Members = MySample.Table.GetIconSetMembers()
            Assert.Equal({"2023", "2024"}, MyMembers.Select(Function(M) M.Caption).ToArray())
        End Using
    End Sub

End Class
