Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Conditional Analysis tab acts on the measure of the selected cell: a Format button shows its cells in that format
''' and Remove as the cube formats them, Series gives it data bars in the fill colour picked, and the Conditional Explorer
''' button lists the cells of its exception.
''' </summary>
Public Class ConditionalMenusTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub FormatDataBarsAndTheExplorerActOnTheSelectedCellsMeasure()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyRow As Integer = MyTable.Rows.Fixed, MyAmount As Integer = MyTable.Cols.Fixed + 1
        MyTable.Select(MyRow, MyAmount)
        Dim MyMeasure As PivotMeasure = CType(MyTable.SelectedObject, PivotMeasure)

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormat2").PerformClick()

        Assert.Equal(Format(CDbl(MyTable.GetCellValue(MyRow, MyAmount)), "#,#"), MyTable(MyRow, MyAmount))
        Dim MyCubeText As String = CStr(MyTable(MyRow, MyAmount - 1))
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormatRemove").PerformClick()
        Assert.Equal("92,100.00", MyTable(MyRow, MyAmount))
        Assert.Equal(MyCubeText, MyTable(MyRow, MyAmount - 1))

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBDataBarsSeries").PerformClick()
        WindowRibbon.Item(Of RibbonColorPicker)(mvarWindow, "RCBDataBarsFillColor").Color = Drawing.Color.Orange

        Assert.Equal(IconSetAppliesEnum.ISA_Series, MyMeasure.PivotDataBar.Type)
        Assert.True(WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBDataBarsSeries").Pressed)
        Assert.Equal(Drawing.Color.Orange, MyMeasure.PivotDataBar.Color)
        Using MyImage As New Drawing.Bitmap(MyTable.Width, MyTable.Height)
            MyTable.DrawToBitmap(MyImage, New Drawing.Rectangle(0, 0, MyTable.Width, MyTable.Height))
            Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow, MyAmount)
            Assert.Equal(Drawing.Color.Orange.ToArgb(), MyImage.GetPixel(MyCell.Left + 4, MyCell.Top + MyCell.Height \ 2).ToArgb())
        End Using

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBExceptionTop10Items").PerformClick()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "rbtnConditionalExplorer").PerformClick()

        Assert.True(mvarWindow.ConditionalExplorer.Visible)
        Assert.Equal(MyTable.Rows.Count - MyTable.Rows.Fixed + 2, mvarWindow.ConditionalExplorer.ExceptionSource.Rows.Count)
    End Sub

End Class
