Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A pivot cell's right-click menu offers the sample cube's drill-through action; the window's drill-through form lists
''' the fact rows behind the cell (the ADOMD stand-in's DRILLTHROUGH), and its Export to Excel writes them to a real .xls.
''' </summary>
Public Class DrillThroughTests
    Inherits CategoryPivotTests

    <Fact>
    Public Sub ACellsDrillThroughListsItsFactRowsAndExportsThemToExcel()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteCategoryPivot(False)
        Dim MyMenu As ContextMenuStrip = RightClick(MyTable, Enumerable.Range(0, MyTable.Rows.Count).Single(Function(r) CStr(MyTable(r, 0)) = "Bikes"), 1)
        Dim MyActions As ToolStripMenuItem = MyMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Drill Through Actions...")
        Dim MyAction As ToolStripItem = MyActions.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Sales Details")
        Dim MyFile As String = Path.Combine(Path.GetTempPath(), "DrillThroughTests" & Guid.NewGuid.ToString("N") & ".xls")
        Dim MyHeader As String() = Nothing
        Dim MyAmounts As New List(Of Double)

        DAXEditorTests.WhileShown(Function(f) TypeOf f Is FormDrillThrough,
            Sub(MyForm)
                Dim MyRows As C1.Win.C1FlexGrid.C1FlexGrid = SampleWindowTests.FindAll(Of Cydalio.Win.OLAP.DrillThroughTable)(MyForm).Single()
                MyHeader = Enumerable.Range(1, MyRows.Cols.Count - 1).Select(Function(c) CStr(MyRows(0, c))).ToArray()
                MyAmounts.AddRange(Enumerable.Range(1, MyRows.Rows.Count - 1).Select(Function(r) CDbl(MyRows(r, Array.IndexOf(MyHeader, "[Sales].[Sales Amount]") + 1))))
                ' Export to Excel asks for the file, writes it, then opens it: nothing here opens an .xls, which the form tells.
                DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(MyMessage) MyMessage.Close(),
                    Sub() DAXEditorTests.WhileShown(Function(f) f.Text = "Save As",
                        Sub(MyDialog)
                            Dim MyNameLabel As Label = MyDialog.Controls.OfType(Of Label)().Single(Function(l) l.Text = "File name:")
                            MyDialog.Controls.OfType(Of ComboBox)().Single(Function(c) c.Top = MyNameLabel.Top).Text = MyFile
                            MyDialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                        End Sub,
                        Sub() CType(DAXEditorTests.Member(MyForm, "RBExportToExcel"), C1.Win.C1Ribbon.RibbonButton).PerformClick()))
                MyForm.Close()
            End Sub,
            AddressOf MyAction.PerformClick)

        Assert.Equal({"[$Date].[Month]", "[$Product].[Product]", "[$Store].[City]", "[Sales].[Sales Amount]", "[Sales].[Quantity]", "[Sales].[Cost]"}, MyHeader)
        ' The Bikes cell's fact rows: their amounts make its 92,100.
        Assert.Equal(92100.0, MyAmounts.Sum())
        Try
            Dim MyBook As New C1.C1Excel.C1XLBook()
            MyBook.Load(MyFile)
            Assert.Equal("Drillthrough", MyBook.Sheets(0).Name)
            Assert.Equal("[Sales].[Sales Amount]", CStr(MyBook.Sheets(0)(0, 4).Value))
            Assert.Equal(MyAmounts(0), CDbl(MyBook.Sheets(0)(1, 4).Value))
        Finally
            File.Delete(MyFile)
        End Try
    End Sub

End Class
