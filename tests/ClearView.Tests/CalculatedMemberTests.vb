' Builds a sample pivot per test, opens calculation dialogs from the hierarchy split buttons of
' the Home tab's axis groups, and reads the grid back as rows of cells joined by a vertical bar.
' HierarchyItem locates a menu entry inside its labelled section, and Fill first leaves one field
' empty to check the dialog's warning before giving valid input. Modal dialogs are driven by
' arming a handler before the click that opens them, nesting the same pattern for dialogs opened
' from inside a dialog. Every test calls Unregister in Finally, whatever the outcome.
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The calculations of a pivot's hierarchy, from its button in the Home tab's Pivot Data Row Axis and Column Axis groups,
''' on the pivot of Sales Amount and Quantity by product category designed from New Report Olap: a calculated measure,
''' a calculated set, a function (TopCount) on the hierarchy, and a named set exported to the local object store and
''' used again from the MDX designer's Sets.
''' </summary>
Public Class CalculatedMemberTests
    Inherits CubeWindowTests

    ''' <summary>The item of that text in the hierarchy button's menu after the label of that text (in its submenu when given).</summary>
    Private Function HierarchyItem(ByVal MyGroup As String, ByVal MyHierarchy As String, ByVal MyLabel As String, ByVal MyText As String, Optional ByVal MySubItem As String = Nothing) As RibbonItem
        ' Single fails unless exactly one split button of the group carries the hierarchy's
        ' caption.
        Dim MyButton As RibbonSplitButton = CType(Member(mvarWindow, MyGroup), RibbonGroup).Items.OfType(Of RibbonSplitButton)().Single(Function(b) b.Text = MyHierarchy)
        Dim MyItems As List(Of RibbonItem) = MyButton.Items.Cast(Of RibbonItem)().ToList()
        ' Searching from the label's position picks the entry of that section even when several
        ' sections share a text such as New...; if no label matches, FindIndex gives -1, Skip
        ' skips nothing and the search starts at the top of the menu.
        Dim MyItem As RibbonItem = MyItems.Skip(MyItems.FindIndex(Function(i) TypeOf i Is RibbonLabel AndAlso i.Text = MyLabel)).First(Function(i) i.Text = MyText)
        If MySubItem Is Nothing Then Return MyItem
        ' A submenu entry by its text, e.g. the measure's name under Remove.
        Return CType(MyItem, RibbonMenu).Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = MySubItem)
    End Function

    ''' <summary>
    ''' Fills the calculated member or set dialog (its name, its formula) and clicks OK; what is left empty is answered
    ''' with the dialog's warning, which is closed, and then given (MyName, MyFormula).
    ''' </summary>
    Private Shared Sub Fill(ByVal MyDialog As Form, ByVal MyName As String, ByVal MyFormula As String, ByVal MyEmpty As String, ByVal MyWarning As String)
        ' MyEmpty, "name" or "formula", chooses which field is left empty on the first OK.
        DialogItem(MyDialog, "TextBoxMemberName").Text = If(MyEmpty = "name", "", MyName)
        CType(Member(MyDialog, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = If(MyEmpty = "formula", "", MyFormula)
        Dim MyShown As String = Nothing
        ' While OK is clicked, a form whose type is named MessageBoxForm is caught; its text is
        ' read from the non-public field msgbox_text and the form closed so the click can return.
        DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                  Sub(f)
                                      MyShown = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                      f.Close()
                                  End Sub, AddressOf StatusButton(MyDialog, "ButtonOK").PerformClick)
        Assert.Equal(MyWarning, MyShown)
        ' The warning must keep the dialog open rather than accept the empty field.
        Assert.True(MyDialog.Visible)
        ' Both fields filled, so the second OK is accepted.
        DialogItem(MyDialog, "TextBoxMemberName").Text = MyName
        CType(Member(MyDialog, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = MyFormula
        StatusButton(MyDialog, "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub ANewCalculatedMeasureShowsItsValuesInTheGrid()
        Try
            DesignSamplePivot()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataColumnAxis", "Measures", "Calculated Measures", "New...")
            ' The name is left empty first, so the name warning is the one expected.
            WithDialog(Of DialogPivotCalculatedMember)(AddressOf MyNew.PerformClick, Sub(d) Fill(d, "Double Sales", "[Measures].[Sales Amount] * 2", "name", "Enter a valid name for the calculated member."))
            Wait()
            ' The first row is the header, which must now carry the new measure.
            Assert.Contains("Double Sales", Cells()(0))
            ' Columns are category, Sales Amount, Quantity and the new measure: 92,100.00 times 2
            ' gives 184,200.00 for Bikes.
            Assert.Contains("Bikes|92,100.00|68|184,200.00", Cells())
            ' Measures, the lone column hierarchy, lists the measure in its Remove menu
            HierarchyItem("RGPivotDataColumnAxis", "Measures", "Calculated Measures", "Remove", "Double Sales").PerformClick()
            Wait()
            Assert.DoesNotContain("Double Sales", Cells()(0))
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub ANewCalculatedSetTakesItsRowsIsEditedAndRemovedAgain()
        Try
            DesignSamplePivot()
            ' The grid before any calculation, kept to compare each later state against.
            Dim MyFirst As String() = Cells()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Set", "New...")
            ' Here the formula is left empty first, so the formula warning is expected.
            WithDialog(Of FormCalculatedSet)(AddressOf MyNew.PerformClick, Sub(d) Fill(d, "Top Two", "TopCount([Product].[Product].[Category].Members, 2, [Measures].[Sales Amount])", "formula", "Formula cannot be empty"))
            Wait()
            ' the categories, then the set's two best sellers, as the query's WITH SET gives them
            Assert.Equal(MyFirst.Concat({"Bikes|92,100.00|68", "Accessories|1,821.00|69"}), Cells())
            ' Editing the count from 2 to 1 leaves only the best seller by Sales Amount, Bikes, in
            ' the set's rows.
            Dim MyEdit As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Set", "Edit", "Top Two")
            WithDialog(Of FormCalculatedSet)(AddressOf MyEdit.PerformClick,
                Sub(d)
                    CType(Member(d, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = "TopCount([Product].[Product].[Category].Members, 1, [Measures].[Sales Amount])"
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            Wait()
            Assert.Equal(MyFirst.Concat({"Bikes|92,100.00|68"}), Cells())
            HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Set", "Remove", "Top Two").PerformClick()
            Wait()
            ' Removing the set gives back exactly the first grid.
            Assert.Equal(MyFirst, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>Clicks the dialog's item (MyOpen opens a modal dialog of type T) and acts in that dialog while it is shown.</summary>
    Private Sub InDialog(Of T As Form)(ByVal MyOpen As Action, ByVal MyWork As Action(Of T))
        ' The handler is armed before MyOpen runs, because the opening click blocks in the modal
        ' dialog until it closes.
        WhenShown(MyWork)
        MyOpen()
    End Sub

    <Fact>
    Public Sub ASetExportedToTheLocalStoreIsOfferedAgainInTheBrowsersSets()
        ' Both names carry the source's name, so each source gets its own group and set.
        Dim MyGroup As String = "Group " & mvarSourceName
        Dim MySet As String = "Categories " & mvarSourceName
        Try
            DesignSamplePivot()
            Dim MyExport As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Repository", "My Repository", "Named Set...")
            WithDialog(Of FormNamedSet)(AddressOf MyExport.PerformClick,
                Sub(d)
                    DialogItem(d, "TextBoxMemberName").Text = MySet
                    Dim MyWarning As String = Nothing
                    DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                              Sub(f)
                                                  MyWarning = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                                  f.Close()
                                              End Sub, AddressOf StatusButton(d, "ButtonOK").PerformClick)
                    ' OK with no group chosen gives this warning and does nothing else.
                    Assert.Equal("Select the group to which this named set will be added.", MyWarning)
                    ' Two levels of modal dialogs: group selection, and inside it group creation,
                    ' each armed before its opening click.
                    InDialog(Of DialogSelectNamedSetGroups)(AddressOf CType(DialogItem(d, "ButtonSelectGroup"), C1.Win.C1InputPanel.InputButton).PerformClick,
                        Sub(g)
                            InDialog(Of DialogNamedSetGroup)(AddressOf CType(Member(g, "RBCreateMeasureGroup"), RibbonButton).PerformClick,
                                Sub(n)
                                    DialogItem(n, "txtItemName").Text = MyGroup
                                    StatusButton(n, "ButtonOK").PerformClick()
                                End Sub)
                            Dim MyList As ListView = CType(Member(g, "lvSelectDataSource"), ListView)
                            ' The new group's row is pressed 3 pixels inside its bounds through
                            ' the list's protected OnMouseDown, selecting it as a click would.
                            Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = MyGroup).Bounds
                            Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                            StatusButton(g, "ButtonOK").PerformClick()
                        End Sub)
                    ' With a group now chosen, OK on the named set dialog is accepted.
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            ' The store is a file under the user's Personal folder; the set's name must appear in
            ' its text.
            Assert.Contains(MySet, IO.File.ReadAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PowerPanels", "SolutionObjects.Cydalio")))

            ' a new report designed from New Report Olap takes the set from the designer's Sets page to its rows
            Dim MyNewReport As RibbonButton = CType(Member(mvarWindow, "RBNewReportOlap1"), RibbonButton)
            ' The data source list is clicked like the group list, and the designer is armed
            ' before OK opens it.
            WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyNewReport.PerformClick,
                Sub(d)
                    Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                    Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                    Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                    WhenShown(Of PowerMDXDesigner)(
                        Sub(m)
                            ' The second and third browser found in the designer, in FindAll's
                            ' order, serve as the measures and the sets page.
                            Dim MyBrowsers As List(Of DimOlapReport) = FindAll(Of DimOlapReport)(m)
                            AddTo(MyBrowsers(1), "Sales Amount", "MenuAddToColumns", "Sales Amount")
                            Assert.NotNull(FindNode(MyBrowsers(2).Nodes, Function(n) n.Text = MySet))
                            ' The set is dragged onto the list of row data.
                            Drag(MyBrowsers(2), MySet, FindAll(Of DataOlapReport)(m).Single(Function(l) l.DataType = DataOlapReportEnum.RowData))
                            CType(Member(m, "ButtonOK"), RibbonButton).PerformClick()
                        End Sub)
                    CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            Wait()
            ' The query defines the set from the exported expression; carriage returns are
            ' stripped so only line feeds are compared.
            Assert.Contains("AS" & vbLf & "'[PRODUCT].[PRODUCT].[CATEGORY].MEMBERS", CStr(mvarWindow.PivotTable.ParserBuilder).Replace(vbCr, ""))
            ' Sales Amount alone on columns, one row per category in the set.
            Assert.Equal({"Category|Sales Amount", "Bikes|92,100.00", "Accessories|1,821.00", "Clothing|1,250.00"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub AHierarchyFunctionKeepsTheTopMembersOfItsAxis()
        Try
            DesignSamplePivot()
            Dim MyFirst As String() = Cells()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Functions", "New...")
            ' a dialog left with Cancel changes nothing
            WithDialog(Of FormFunctions)(AddressOf MyNew.PerformClick, Sub(d) StatusButton(d, "ButtonCancel").PerformClick())
            Wait()
            Assert.Equal(MyFirst, Cells())
            WithDialog(Of FormFunctions)(AddressOf MyNew.PerformClick,
                Sub(d)
                    Dim MyFunctions As C1.Win.C1InputPanel.InputComboBox = CType(DialogItem(d, "ComboBoxFunction"), C1.Win.C1InputPanel.InputComboBox)
                    ' TopCount is chosen by the index of the item carrying that text; Single fails
                    ' if the combo lists it twice.
                    MyFunctions.SelectedIndex = MyFunctions.Items.IndexOf(MyFunctions.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(o) o.Text = "TopCount"))
                    ' The measure defaults to Sales Amount before Select... changes it.
                    Assert.Equal("Sales Amount", DialogItem(d, "TextBoxMeasure").Text)
                    ' Select... picks Quantity from the cube's measures
                    WhenShown(Of DialogSelectMeasure)(
                        Sub(p)
                            Dim MyTree As TreeView = CType(Member(p, "tvAvailableMembers"), TreeView)
                            ' The node click is raised through the tree's protected method,
                            ' selecting Quantity as a click would.
                            Raise(MyTree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(FindNode(MyTree.Nodes, Function(n) n.Text = "Quantity"), MouseButtons.Left, 1, 2, 2))
                            StatusButton(p, "ButtonOK").PerformClick()
                        End Sub)
                    CType(DialogItem(d, "ButtonSelectMeasure"), C1.Win.C1InputPanel.InputButton).PerformClick()
                    Assert.Equal("Quantity", DialogItem(d, "TextBoxMeasure").Text)
                    ' A count of 1 keeps one member.
                    CType(DialogItem(d, "txtValue"), C1.Win.C1InputPanel.InputNumericBox).Value = 1D
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            Wait()
            ' the category that sold the most pieces, as the query's TopCount by Quantity gives it
            Assert.Equal({MyFirst(0), MyFirst(2)}, Cells())
            Assert.Contains("TopCount", CStr(mvarWindow.PivotTable.ParserBuilder))
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub ACalculatedMemberOfTheRowsIsEditedAndRemovedFromItsMenus()
        Try
            DesignSamplePivot()
            Dim MyFirst As String() = Cells()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Members", "New...")
            WithDialog(Of DialogPivotCalculatedMember)(AddressOf MyNew.PerformClick,
                Sub(d)
                    ' The member picker is armed before ButtonChange opens it; the Category level
                    ' is expanded so Bikes can be clicked.
                    WhenShown(Of DialogSelectFilterMembers)(
                        Sub(p)
                            Dim MyTree As TreeView = CType(Member(p, "tvAvailableMembers"), TreeView)
                            Dim MyLevel As TreeNode = MyTree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Category")
                            MyLevel.Expand()
                            Raise(MyTree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(MyLevel.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Bikes"), MouseButtons.Left, 1, 3, 3))
                            StatusButton(p, "ButtonOK").PerformClick()
                        End Sub)
                    CType(DialogItem(d, "ButtonChange"), C1.Win.C1InputPanel.InputButton).PerformClick()
                    DialogItem(d, "TextBoxMemberName").Text = "Bikes Twice"
                    CType(Member(d, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = "[Product].[Product].[Category].&[Bikes] * 2"
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            Wait()
            ' Bikes doubled: 92,100.00 times 2 is 184,200.00 and 68 times 2 is 136.
            Assert.Equal(MyFirst.Concat({"Bikes Twice|184,200.00|136"}), Cells())
            Dim MyEdit As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Members", "Edit", "Bikes Twice")
            WithDialog(Of DialogPivotCalculatedMember)(AddressOf MyEdit.PerformClick,
                Sub(d)
                    CType(Member(d, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = "[Product].[Product].[Category].&[Bikes] * 3"
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            Wait()
            ' The edited formula triples Bikes: 276,300.00 and 204, under the same name.
            Assert.Equal(MyFirst.Concat({"Bikes Twice|276,300.00|204"}), Cells())
            HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Members", "Remove", "Bikes Twice").PerformClick()
            Wait()
            Assert.Equal(MyFirst, Cells())
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>The dialog opens on the set the axis shows; the set, named, is written into SolutionObjects.Cydalio.</summary>
    <Fact>
    Public Sub ASetExportedAsACalculatedSetIsKeptInTheLocalStore()
        Dim MySet As String = "Categories " & mvarSourceName
        Try
            DesignSamplePivot()
            Dim MyExport As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Repository", "My Repository", "Calculated Set...")
            WithDialog(Of FormCalculatedSet)(AddressOf MyExport.PerformClick,
                Sub(d)
                    ' The editor opens holding the axis's set expression in upper case, ending in
                    ' a vertical bar as the editor returns it.
                    Assert.Equal("[PRODUCT].[PRODUCT].[CATEGORY].MEMBERS|", CType(Member(d, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand)
                    DialogItem(d, "TextBoxMemberName").Text = MySet
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            ' The set's name must appear in the store file's text once the dialog is accepted.
            Assert.Contains(MySet, IO.File.ReadAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PowerPanels", "SolutionObjects.Cydalio")))
        Finally
            Unregister()
        End Try
    End Sub

End Class
