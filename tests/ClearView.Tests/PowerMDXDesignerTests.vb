Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The MDX designer the Solutions explorer and the window open, on the ADOMD stand-in's sample cube (SampleCube.xml): it
''' places the cube browsers and the data and function lists in its panels, and builds its query from what the lists hold.
''' </summary>
Public Class PowerMDXDesignerTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub ShowsTheCubeAndBuildsTheQueryFromItsLists()
        Dim MySource As DataSource = SampleSource()
        Using MyDesigner As New PowerMDXDesigner(CType(mvarWindow, IPowerPanel), MySource)
            MyDesigner.Show()
            Application.DoEvents()

            ' Dimensions, measures and sets browsers; row, column, filter and sub-cube lists; row and column functions.
            Assert.Equal(3, FindAll(Of DimOlapReport)(MyDesigner).Count)
            Dim MyLists As List(Of DataOlapReport) = FindAll(Of DataOlapReport)(MyDesigner)
            Assert.Equal(4, MyLists.Count)
            Assert.Equal(2, FindAll(Of FunctionOlapReport)(MyDesigner).Count)
            Assert.NotNull(MyDesigner.PivotTable)
            Assert.False(MyDesigner.DialogOk)

            ' A measure on the columns gives a query.
            Dim MyMeasure As Object = MySource.Cube.Measures(0)
            Dim MyColumns As DataOlapReport = MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.ColumnData)
            MyColumns.Items.Add(New ListViewItem("measure") With {.Tag = MyMeasure})
            MyDesigner.UpdateData(True)
            Assert.Contains("SELECT", MyDesigner.ParserBuilder.DefaultMdx)
            Assert.Equal(1, MyDesigner.PivotHistories.Count)

            MyDesigner.Hide()
        End Using
    End Sub

End Class
