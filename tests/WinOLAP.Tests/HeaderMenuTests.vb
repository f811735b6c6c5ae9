Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The pivot grid's right-click menus of a column header's member and of a measure's header over
''' the sample cube: a member's drill, collapse, add/remove members and move to filter items and a
''' measure's add measure, isolate and change axis items change the table's query, which runs again.
''' </summary>
Public Class HeaderMenuTests

    Private Shared Function ColumnCaptions(ByVal MyTable As PivotTable) As String()
        Return Enumerable.Range(MyTable.Cols.Fixed, MyTable.Cols.Count - MyTable.Cols.Fixed).Select(Function(C) CStr(MyTable(0, C))).ToArray()
    End Function

    ''' <summary>Right-clicks the grid cell and returns the popup menu the table shows.</summary>
    Private Shared Function RightClick(ByVal MyTable As PivotTable, ByVal MyRow As Integer, ByVal MyCol As Integer) As ContextMenuStrip
        Dim MyRect As Rectangle = MyTable.GetCellRect(MyRow, MyCol)
        Dim MyArgs As New MouseEventArgs(MouseButtons.Right, 1, MyRect.Left + 5, MyRect.Top + 5, 0)
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
        Dim MyMenu As ContextMenuStrip = CType(GetType(PivotTable).GetField("PopupMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyTable), ContextMenuStrip)
        MyMenu.Close()
        Return MyMenu
    End Function

    Private Shared Function Item(ByVal MyItems As ToolStripItemCollection, ByVal MyText As String) As ToolStripMenuItem
        Return MyItems.OfType(Of ToolStripMenuItem).Single(Function(I) I.Text = MyText)
    End Function

    Private Shared Sub Click(ByVal MyTable As PivotTable, ByVal MyItem As ToolStripMenuItem)
        MyItem.PerformClick()
        SamplePivotTable.WaitForQuery(MyTable)
    End Sub

    <Fact>
    Public Sub AColumnMembersMenuDrillsCollapsesAndPicksMembersAndAMeasuresMenuAddsAndIsolatesAMeasure()
        Using MyForm As New Form() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            Assert.Equal({"2023", "2024"}, ColumnCaptions(MyTable))

            ' A column member's drill item: 2023's quarters take its place, 2024 stays.
            Click(MyTable, Item(Item(RightClick(MyTable, 0, 1).Items, "Drill to Level").DropDownItems, "2023"))
            Assert.Equal({"Q1 2023", "Q2 2023", "Q3 2023", "Q4 2023", "2024"}, ColumnCaptions(MyTable))

            ' Collapse a quarter: its shown siblings give way to their parent again.
            Click(MyTable, Item(RightClick(MyTable, 0, 2).Items, "Collapse Q2 2023"))
            Assert.Equal({"2023", "2024"}, ColumnCaptions(MyTable))

            ' Add/remove members: 2023 unchecked in the design hierarchy dialog leaves 2024 alone.
            Dim MyTimer As New Timer() With {.Interval = 50}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog As Cydalio.Win.OLAP.Source.DialogDesignHierarchy = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogDesignHierarchy).FirstOrDefault()
                                         If MyDialog Is Nothing Then Exit Sub
                                         MyTimer.Stop()
                                         CType(MyDialog.Controls.Find("lvSelectedMembers", True).Single(), ListView).Items(0).Checked = False
                                         MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(B) B.Name = "ButtonOK").PerformClick()
                                     End Sub
            MyTimer.Start()
            Click(MyTable, Item(RightClick(MyTable, 0, 1).Items, "Add/Remove Members..."))
            MyTimer.Dispose()
            Assert.Equal({"2024"}, ColumnCaptions(MyTable))

            ' The measure's header: another measure of the cube joins it on the rows.
            Click(MyTable, Item(Item(RightClick(MyTable, 1, 0).Items, "Add Measure").DropDownItems, "Quantity"))
            Assert.Equal({"Sales Amount", "Quantity"}, {CStr(MyTable(1, 0)), CStr(MyTable(2, 0))})
            Click(MyTable, Item(Item(RightClick(MyTable, 2, 0).Items, "Only in Column").DropDownItems, "Quantity"))
            Assert.Equal({"Quantity"}, Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(R) CStr(MyTable(R, 0))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AColumnMembersMoveToFilterAndAMeasuresChangeAxisItemsChangeTheQuery()
        Using MyForm As New Form() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            Assert.Equal("52,800.00", CStr(MyTable(2, 1)))

            ' 2023 goes to the filter: the columns keep the measure alone, its cells 2023's.
            Click(MyTable, Item(RightClick(MyTable, 0, 1).Items, "Move to Filter"))
            Assert.Equal({"Sales Amount"}, ColumnCaptions(MyTable))
            Assert.Equal({"52,800.00", "909.00", "250.00"}, {CStr(MyTable(1, 1)), CStr(MyTable(2, 1)), CStr(MyTable(3, 1))})

            ' The measure's Change Axis: the categories go to the columns, the measure to the rows.
            Click(MyTable, Item(RightClick(MyTable, 0, 1).Items, "Change Axis"))
            Assert.Equal({"Bikes", "Accessories", "Clothing"}, ColumnCaptions(MyTable))
        End Using
    End Sub

End Class
