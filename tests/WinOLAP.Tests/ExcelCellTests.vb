Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' What the Excel export (011's CVExcel) reads of each grid cell of a pivot table over the sample
''' cube: a data cell's number (not its text) and its measure's format, a header's caption.
''' </summary>
Public Class ExcelCellTests

    <Fact>
    Public Sub ADataCellGivesItsNumberAndItsMeasuresFormatAHeaderItsCaption()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyTable As PivotTable = MySample.Table
            Assert.Equal("2023", MyTable.GetCellValue(1, 0))
            Assert.IsType(Of Double)(MyTable.GetCellValue(1, 1))
            Assert.Equal(CDbl(Replace(CStr(MyTable(1, 1)), ",", "")), CDbl(MyTable.GetCellValue(1, 1)))
            Assert.Equal("#,##0.00", MyTable.GetFormatString(1, 1))
        End Using
    End Sub

End Class
