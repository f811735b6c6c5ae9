Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A measure whose data bar is set (the main window's DataBars_Set on the selected measure) paints its data cells over the sample
''' cube with a bar in the bar's colour, as long as the cell's share of the greatest value; the
''' headers paint as before.
''' </summary>
Public Class DataBarTests

    <Fact>
    Public Sub TheGreatestValueFillsItsCellAndASmallerOneLess()
        Using MyForm As New Form() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyMeasure As PivotMeasure = MyTable.PivotMeasures.Single()
            MyMeasure.PivotDataBar.Color = Color.Red
            MyMeasure.PivotDataBar.BorderColor = Color.Red
            MyTable.DoThisOperation(PivotTableOperations.DataBars_Set, MyMeasure)
            MyTable.Dock = DockStyle.Fill
            MyTable.Cols(1).Width = 200
            MyForm.Show()
            Dim MyValues As Double() = {CDbl(MyTable.GetCellValue(1, 1)), CDbl(MyTable.GetCellValue(2, 1))}
            Dim MyGreatest As Integer = If(MyValues(0) >= MyValues(1), 1, 2), MySmaller As Integer = 3 - MyGreatest

            Using MyBitmap As New Bitmap(MyTable.Width, MyTable.Height)
                MyTable.DrawToBitmap(MyBitmap, New Rectangle(0, 0, MyTable.Width, MyTable.Height))
                Dim IsRed As Func(Of Integer, Integer, Boolean) = Function(MyRow, MyX)
                                                                      Dim MyRect As Rectangle = MyTable.GetCellRect(MyRow, 1)
                                                                      Return MyBitmap.GetPixel(MyRect.Left + MyX, MyRect.Top + 4).ToArgb() = Color.Red.ToArgb()
                                                                  End Function
                Assert.True(IsRed(MyGreatest, 180))
                Assert.True(IsRed(MySmaller, 4))
                Assert.False(IsRed(MySmaller, 180))
                Assert.False(IsRed(0, 4))
            End Using

            ' The measure keeps its data bar when the table runs again.
            MyTable.ExecuteQuery()
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Same(MyMeasure, MyTable.PivotMeasures.Single())
            Assert.Equal(IconSetAppliesEnum.ISA_Set, MyTable.PivotMeasures.Single().PivotDataBar.Type)
        End Using
    End Sub

End Class
