' Runs a sales-by-year query on a table hosted by a form that implements ISuperToolTip with
' tooltips switched on, then shows the form. It moves the mouse onto cells by invoking the
' protected OnMouseMove through reflection. After each move it reads the tooltip text the table
' set for itself on the host's tooltip component.
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' Moving the mouse onto a data cell of a pivot table over the sample cube gives the table the
''' cell's tooltip (its measure, value and members) when the host form shows tooltips; a header
''' cell gives none.
''' </summary>
Public Class CellTooltipTests

    Private Class HostForm
        Inherits Form
        Implements Cydalio.Common.ISuperToolTip

        ''' <summary>
        ''' The table finds this component through the host and sets its own tooltip text on it.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip As New C1.Win.C1SuperTooltip.C1SuperTooltip() Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Public Property ShowToolTips As Boolean = True Implements Cydalio.Common.ISuperToolTip.ShowToolTips
    End Class

    <Fact>
    Public Sub ADataCellShowsItsMeasureValueAndMembers()
        Using MyForm As New HostForm() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cydalio.Connectors.Olap.Cube = MyTable.Cube
            Dim MyBuilder As New Cydalio.OlapParser.ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New Cydalio.OlapParser.ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New Cydalio.OlapParser.ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            Dim MyMouseMove As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' MoveTo moves the mouse, with no button down, to 5 pixels inside the top-left corner
            ' of the given cell.
            Dim MoveTo As Action(Of Integer, Integer) = Sub(MyRow, MyCol)
                                                            Dim MyRect As Rectangle = MyTable.GetCellRect(MyRow, MyCol)
                                                            MyMouseMove.Invoke(MyTable, {New MouseEventArgs(MouseButtons.None, 0, MyRect.Left + 5, MyRect.Top + 5, 0)})
                                                        End Sub

            ' Cell (1, 1) holds 2023's Sales Amount, so the tooltip should hold the measure name,
            ' the cell's text and the year.
            MoveTo(1, 1)
            Dim MyText As String = MyForm.C1SuperTooltip.GetToolTip(MyTable)
            Assert.Contains("Sales Amount", MyText)
            ' The value is checked in the grid's own formatted text.
            Assert.Contains(CStr(MyTable(1, 1)), MyText)
            Assert.Contains("2023", MyText)

            ' Cell (0, 1) is the Sales Amount column header; moving onto it right after the data
            ' cell must leave the tooltip text empty.
            MoveTo(0, 1)
            Assert.Equal(String.Empty, MyForm.C1SuperTooltip.GetToolTip(MyTable))
        End Using
    End Sub

End Class
