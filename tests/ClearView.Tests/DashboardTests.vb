Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' A dashboard made from the window's ribbon and filled from the panels' header menus: Paste Panel puts the copied
''' panel's query into the clicked panel; New Window and Duplicate Sheet carry the sheet as it is now.
''' </summary>
Public Class DashboardTests
    Inherits DashboardWindowTests

    <Fact>
    Public Sub PastePanelPutsTheCopiedPivotAndRankAnalysisIntoTheDashboardsPanels()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = PasteIntoDashboard()
        Dim MyPanels As List(Of SmartPanel) = Panels()
        Dim MyPasted As Cydalio.Win.OLAP.PivotTable = Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.PivotTable)(MyPanels(0).Controls(0))
        Assert.NotSame(MyTable, MyPasted)
        Assert.Equal(Cells(MyTable), Cells(MyPasted))
        Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.RankTrendTable)(MyPanels(1).Controls(0))
        Assert.Equal(2, MyPanels.Count)
    End Sub

    Private Shared ReadOnly Filled As String() = {"Panel 1:AdomdPivotTable", "Panel 2:AdomdRankTrendTable"}

    <Fact>
    Public Sub DuplicateSheetAddsTheSheetAsItIsNow()
        PasteIntoDashboard()
        Assert.Equal(Filled, Contents(mvarWindow.CurrentSheet))
        Click("RBDuplicateSheet")
        Dim MySheets As List(Of Cydalio.Win.OLAP.Source.CVReportSheet) = Sheets()
        Assert.Equal(2, MySheets.Count)
        Assert.Same(MySheets(1), mvarWindow.CurrentSheet)
        Assert.Equal(MySheets(0).Text, MySheets(1).Text)
        Assert.Equal(Filled, Contents(MySheets(1)))
    End Sub

    ''' <summary>Clicks the mouse button (1 left, 3 right) at the middle of the bounds on screen, as a user does (xdotool on the display).</summary>
    Friend Shared Sub MouseClick(ByVal MyOwner As Control, ByVal MyBounds As Drawing.Rectangle, ByVal MyButton As Integer)
        Dim MyPoint As Drawing.Point = MyOwner.PointToScreen(New Drawing.Point(MyBounds.X + MyBounds.Width \ 2, MyBounds.Y + MyBounds.Height \ 2))
        Process.Start("xdotool", String.Format("mousemove {0} {1} click {2}", MyPoint.X, MyPoint.Y, MyButton)).WaitForExit()
        Wait()
    End Sub

    ''' <summary>
    ''' A real right-click on a panel header opens its menu alone (the window's own menu, which held the header's items,
    ''' opened over it and took their rows); a real click on Insert opens the data reports, Web Page... inserts a page;
    ''' the same in the New Window.
    ''' </summary>
    <Fact>
    Public Sub InsertOffersTheDataReportsInAPanelOfTheDefaultDashboard()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        Dim MyHeader As CPHeader = Panels()(0).CPHeaders(0)
        MouseClick(Panels()(0), MyHeader.DrawBounds, 3)
        Assert.True(MyHeader.PopupMenu.Visible)
        Assert.False(mvarWindow.ContextMenuStrip IsNot Nothing AndAlso mvarWindow.ContextMenuStrip.Visible)
        Dim MyInsert As ToolStripMenuItem = MyHeader.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)().Any(Function(i) i.Text = "Web Page..."))
        MouseClick(MyHeader.PopupMenu, MyInsert.Bounds, 1)
        Assert.True(MyInsert.DropDown.Visible)
        Assert.Equal({"Olap Report (By Designer)...", "Olap Report (By Editor)...", "Segmentation Analysis Report...", "Rank Trend Analysis Report...", "Sql Report...", "DAX Report...", "Web Page...", "Reporting Services Report..."},
                     MyInsert.DropDownItems.OfType(Of ToolStripMenuItem)().Where(Function(i) i.Enabled).Select(Function(i) i.Text))
        Dim MyInsertPage As Action = Sub() WithDialog(Of Cydalio.ClearView.DialogWebPageURL)(Sub() MouseClick(MyInsert.DropDown, MyInsert.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Web Page...").Bounds, 1),
                                                          Sub(d)
                                                              DialogItem(d, "txtName").Text = "http://localhost/catalog/page.html"
                                                              StatusButton(d, "ButtonOK").PerformClick()
                                                          End Sub)
        MyInsertPage()
        Assert.Equal("http://localhost/catalog/page.html", CType(Panels()(0).Controls(0), Cydalio.Win.OLAP.Source.WebBrowserSource).NavigatedUrl)
        ' The New Window's header menu reads the same captions, and its Insert opens the same reports (its rows were blank, Insert had none).
        Click("RSBNewWindow")
        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            Dim MyPanel As SmartPanel = MyWindow.CurrentSheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).ElementAt(1)
            MyHeader = MyPanel.CPHeaders(0)
            MouseClick(MyPanel, MyHeader.DrawBounds, 3)
            MyInsert = MyHeader.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Insert")
            MouseClick(MyHeader.PopupMenu, MyInsert.Bounds, 1)
            MyInsertPage()
            Assert.Equal("http://localhost/catalog/page.html", CType(MyPanel.Controls(0), Cydalio.Win.OLAP.Source.WebBrowserSource).NavigatedUrl)
        Finally
            MyWindow.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The headers' menus, opened by real right-clicks one after another, each draw their rows, in the window and in its
    ''' New Window (items moved from the menu shown first were still drawn there, so the next headers' menus showed blank
    ''' rows).
    ''' </summary>
    <Fact>
    Public Sub EveryPanelHeadersMenuDrawsItsRows()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        For Each MyPanel As SmartPanel In {Panels()(0), Panels()(1), Panels()(2), Panels()(0)}
            DrawsItsRows(MyPanel)
        Next
        ' Panel links names the panels that follow panel 1 by their captions (its rows were blank).
        Dim MyLinks As ToolStripMenuItem = Panels()(0).CPHeaders(0).PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Name = "MenuPanelLinks")
        Assert.Equal({"Panel 2", "Panel 3"}, MyLinks.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Click("RSBNewWindow")
        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            For Each MyPanel As SmartPanel In MyWindow.CurrentSheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).Take(2)
                DrawsItsRows(MyPanel)
            Next
        Finally
            MyWindow.Close()
        End Try
    End Sub

    ''' <summary>Right-clicks the panel's header (xdotool) and finds text drawn in each item's row of the menu that opens.</summary>
    Private Shared Sub DrawsItsRows(ByVal MyPanel As SmartPanel)
        Dim MyMenu As ContextMenuStrip = MyPanel.CPHeaders(0).PopupMenu
        MouseClick(MyPanel, MyPanel.CPHeaders(0).DrawBounds, 3)
        Using MyImage As New Drawing.Bitmap(MyMenu.Width, MyMenu.Height)
            MyMenu.DrawToBitmap(MyImage, New Drawing.Rectangle(Drawing.Point.Empty, MyMenu.Size))
            For Each MyItem As ToolStripMenuItem In MyMenu.Items.OfType(Of ToolStripMenuItem)()
                Assert.True(Enumerable.Range(MyItem.Bounds.Top + 4, MyItem.Height - 8).Any(Function(y) Enumerable.Range(MyItem.Bounds.Left + 30, MyItem.Width - 60).Any(Function(x) MyImage.GetPixel(x, y).GetBrightness() < 0.7)), MyItem.Text)
            Next
        End Using
        MyMenu.Close()
    End Sub

    <Fact>
    Public Sub NewWindowOpensTheDocumentAsItIsNow()
        PasteIntoDashboard()
        Click("RSBNewWindow")
        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            Assert.Equal(Filled, Contents(MyWindow.CurrentSheet))
        Finally
            MyWindow.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RenamePanelRenamesThePickedPanel()
        mvarWindow.Show()
        ' The face of the Home tab's New Dashboard (the New group's) opens the 1X2 dashboard, as File > New's does.
        Click("RSBNewDashboard1")
        ClickHeader(Panels()(1), MouseButtons.Left)
        Dim MyOldName As String = Nothing
        WithDialog(Of Cydalio.ClearView.DialogRename)(Sub() Click("RBRenamePanel"), Sub(d)
                                                                                          MyOldName = DialogItem(d, "TextBoxOldName").Text
                                                                                          DialogItem(d, "TextBoxNewName").Text = "Sales"
                                                                                          StatusButton(d, "ButtonOK").PerformClick()
                                                                                      End Sub)
        Assert.Equal("Panel 2", MyOldName)
        Assert.Equal({"Panel 1:", "Sales:", "Panel 3:"}, Contents(mvarWindow.CurrentSheet))
    End Sub

    <Fact>
    Public Sub NewSheetDashBoardAddsTheLayoutPickedToTheDocument()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        Dim MyLayouts As C1.Win.C1Ribbon.RibbonSplitButton = CType(RibbonItem("RBNewSheetDashBoard"), C1.Win.C1Ribbon.RibbonSplitButton)
        Assert.Equal({"1X1 (2 Panels)", "1X2 (3 Panels)", "2X1 (3 Panels)", "2X2 (4 Panels)", "2X3 (5 Panels)", "3X2 (5 Panels)", "3X3 (6 Panels)"}, MyLayouts.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Select(Function(i) i.Text))
        MyLayouts.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = "2X2 (4 Panels)").PerformClick()
        Wait()
        Assert.Equal(2, CType(mvarWindow.CurrentDocument, Cydalio.Win.OLAP.Source.CVMultiReport).CVReportSheets.Count)
        Assert.Equal({"Panel 1:", "Panel 2:", "Panel 3:", "Panel 4:"}, Contents(mvarWindow.CurrentSheet))
    End Sub

    ''' <summary>The web page and report panels of the sheet (the current one by default): the page's address, the report's server and path.</summary>
    Private Function WebAndReport(Optional ByVal MySheet As Cydalio.Win.OLAP.Source.CVReportSheet = Nothing) As String()
        Dim MyPanels As List(Of SmartPanel) = If(MySheet Is Nothing, Panels(), MySheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).ToList())
        Dim MyPage As Cydalio.Win.OLAP.Source.WebBrowserSource = CType(MyPanels(0).Controls(0), Cydalio.Win.OLAP.Source.WebBrowserSource)
        Dim MyReport As Cydalio.Win.OLAP.Source.ReportViewerSource = CType(MyPanels(1).Controls(0), Cydalio.Win.OLAP.Source.ReportViewerSource)
        Return {MyPage.NavigatedUrl, MyReport.ServerUrl, MyReport.Path}
    End Function

    <Fact>
    Public Sub WebPageAndReportPanelsAreKeptByDuplicateSheetAndByTheSavedReport()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        WithDialog(Of Cydalio.ClearView.DialogWebPageURL)(Sub() HeaderMenu(Panels()(0), "Web Page..."), Sub(d)
                                                                                                            DialogItem(d, "txtName").Text = "http://localhost/catalog/page.html"
                                                                                                            StatusButton(d, "ButtonOK").PerformClick()
                                                                                                        End Sub)
        WithDialog(Of Cydalio.ClearView.DialogReportPageURL)(Sub() HeaderMenu(Panels()(1), "Reporting Services Report..."), Sub(d)
                                                                                                                DialogItem(d, "txtServerURL").Text = "http://localhost:8766/ReportServer"
                                                                                                                DialogItem(d, "txtReportPath").Text = "/Sales/Totals"
                                                                                                                StatusButton(d, "ButtonOK").PerformClick()
                                                                                                            End Sub)
        Dim MyKept As String() = {"http://localhost/catalog/page.html", "http://localhost:8766/ReportServer", "/Sales/Totals"}
        Assert.Equal(MyKept, WebAndReport())
        Click("RBDuplicateSheet")
        Assert.Equal(MyKept, WebAndReport())

        SaveAndReopen(Sub() Assert.Equal({MyKept, MyKept}, Sheets().Select(Function(s) WebAndReport(s))))
    End Sub

    ''' <summary>
    ''' A web page panel's Copy Panel and another panel's Paste Panel, clicked in their header menus, give that
    ''' panel a web page of the same address (Mono's browser has no engine and leaves Url empty, so nothing was copied).
    ''' </summary>
    <Fact>
    Public Sub PastePanelPutsTheCopiedWebPageIntoThePanel()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        WithDialog(Of Cydalio.ClearView.DialogWebPageURL)(Sub() HeaderMenu(Panels()(1), "Web Page..."), Sub(d)
                                                                                                            DialogItem(d, "txtName").Text = "file:///tmp/catalog.html"
                                                                                                            StatusButton(d, "ButtonOK").PerformClick()
                                                                                                        End Sub)
        Dim MyHeaderMenu As Action(Of SmartPanel, String) = Sub(p, MyItem)
                                                                MouseClick(p, p.CPHeaders(0).DrawBounds, 3)
                                                                MouseClick(p.CPHeaders(0).PopupMenu, p.CPHeaders(0).PopupMenu.Items(MyItem).Bounds, 1)
                                                            End Sub
        MyHeaderMenu(Panels()(1), "MenuCopyPanel")
        MyHeaderMenu(Panels()(2), "MenuPastePanel")
        Assert.Equal("file:///tmp/catalog.html", Assert.IsType(Of Cydalio.Win.OLAP.Source.WebBrowserSource)(Panels()(2).Controls(0)).NavigatedUrl)
    End Sub

    ''' <summary>The sheets of the current document, in order.</summary>
    Private Function Sheets() As List(Of Cydalio.Win.OLAP.Source.CVReportSheet)
        Return CType(mvarWindow.CurrentDocument, Cydalio.Win.OLAP.Source.CVMultiReport).CVReportSheets.Cast(Of Cydalio.Win.OLAP.Source.CVReportSheet)().ToList()
    End Function

    ''' <summary>Saves the document with the Save dialog into the solution's folder, closes it and executes its file from the explorer; MyCheck runs on it reopened.</summary>
    Private Sub SaveAndReopen(ByVal MyCheck As Action)
        Dim MyName As String = "Saved " & Guid.NewGuid.ToString("N").Substring(0, 8)
        WithDialog(Of Cydalio.ClearView.DialogSave)(Sub() Click("RBSave"), Sub(d)
                                                                                DialogItem(d, "txtName").Text = MyName
                                                                                Dim MyTree As TreeView = FindAll(Of TreeView)(d).Single()
                                                                                Raise(MyTree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(FindNode(MyTree.Nodes, Function(n) TypeOf n.Tag Is SolutionFolder), MouseButtons.Left, 1, 2, 2))
                                                                                StatusButton(d, "ButtonOK").PerformClick()
                                                                            End Sub)
        Dim MyFile As SolutionFile = mvarWindow.CurrentDocument.SolutionFile
        Try
            Click("RBCloseActiveDocument")
            ExplorerMenu(FindNode(Explorer().Nodes, Function(n) n.Tag Is MyFile), "Execute").PerformClick()
            Wait()
            Assert.Equal(MyName, CType(mvarWindow.CurrentDocument, Control).Text)
            MyCheck()
        Finally
            IO.File.Delete(MyFile.FullName)
        End Try
    End Sub

    ''' <summary>The cells of each sheet's first panel, a pivot table.</summary>
    Private Shared Function SheetCells(ByVal MySheets As IEnumerable(Of Cydalio.Win.OLAP.Source.CVReportSheet)) As String()()
        Return MySheets.Select(Function(s) Cells(CType(s.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().First().SmartPanels(0).Controls(0), Cydalio.Win.OLAP.PivotTable))).ToArray()
    End Function

    ''' <summary>Clicks each sheet's tab in turn and gives whether its first panel then fills the sheet's panel area.</summary>
    Private Shared Function FillWhenShown(ByVal MyDocument As Object) As Boolean()
        Dim MyFills As New List(Of Boolean)
        For Each MySheet As Cydalio.Win.OLAP.Source.CVReportSheet In CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).CVReportSheets
            CType(MySheet.Parent, TabControl).SelectedTab = MySheet
            Application.DoEvents()
            MyFills.Add(MySheet.MainPanel.FirstGroup.SmartPanels(0).Size = MySheet.MainPanel.ClientSize)
        Next
        Return MyFills.ToArray()
    End Function

    <Fact>
    Public Sub DuplicateSheetAndNewWindowShowTheDesignedPivot()
        DesignSamplePivot()
        Dim MyCells As String() = Cells(mvarWindow.PivotTable)
        Assert.Contains("Bikes", MyCells)
        Click("RBDuplicateSheet")
        Assert.Equal({MyCells, MyCells}, SheetCells(Sheets()))
        Click("RSBNewWindow")
        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            Assert.Equal({MyCells, MyCells}, SheetCells(CType(MyWindow.CurrentDocument, Cydalio.Win.OLAP.Source.CVMultiReport).CVReportSheets.Cast(Of Cydalio.Win.OLAP.Source.CVReportSheet)()))
            ' The sheet the new window does not select fills its sheet when its tab is clicked, as the first does.
            Assert.Equal({True, True}, FillWhenShown(MyWindow.CurrentDocument))
        Finally
            MyWindow.Close()
        End Try
        SaveAndReopen(Sub()
                          Assert.Equal({MyCells, MyCells}, SheetCells(Sheets()))
                          Assert.Equal({True, True}, FillWhenShown(mvarWindow.CurrentDocument))
                      End Sub)
        Unregister()
    End Sub

End Class
