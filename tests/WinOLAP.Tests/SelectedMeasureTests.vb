Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The object behind the pivot table's selected cell (what the main window's icon set and data
''' bar menus act on): the measure of a data cell, nothing on a header.
''' </summary>
Public Class SelectedMeasureTests

    <Fact>
    Public Sub ADataCellStandsForItsColumnsMeasure()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = MySample.Table
            MyTable.Row = 1 : MyTable.Col = 2
            Assert.True(MyTable.HasSelectedPivotMeasure)
            Assert.Equal("Sales Amount", CType(MyTable.SelectedObject, PivotMeasure).Caption)

            MyTable.Row = 0
            Assert.False(MyTable.HasSelectedPivotMeasure)
        End Using
    End Sub

End Class
