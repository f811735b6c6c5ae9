Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's Styles tab (PreparePivotTableStyleMenus and PrepareBorderStyles, from the window's constructor)
''' over the pivot table of a report.
''' </summary>
Public Class TableStyleRibbonTests
    Inherits SampleWindowTests

    Private Function ExecuteSampleReport() As Cydalio.Win.OLAP.PivotTable
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyData, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
        For i As Integer = 1 To 200
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
        Return mvarWindow.PivotTable
    End Function

    Private Function StylesGroup(ByVal MyName As String) As RibbonGroup
        Dim MyRibbon As C1Ribbon = FindAll(Of C1Ribbon)(mvarWindow).Single()
        Return MyRibbon.Tabs.Cast(Of RibbonTab)().Single(Function(t) t.Name = "RTStyles").Groups.Cast(Of RibbonGroup)().Single(Function(g) g.Name = MyName)
    End Function

    <Fact>
    Public Sub ATableStyleOfTheGalleryRestylesThePivotTable()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteSampleReport()
        Dim MyGallery As RibbonGallery = StylesGroup("RGTableStyles").Items.OfType(Of RibbonGallery)().Single()
        Dim MyRow As Integer = MyTable.Rows.Fixed
        Dim MyColumn As Integer = MyTable.Cols.Fixed

        MyGallery.Items.Cast(Of RibbonItem)().Single(Function(i) i.Name = "RGT_TableStyle3").PerformClick()

        Assert.Equal(Color.Teal.ToArgb(), MyTable.GetCellStyle(MyRow, 0).BackColor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), MyTable.GetCellStyle(MyRow, 0).ForeColor.ToArgb())
        Assert.Equal(Color.Teal.ToArgb(), MyTable.GetCellStyle(0, MyColumn).BackColor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), MyTable.GetCellStyle(MyRow, MyColumn).BackColor.ToArgb())
        Assert.Equal(Color.FromArgb(33, 89, 104).ToArgb(), MyTable.GetCellStyle(MyRow, MyColumn).ForeColor.ToArgb())
    End Sub

End Class
