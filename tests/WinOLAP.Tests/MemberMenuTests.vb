' Each test replaces the sample query with a builder of its own and runs it. It then drives the
' grid through its protected mouse and key handlers, called by reflection, and reads the menu from
' the private PopupMenu field. After each clicked item it waits for the new query before checking
' the row captions. Every step starts from the rows the step before left, so the order of steps
' matters and so do the row numbers they use.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The pivot grid's right-click menu of a row's members over the sample cube (years on the rows):
''' a right-click on a row header opens it, and its isolate, filter-out and drill items (and Ctrl+Z,
''' drill up) change the table's query, which runs again.
''' </summary>
Public Class MemberMenuTests

    ''' <summary>
    ''' Reads column 0 from the first row below the fixed header to the last row: with one fixed row
    ''' and two years that is Range(1, 2), rows 1 and 2.
    ''' </summary>
    Private Shared Function RowCaptions(ByVal MyTable As PivotTable) As String()
        Return Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).Select(Function(R) CStr(MyTable(R, 0))).ToArray()
    End Function

    ''' <summary>Right-clicks the grid cell and returns the popup menu the table shows.</summary>
    Private Shared Function RightClick(ByVal MyTable As PivotTable, ByVal MyRow As Integer, ByVal MyCol As Integer) As ContextMenuStrip
        ' The point sits 5 pixels inside the cell's top-left corner, so it falls in that cell and
        ' not on a border.
        Dim MyRect As Rectangle = MyTable.GetCellRect(MyRow, MyCol)
        Dim MyArgs As New MouseEventArgs(MouseButtons.Right, 1, MyRect.Left + 5, MyRect.Top + 5, 0)
        ' The same arguments go to both handlers; the move comes first, placing the pointer over
        ' the cell before the right button is released.
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyArgs})
        ' The strip keeps the items the right-click built after Close, so the caller can still
        ' find and click them.
        Dim MyMenu As ContextMenuStrip = CType(GetType(PivotTable).GetField("PopupMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyTable), ContextMenuStrip)
        MyMenu.Close()
        Return MyMenu
    End Function

    ''' <summary>
    ''' OfType skips separators and other non-menu items; Single throws when no item or more than
    ''' one has the text, so a renamed or doubled caption fails here.
    ''' </summary>
    Private Shared Function Item(ByVal MyItems As ToolStripItemCollection, ByVal MyText As String) As ToolStripMenuItem
        Return MyItems.OfType(Of ToolStripMenuItem).Single(Function(I) I.Text = MyText)
    End Function

    ''' <summary>
    ''' Waiting after the click is needed because the item sets off a new query; without it the
    ''' assertions could read the old grid.
    ''' </summary>
    Private Shared Sub Click(ByVal MyTable As PivotTable, ByVal MyItem As ToolStripMenuItem)
        MyItem.PerformClick()
        SamplePivotTable.WaitForQuery(MyTable)
    End Sub

    <Fact>
    Public Sub ARowMembersMenuIsolatesFiltersOutAndDrillsTheMember()
        ' The SELECT given to the sample is replaced by the builder's query: Sales Amount on the
        ' columns and level 1 of Date's first hierarchy on the rows. PrepareMdx runs on both axes
        ' before ExecuteQuery, and the form is shown only after the first query has finished.
        Using MyForm As New Form() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            Assert.Equal({"2023", "2024"}, RowCaptions(MyTable))

            ' Drill through: 2023's quarters follow it, 2024 stays.
            Dim MyMenu As ContextMenuStrip = RightClick(MyTable, 1, 0)
            ' Row 1 is 2023, since row 0 is the header.
            Click(MyTable, Item(MyMenu.Items, "Drill Through"))
            Assert.Equal({"2023", "Q1 2023", "Q2 2023", "Q3 2023", "Q4 2023", "2024"}, RowCaptions(MyTable))

            ' Ctrl+Z on a quarter goes back up to the years, then drill through again.
            MyTable.Select(2, 0)
            ' Row 2, selected just before, is Q1 2023. Ctrl+Z sets off a query of its own, hence
            ' the wait that follows.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {New KeyEventArgs(Keys.Control Or Keys.Z)})
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal({"2023", "2024"}, RowCaptions(MyTable))
            Click(MyTable, Item(RightClick(MyTable, 1, 0).Items, "Drill Through"))

            ' Filter out a quarter, then drill 2024 to its months in its place.
            Click(MyTable, Item(Item(RightClick(MyTable, 3, 0).Items, "Filter Out").DropDownItems, "Q2 2023"))
            Assert.Equal({"2023", "Q1 2023", "Q3 2023", "Q4 2023", "2024"}, RowCaptions(MyTable))
            ' After Q2 is filtered out the rows are 2023, Q1, Q3, Q4 and 2024, so row 5 is 2024.
            ' Its twelve months replace it, giving 4 + 12 = 16 captions, ending in December 2024.
            Dim MyLevels As ToolStripMenuItem = Item(Item(RightClick(MyTable, 5, 0).Items, "Drill to Level").DropDownItems, "2024")
            Click(MyTable, Item(MyLevels.DropDownItems, "Month"))
            Assert.Equal(16, RowCaptions(MyTable).Length)
            Assert.DoesNotContain("2024", RowCaptions(MyTable))
            Assert.Equal("December 2024", RowCaptions(MyTable).Last)

            ' Only in column: the member alone.
            Click(MyTable, Item(Item(RightClick(MyTable, 2, 0).Items, "Only in Column").DropDownItems, "Q1 2023"))
            Assert.Equal({"Q1 2023"}, RowCaptions(MyTable))
            ' Converting the builder to a string gives its query text, which must no longer name
            ' 2024.
            Assert.DoesNotContain("2024", CStr(MyTable.ParserBuilder))
        End Using
    End Sub

    <Fact>
    Public Sub TheIsolateMoreDialogKeepsTheMembersLeftChecked()
        Using MyForm As New Form() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            MyForm.Show()
            ' The drill comes first, so the dialog lists 2023, its four quarters and 2024.
            Click(MyTable, Item(RightClick(MyTable, 1, 0).Items, "Drill Through"))

            ' The dialog lists the rows' members, all checked: 2024 and Q2 2023 are unchecked (selected, Space), then OK.
            Dim MyCaptions As New List(Of String)
            ' The tick fires while the dialog opened by the click is showing. Stop comes before
            ' any change, so the handler acts only once.
            Dim MyTimer As New Timer() With {.Interval = 50}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog As Cydalio.Win.OLAP.Source.DialogIsolateMembersMore = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogIsolateMembersMore).FirstOrDefault()
                                         If MyDialog Is Nothing Then Exit Sub
                                         MyTimer.Stop()
                                         ' The tree and the OK button are reached as non-public
                                         ' properties of the dialog.
                                         Dim MyTree As TreeView = CType(MyDialog.GetType().GetProperty("tvRowMembers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyDialog), TreeView)
                                         ' The members are the children of the tree's first root
                                         ' node.
                                         For Each MyNode As TreeNode In MyTree.Nodes(0).Nodes
                                             MyCaptions.Add(MyNode.Text & If(MyNode.Checked, "+", "-"))
                                             ' Each caption is recorded before its node is
                                             ' toggled, so "+" records the checked state the
                                             ' dialog opened with. Space toggles the check of the
                                             ' selected node.
                                             If MyNode.Text = "2024" OrElse MyNode.Text = "Q2 2023" Then MyTree.SelectedNode = MyNode : GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTree, {New KeyEventArgs(Keys.Space)})
                                         Next
                                         CType(MyDialog.GetType().GetProperty("ButtonOK", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyDialog), C1.Win.C1Ribbon.RibbonButton).PerformClick()
                                     End Sub
            MyTimer.Start()
            Dim MyMore As ToolStripMenuItem = Item(Item(RightClick(MyTable, 1, 0).Items, "Only in Column").DropDownItems, "Manage in Column...")
            Click(MyTable, MyMore)
            MyTimer.Dispose()
            ' All six members open checked; after OK only 2023 and its remaining three quarters
            ' are left.
            Assert.Equal({"2023+", "Q1 2023+", "Q2 2023+", "Q3 2023+", "Q4 2023+", "2024+"}, MyCaptions)
            Assert.Equal({"2023", "Q1 2023", "Q3 2023", "Q4 2023"}, RowCaptions(MyTable))
        End Using
    End Sub

End Class
