' Builds a sales-by-year query on a table hosted in a form that supplies the menu images, then
' fakes a right-click on the first data cell by invoking the control's protected OnMouseMove and
' OnMouseUp through reflection. It reads the table's private PopupMenu field to inspect the items
' the click built. Clicking a drill item changes and reruns the query, so WaitForQuery follows
' both the first run and the click before the grid is read.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The pivot grid's right-click menu of a data cell over the sample cube (years on the rows): it
''' offers the cell's members to isolate, filter out and drill, and the measure's exceptions; a
''' drill item changes the table's query, which runs again.
''' </summary>
Public Class CellMenuTests

    ''' <summary>The main window's part the table asks for its menu images.</summary>
    Private Class HostForm
        Inherits Form
        Implements Cydalio.Common.IImageList

        ''' <summary>
        ''' One list serves all three sizes; its 32 blank bitmaps give the menu image indices 0 to
        ''' 31.
        ''' </summary>
        Private ReadOnly mvarImages As New ImageList()

        Public Sub New()
            For MyIndex As Integer = 1 To 32
                mvarImages.Images.Add(New Bitmap(16, 16))
            Next
        End Sub

        Public ReadOnly Property ImageList16 As ImageList Implements Cydalio.Common.IImageList.ImageList16
            Get
                Return mvarImages
            End Get
        End Property

        ''' <summary>
        ''' The same 16-pixel list is returned for this size and the next; the tests never check
        ''' image sizes.
        ''' </summary>
        Public ReadOnly Property ImageList24 As ImageList Implements Cydalio.Common.IImageList.ImageList24
            Get
                Return mvarImages
            End Get
        End Property

        Public ReadOnly Property ImageList32 As ImageList Implements Cydalio.Common.IImageList.ImageList32
            Get
                Return mvarImages
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ADataCellsMenuDrillsItsMember()
        Using MyForm As New HostForm() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            ' Each axis parser needs PrepareMdx after its objects are added and before
            ' ExecuteQuery reads the builder.
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            ' Showing the form gives the table a window and a laid-out grid before the mouse is
            ' simulated.
            MyForm.Show()

            ' Row 0 and column 0 hold headers, so (1, 1) is the Sales Amount of 2023; 5 pixels in
            ' from its top-left corner lands inside the cell rather than on its border.
            Dim MyRect As Rectangle = MyTable.GetCellRect(1, 1)
            Dim MyArgs As New MouseEventArgs(MouseButtons.Right, 1, MyRect.Left + 5, MyRect.Top + 5, 0)
            ' Both handlers are Protected on Control, so NonPublic and Instance binding flags are
            ' needed; the same right-button arguments go to the move and then to the up.
            GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
            Dim MyMenu As ContextMenuStrip = CType(GetType(PivotTable).GetField("PopupMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyTable), ContextMenuStrip)
            ' The menu is closed at once; only its items are inspected.
            MyMenu.Close()
            Dim MyItems As List(Of ToolStripMenuItem) = MyMenu.Items.OfType(Of ToolStripMenuItem).ToList()
            ' The first entry under "Only in Column" is the clicked cell's row member, 2023.
            Assert.Equal({"2023"}, MyItems.Single(Function(I) I.Text = "Only in Column").DropDownItems.OfType(Of ToolStripMenuItem).Take(1).Select(Function(I) I.Text))
            Assert.Contains(MyItems, Function(I) I.Text = "Exceptions" AndAlso I.DropDownItems.Count > 0)

            ' Drill to Level holds a submenu per member of the cell; 2023's own submenu holds the
            ' level items, and its "2023" entry is the one clicked.
            Dim MyYear As ToolStripMenuItem = MyItems.Single(Function(I) I.Text = "Drill to Level").DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(I) I.Text = "2023")
            MyYear.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(I) I.Text = "2023").PerformClick()
            SamplePivotTable.WaitForQuery(MyTable)
            ' Rows start at 1 to skip the header; drilling replaces 2023 by its four quarters and
            ' leaves 2024 as it was, giving five rows.
            Assert.Equal({"Q1 2023", "Q2 2023", "Q3 2023", "Q4 2023", "2024"}, Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(R) CStr(MyTable(R, 0))))
        End Using
    End Sub

End Class
