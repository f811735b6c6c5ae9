' Tests the main window's Styles tab on the pivot table of a sample report: each test runs
' ExecuteSampleReport first and then clicks ribbon items found by StylesGroup and StylesItem.
' Cells are checked at three places: the first non-fixed row in column 0 (a row header), row 0 at
' the first non-fixed column (a column header), and the cell where both meet (a data cell).
' Dialogs that a ribbon click opens are answered from a 100 ms Timer. The timer is started before
' that click, added to SampleWindowTests.mvarAnswers, and stopped on the first tick that finds the
' dialog visible, so each answer runs once. Saved table styles get a fresh GUID name and are
' unregistered in Finally.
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
        ' The report puts Quantity in the columns and each product in the rows; Wait lets it
        ' finish before the window's pivot table is returned.
        Dim MyData As New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]")
        ExecuteReport(MySource, MyData)
        Wait()
        Return mvarWindow.PivotTable
    End Function

    Private Function StylesGroup(ByVal MyName As String) As RibbonGroup
        ' Single throws if the window holds more than one ribbon, or if the tab or the group name
        ' is not found.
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

        ' Table style 3 gives the headers Teal with White text and the data cells White with text
        ' at RGB 33, 89, 104. Colours are compared by ToArgb because Color equality also compares
        ' names, so Color.Teal never equals a FromArgb colour of the same value.
        Assert.Equal(Color.Teal.ToArgb(), MyTable.GetCellStyle(MyRow, 0).BackColor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), MyTable.GetCellStyle(MyRow, 0).ForeColor.ToArgb())
        Assert.Equal(Color.Teal.ToArgb(), MyTable.GetCellStyle(0, MyColumn).BackColor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), MyTable.GetCellStyle(MyRow, MyColumn).BackColor.ToArgb())
        Assert.Equal(Color.FromArgb(33, 89, 104).ToArgb(), MyTable.GetCellStyle(MyRow, MyColumn).ForeColor.ToArgb())
    End Sub

    ''' <summary>An item of the Styles tab's group by name, in the group or in its tool bars and menus.</summary>
    Private Function StylesItem(Of T As RibbonItem)(ByVal MyGroup As String, ByVal MyName As String) As T
        ' Breadth first: the list grows while it is walked, so the children of a container or
        ' drop-down appended here are visited in turn, and their own children appended, reaching
        ' any depth. For example, a group holding one tool bar of three buttons ends with four
        ' items, the buttons visited after the tool bar.
        Dim MyItems As New List(Of RibbonItem)(StylesGroup(MyGroup).Items.Cast(Of RibbonItem)())
        Dim MyIndex As Integer = 0
        While MyIndex < MyItems.Count
            If TypeOf MyItems(MyIndex) Is RibbonItemContainer Then MyItems.AddRange(CType(MyItems(MyIndex), RibbonItemContainer).Items.Cast(Of RibbonItem)())
            If TypeOf MyItems(MyIndex) Is RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(MyIndex), RibbonDropDownBase).Items.Cast(Of RibbonItem)())
            MyIndex += 1
        End While
        ' Single over the items of type T means the name must be unique among them; a container's
        ' own name can match too when T fits it.
        Return MyItems.OfType(Of T)().Single(Function(i) i.Name = MyName)
    End Function

    <Fact>
    Public Sub TheFontAndBorderOfTheSelectedFieldRestyleItsCells()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteSampleReport()
        mvarWindow.InitialiseRibbon()
        Dim MyRow As Integer = MyTable.Rows.Fixed
        Dim MyColumn As Integer = MyTable.Cols.Fixed
        Dim MyBold As RibbonToggleButton = StylesItem(Of RibbonToggleButton)("RGFont", "RBBold")

        ' Selecting the row axis field makes the Font and Border items act on the row header only,
        ' as the closing asserts check.
        StylesItem(Of RibbonButton)("RGSelectedField", "RBStlyeAxisRow").PerformClick()
        ' Bold clicked where the Styles tab shows it, its Font group scrolled into view
        Dim MyRibbon As C1Ribbon = FindAll(Of C1Ribbon)(mvarWindow).Single()
        MyRibbon.SelectedTab = MyRibbon.Tabs.Cast(Of RibbonTab)().Single(Function(t) t.Name = "RTStyles")
        ' The Styles tab's groups sit in the one visible FlowLayoutPanel; the group whose labels
        ' include "Font" is scrolled into view so that ClickWhereShown reaches Bold where it is
        ' drawn.
        Dim MyFlow As FlowLayoutPanel = FindAll(Of FlowLayoutPanel)(MyRibbon).Single(Function(f) f.Visible)
        MyFlow.ScrollControlIntoView(MyFlow.Controls.Cast(Of Control)().Single(Function(g) FindAll(Of Label)(g).Any(Function(l) l.Text = "Font")))
        ClickWhereShown(MyBold)
        ' Pressed shows the click landed on the button; the Double border is then set with
        ' PerformClick, which needs no place on screen.
        Assert.True(MyBold.Pressed)
        StylesItem(Of RibbonToggleButton)("RGBorder", "RBBorderDouble").PerformClick()

        ' Bold and Double reach the row header, while the column header and the data cell keep
        ' their own font and border.
        Assert.True(MyTable.GetCellStyle(MyRow, 0).Font.Bold)
        Assert.Equal(C1.Win.C1FlexGrid.BorderStyleEnum.Double, MyTable.GetCellStyle(MyRow, 0).Border.Style)
        Assert.True(StylesItem(Of RibbonToggleButton)("RGBorder", "RBBorderDouble").Checked)
        Assert.False(MyTable.GetCellStyle(0, MyColumn).Font.Bold)
        Assert.False(MyTable.GetCellStyle(MyRow, MyColumn).Font.Bold)
        Assert.NotEqual(C1.Win.C1FlexGrid.BorderStyleEnum.Double, MyTable.GetCellStyle(MyRow, MyColumn).Border.Style)
    End Sub

    ''' <summary>The Fore Color picker, given the selected field's colour, keeps its caption on the strip's background and shows the colour in a bar beneath it.</summary>
    <Fact>
    Public Sub TheForeColorPickerShowsTheFieldsColourBelowItsReadableCaption()
        ExecuteSampleReport()
        Dim MyRibbon As C1Ribbon = FindAll(Of C1Ribbon)(mvarWindow).Single()
        MyRibbon.SelectedTab = MyRibbon.Tabs.Cast(Of RibbonTab)().Single(Function(t) t.Name = "RTStyles")
        ' The Styles tab is selected and the row field picked, with Wait after, before the picker
        ' is drawn.
        StylesItem(Of RibbonButton)("RGSelectedField", "RBStlyeAxisRow").PerformClick()
        Wait()
        Dim MyPicker As RibbonColorPicker = StylesItem(Of RibbonColorPicker)("RGFont", "RBForeColor")
        ' The picker's ToolStripItem sits in RibbonItem's non-public StripItem field; its owner
        ' strip is drawn to a bitmap so that pixels can be read.
        Dim MyItem As ToolStripItem = CType(GetType(RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyPicker), ToolStripItem)
        Using MyImage As New Bitmap(MyItem.Owner.Width, MyItem.Owner.Height)
            MyItem.Owner.DrawToBitmap(MyImage, New Rectangle(Point.Empty, MyItem.Owner.Size))
            ' The caption area starts 2 pixels inside the item's left and top edges and is 4
            ' pixels narrower and 8 shorter, which leaves out the bar beneath; an item 40 by 22
            ' gives 36 by 14, or 504 pixels.
            Dim MyCaption As Integer() = Enumerable.Range(MyItem.Bounds.Top + 2, MyItem.Height - 8).SelectMany(Function(y) Enumerable.Range(MyItem.Bounds.Left + 2, MyItem.Width - 4).Select(Function(x) MyImage.GetPixel(x, y).ToArgb())).ToArray()
            ' The field's colour must appear in the caption, but on at most a quarter of its
            ' pixels (126 of 504 in that example), so the caption's background is not painted in
            ' it.
            Assert.InRange(MyCaption.Count(Function(c) c = MyPicker.SelectedColor.ToArgb()), 1, MyCaption.Length \ 4)
            ' A pixel 10 in from the left and 3 up from the bottom falls in the bar and must be
            ' exactly the colour.
            Assert.Equal(MyPicker.SelectedColor.ToArgb(), MyImage.GetPixel(MyItem.Bounds.Left + 10, MyItem.Bounds.Bottom - 3).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub APartPickedInTheMoreDialogIsTheOneTheFontRestyles()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteSampleReport()
        mvarWindow.InitialiseRibbon()
        Dim MyBold As RibbonToggleButton = StylesItem(Of RibbonToggleButton)("RGFont", "RBBold")
        ' The dialog the More click opens is answered from this timer. The first tick that finds
        ' it visible stops the timer, picks Data Cells under the tree's first node by raising its
        ' node click, and presses OK in the status bar's right pane.
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogSelectPivotStyle = Application.OpenForms.OfType(Of DialogSelectPivotStyle)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     Dim MyTree As TreeView = FindAll(Of TreeView)(MyDialog).Single()
                                     Dim MyNode As TreeNode = MyTree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Data Cells")
                                     GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTree, {New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Left, 1, 0, 0)})
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        MyTimer.Start()

        StylesItem(Of RibbonButton)("RGSelectedField", "RBStlyeMore").PerformClick()
        ' Bold is set checked and then clicked; the asserts show it reaches the Data Cells part
        ' picked in the dialog and not the row header.
        MyBold.Checked = True
        MyBold.PerformClick()

        Assert.True(MyTable.GetCellStyle(MyTable.Rows.Fixed, MyTable.Cols.Fixed).Font.Bold)
        Assert.False(MyTable.GetCellStyle(MyTable.Rows.Fixed, 0).Font.Bold)
    End Sub

    ''' <summary>Answers the next dialog of the type that opens, once it shows.</summary>
    Private Sub WhenShown(Of T As Form)(ByVal MyAnswer As Action(Of T))
        ' Polls every 100 ms; the timer is stopped before MyAnswer fills the dialog and OK is
        ' pressed, so a later tick cannot answer it again.
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     MyAnswer(MyDialog)
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        MyTimer.Start()
    End Sub

    <Fact>
    Public Sub ASavedTableStyleLoadsBackOverAnother()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteSampleReport()
        ' Format N gives 32 hex digits with no hyphens, so each run's style name is new and cannot
        ' clash with a style already in the solution.
        Dim MyName As String = "Test " & Guid.NewGuid.ToString("N")
        Dim MyGallery As RibbonGallery = StylesGroup("RGTableStyles").Items.OfType(Of RibbonGallery)().Single()
        Try
            MyGallery.Items.Cast(Of RibbonItem)().Single(Function(i) i.Name = "RGT_TableStyle3").PerformClick()
            ' WhenShown is set up before Save is clicked; the name goes into the dialog's txtName
            ' input.
            WhenShown(Of DialogSavePivotStyle)(Sub(d) FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(d).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "txtName").Text = MyName)
            StylesItem(Of RibbonButton)("RGTableStyles", "RBTableStyleSave").PerformClick()
            ' Style 5 turns the row header DarkOrange, which shows the style changed before the
            ' load.
            MyGallery.Items.Cast(Of RibbonItem)().Single(Function(i) i.Name = "RGT_TableStyle5").PerformClick()
            Assert.Equal(Color.DarkOrange.ToArgb(), MyTable.GetCellStyle(MyTable.Rows.Fixed, 0).BackColor.ToArgb())

            WhenShown(Of DialogLoadPivotStyle)(Sub(d)
                                                   Dim MyList As ListView = FindAll(Of ListView)(d).Single()
                                                   Dim MyBounds As Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = MyName).Bounds
                                                   ' OnMouseDown is raised 2 pixels inside the saved
                                                   ' item's bounds, as a user's press on it would be,
                                                   ' and WhenShown then presses OK.
                                                   GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyList, {New MouseEventArgs(MouseButtons.Left, 1, MyBounds.Left + 2, MyBounds.Top + 2, 0)})
                                               End Sub)
            StylesItem(Of RibbonButton)("RGTableStyles", "RBTableStyleLoad").PerformClick()

            ' After the load, the row header and the data cell are back to style 3's Teal and dark
            ' teal.
            Assert.Equal(Color.Teal.ToArgb(), MyTable.GetCellStyle(MyTable.Rows.Fixed, 0).BackColor.ToArgb())
            Assert.Equal(Color.FromArgb(33, 89, 104).ToArgb(), MyTable.GetCellStyle(MyTable.Rows.Fixed, MyTable.Cols.Fixed).ForeColor.ToArgb())
        Finally
            ' Runs even when an assert fails, so the GUID-named style does not stay in the
            ' solution.
            mvarWindow.SolutionClient.UnRegisterPivotStyle(MyName)
        End Try
    End Sub

    ''' <summary>A table style deleted in the load dialog is not what its Accept then loads: the dialog stays open until cancelled.</summary>
    <Fact>
    Public Sub ATableStyleDeletedInTheLoadDialogIsNotLoaded()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteSampleReport()
        Dim MyName As String = "Test " & Guid.NewGuid.ToString("N")
        Dim MyGallery As RibbonGallery = StylesGroup("RGTableStyles").Items.OfType(Of RibbonGallery)().Single()
        Try
            MyGallery.Items.Cast(Of RibbonItem)().Single(Function(i) i.Name = "RGT_TableStyle3").PerformClick()
            WhenShown(Of DialogSavePivotStyle)(Sub(d) FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(d).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "txtName").Text = MyName)
            StylesItem(Of RibbonButton)("RGTableStyles", "RBTableStyleSave").PerformClick()
            MyGallery.Items.Cast(Of RibbonItem)().Single(Function(i) i.Name = "RGT_TableStyle5").PerformClick()

            ' This timer picks the saved item, presses Delete and then OK; if the dialog is still
            ' visible after OK, Cancel closes it.
            Dim MyTimer As New Timer With {.Interval = 100}
            SampleWindowTests.mvarAnswers.Add(MyTimer)
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog As DialogLoadPivotStyle = Application.OpenForms.OfType(Of DialogLoadPivotStyle)().FirstOrDefault(Function(f) f.Visible)
                                         If MyDialog Is Nothing Then Return
                                         MyTimer.Stop()
                                         Dim MyList As ListView = FindAll(Of ListView)(MyDialog).Single()
                                         Dim MyBounds As Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = MyName).Bounds
                                         GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyList, {New MouseEventArgs(MouseButtons.Left, 1, MyBounds.Left + 2, MyBounds.Top + 2, 0)})
                                         Dim MyBar As C1StatusBar = FindAll(Of C1StatusBar)(MyDialog).Single()
                                         MyBar.LeftPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = "ButtonDelete").PerformClick()
                                         MyBar.RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                         If MyDialog.Visible Then MyBar.RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = "ButtonCancel").PerformClick()
                                     End Sub
            MyTimer.Start()
            StylesItem(Of RibbonButton)("RGTableStyles", "RBTableStyleLoad").PerformClick()

            ' The style is gone from the solution, and the row header keeps style 5's DarkOrange,
            ' so nothing was loaded.
            Assert.DoesNotContain(mvarWindow.SolutionClient.SolutionPivotStyles.Cast(Of SolutionPivotStyle)(), Function(p) p.Name = MyName)
            Assert.Equal(Color.DarkOrange.ToArgb(), MyTable.GetCellStyle(MyTable.Rows.Fixed, 0).BackColor.ToArgb())
        Finally
            ' Also runs when the test fails before Delete, so a style that was saved but not
            ' deleted is unregistered too.
            mvarWindow.SolutionClient.UnRegisterPivotStyle(MyName)
        End Try
    End Sub

End Class
