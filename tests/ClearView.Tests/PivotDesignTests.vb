Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Xunit

''' <summary>
''' A pivot report designed from the window as a new user does it, on the sample cube registered from the Solutions
''' explorer: New Report Olap, the data source picked, the MDX designer's lists filled through the browsers' add-to menus
''' and by a drag; Accept shows on screen a table of the cube file's sums. With a measure on the columns, the add-to
''' menu of another measure adds it to the columns alone.
''' </summary>
Public Class PivotDesignTests
    Inherits CubeWindowTests

    <Fact>
    Public Sub APivotDesignedFromTheWindowShowsTheCubeSums()
        Try
            DesignSamplePivot()

            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            Assert.True(MyTable.Visible)
            Dim MyCells = Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))))
            Assert.Equal({"Bikes|92,100.00|68", "Accessories|1,821.00|69", "Clothing|1,250.00|25"}, MyCells)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub ASecondMeasureIsAddedByTheAddToMenu()
        Dim MyFound As New List(Of String)
        Try
            OpenOnSource(Of PowerMDXDesigner)("RBNewReportOlap1",
                Sub(m)
                    Dim MyMeasures As DimOlapReport = FindAll(Of DimOlapReport)(m)(1)
                    AddTo(MyMeasures, "Sales Amount", "MenuAddToColumns", "Sales Amount")
                    AddTo(MyMeasures, "Quantity", "MenuAddToColumns", "Quantity")
                    MyFound.AddRange(FindAll(Of DataOlapReport)(m).Single(Function(l) l.DataType = DataOlapReportEnum.ColumnData).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                    MyFound.Add(CType(Member(MyMeasures, "MenuAddToRows"), ToolStripMenuItem).Enabled.ToString)
                End Sub)
            Assert.Equal({"Sales Amount", "Quantity", "False"}, MyFound)
        Finally
            Unregister()
        End Try
    End Sub

End Class
