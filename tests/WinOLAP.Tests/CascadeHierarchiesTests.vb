Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The main window's cascade asks the sending table for the hierarchies of the picked member's
''' axis (PrepareHierarchies), read from the axes of the result the table shows over the sample
''' cube: the rows' hierarchy for a row member, none for a hierarchy the table does not show.
''' </summary>
Public Class CascadeHierarchiesTests

    <Fact>
    Public Sub APickedMemberGivesTheHierarchiesOfItsAxis()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube

            Dim MyHierarchies As New DBHierarchies
            MyTable.PrepareHierarchies(MyHierarchies, MyCube.MemberFromUniqueName("[Date].[Calendar].[Year].&[2023]"))
            Assert.Equal({"[Date].[Calendar]"}, MyHierarchies.Cast(Of Hierarchy)().Select(Function(h) h.UniqueName).ToArray())

            Dim MyOthers As New DBHierarchies
            MyTable.PrepareHierarchies(MyOthers, MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]"))
            Assert.Empty(MyOthers)
            ' The measures' axis (which graphs and insert totals go by) is the one showing them.
            Assert.Equal(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, MyTable.MeasureAxis)
            ' The size the main window's status bar shows.
            Assert.Equal({2, 1, 2}, {MyTable.PivotData.RowCount, MyTable.PivotData.ColumnCount, MyTable.PivotData.CellCount})
        End Using
    End Sub

    <Fact>
    Public Sub ARowMemberGivesTheRowsHierarchiesWhenTheColumnsHoldNone()
        Using MySample As New SamplePivotTable("SELECT {} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Assert.Equal({0, 1}, {MyTable.PivotData.PivotAxes(0).PivotHierarchies.Count, MyTable.PivotData.PivotAxes(1).PivotHierarchies.Count})
            Dim MyHierarchies As New DBHierarchies
            MyTable.PrepareHierarchies(MyHierarchies, MyTable.Cube.MemberFromUniqueName("[Date].[Calendar].[Year].&[2023]"))
            Assert.Equal({"[Date].[Calendar]"}, MyHierarchies.Cast(Of Hierarchy)().Select(Function(h) h.UniqueName).ToArray())
        End Using
    End Sub

End Class
