' Drives the Solutions explorer only through the window's menus, against a solution in a unique
' temporary folder. OpenSolution builds that solution with a saved report in Reports\Sub and opens
' it. Node expands a path of texts, and ClickMenu right-clicks a node through reflection and
' clicks a context-menu path. Dialogs and message boxes are answered by timers armed with
' WhenShown before the click that opens them, because the click does not return while they are
' showing. Every test removes its solution and folder in Finally, so a failed test still cleans
' up.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Solutions explorer as a new user uses it, through the window's own menus: a solution opened or made there shows
''' its Reports folder (subfolders, report files) and its data sources, its menus act on the files on disk, a start with
''' a subfolder in Reports does not hang, and the recent documents list reopens a report.
''' </summary>
Public Class SolutionsExplorerTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder; Unregister
    ''' deletes it.
    ''' </summary>
    Private ReadOnly mvarFolder As String = Path.Combine(Path.GetTempPath(), "Explorer" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Reaches the non-public members the tests use, such as OnNodeMouseClick, PopupMenu and the
    ''' dialogs' private fields.
    ''' </summary>
    Private Const All As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>Answers the next form the test matches once it shows (a dialog or message box the click opens).</summary>
    Private Shared Sub WhenShown(ByVal MyMatch As Func(Of Form, Boolean), ByVal MyAnswer As Action(Of Form))
        ' The Windows Forms timer ticks on the UI thread, so it still fires while a modal dialog's
        ' message loop runs.
        Dim MyTimer As New Timer With {.Interval = 100}
        mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     ' Only visible forms count, and the first match in OpenForms
                                     ' order is taken. The timer stops before answering, so each
                                     ' WhenShown answers one form only.
                                     Dim MyForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso MyMatch(f))
                                     If MyForm Is Nothing Then Return
                                     MyTimer.Stop()
                                     MyAnswer(MyForm)
                                 End Sub
        MyTimer.Start()
    End Sub

    Private Shared Sub AnswerMessage(ByVal MyButton As String)
        ' Message boxes are matched by the runtime type name MessageBoxForm and answered by the
        ' button whose text equals MyButton.
        WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) f.Controls.OfType(Of Button)().Single(Function(b) b.Text = MyButton).PerformClick())
    End Sub

    Private Shared Sub AnswerDialog(Of T As Form)(ByVal MyText As String, ByVal MyValue As String)
        WhenShown(Function(f) TypeOf f Is T, Sub(f)
                                                 ' Sets the named input's text, then presses the OK
                                                 ' button in the status bar's right pane.
                                                 FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(f).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = MyText).Text = MyValue
                                                 FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(f).Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                             End Sub)
    End Sub

    ''' <summary>The application menu's button of that name (New and Open menus, recent documents).</summary>
    Private Function AppMenuItem(ByVal MyName As String) As C1.Win.C1Ribbon.RibbonItem
        Dim MyMenu As C1.Win.C1Ribbon.RibbonApplicationMenu = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().ApplicationMenu
        ' Only RibbonMenu items of the left pane are searched, one level deep.
        Return MyMenu.LeftPaneItems.OfType(Of C1.Win.C1Ribbon.RibbonMenu)().SelectMany(Function(m) m.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()).Single(Function(i) i.Name = MyName)
    End Function

    ''' <summary>The tree's node at that path of texts, opened on the way as a click on its plus sign opens it.</summary>
    Private Function Node(ByVal ParamArray MyPath As String()) As TreeNode
        Dim MyNodes As TreeNodeCollection = mvarWindow.SolutionSource.Nodes
        Dim MyNode As TreeNode = Nothing
        For Each MyText As String In MyPath
            MyNode = MyNodes.Cast(Of TreeNode)().Single(Function(n) n.Text = MyText)
            ' Each node is expanded before its children are searched, so children loaded on
            ' expansion exist. Single requires the text to be unique at each level.
            MyNode.Expand()
            MyNodes = MyNode.Nodes
        Next
        Return MyNode
    End Function

    Private Shared Function Texts(ByVal MyNode As TreeNode) As String()
        Return MyNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>Right-clicks the node and clicks the item at that path of its context menu.</summary>
    Private Sub ClickMenu(ByVal MyNode As TreeNode, ByVal ParamArray MyPath As String())
        Dim MyTree As SolutionSource = mvarWindow.SolutionSource
        ' Calling the protected OnNodeMouseClick with a right-button event runs the tree's own
        ' handler, which builds PopupMenu for this node; the point lies inside the node's bounds.
        GetType(TreeView).GetMethod("OnNodeMouseClick", All).Invoke(MyTree, {New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Right, 1, MyNode.Bounds.X + 2, MyNode.Bounds.Y + 2)})
        Dim MyMenu As ContextMenuStrip = CType(GetType(SolutionSource).GetField("PopupMenu", All).GetValue(MyTree), ContextMenuStrip)
        Dim MyItems As ToolStripItemCollection = MyMenu.Items
        Dim MyItem As ToolStripMenuItem = Nothing
        For Each MyText As String In MyPath
            MyItem = MyItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = MyText)
            MyItems = MyItem.DropDownItems
        Next
        MyMenu.Close()
        MyItem.PerformClick()
    End Sub

    ''' <summary>Types the label of the node the Rename menu put in edit mode and ends the edit.</summary>
    Private Sub TypeLabel(ByVal MyNode As TreeNode, ByVal MyText As String)
        Assert.True(MyNode.IsEditing)
        ' The text goes into the tree's private edit box, and EndEdit(False) commits the edit
        ' instead of cancelling it.
        CType(GetType(TreeView).GetField("edit_text_box", All).GetValue(mvarWindow.SolutionSource), TextBox).Text = MyText
        MyNode.EndEdit(False)
    End Sub

    ''' <summary>
    ''' A solution made elsewhere as New Solution makes it, with a data source on the sample cube and a report on it
    ''' saved by the window into a subfolder of Reports (its tab then closed), opened through the application menu's Open Solution.
    ''' </summary>
    Private Sub OpenSolution()
        Dim MySolution As Solution = Solution.CreateInstance(New SolutionClient(), mvarFolder, True)
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
        ' The new solution must start with no data sources, so the registration below adds the
        ' only one.
        Assert.Empty(MySolution.DataSourceClient.DataSources)
        Assert.True(MySolution.DataSourceClient.RegisterDatasource(MySource, MyError))
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MySub As String = Path.Combine(mvarFolder, "Reports", "Sub")
        Directory.CreateDirectory(MySub)
        ' With Reports as its parent, the folder object for Reports\Sub gives a file inside that
        ' subfolder.
        Dim MyFile As SolutionFile = New SolutionFolder(MySolution, MySolution.Reports, MySub).GetQueryFile(Path.Combine(MySub, "Saved.Cydalio"))
        mvarWindow.CurrentDocument.Save(MyFile)
        ' The report's tab is closed, so later executions open new tabs that the tests can count.
        Tabs().TabPages.Remove(Tabs().SelectedTab)

        ' The timer is armed before the click, so it is already running when the Open Solution
        ' dialog shows.
        AnswerDialog(Of DialogOpenSolution)("txtLocation", mvarFolder)
        AppMenuItem("RBOpenSolution").PerformClick()
    End Sub

    Private Shared Function Rows(ByVal MyTable As Cydalio.Win.OLAP.PivotTable) As String()
        ' Every cell, fixed rows and columns included, with each row's cells joined by "|". Two
        ' windows showing the same pivot give equal arrays.
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    Private Function Tabs() As C1.Win.C1Command.C1DockingTab
        Return FindAll(Of C1.Win.C1Command.C1DockingTab)(mvarWindow).Single(Function(t) t.Name = "DockingTabFill")
    End Function

    Private Sub Unregister(ByVal MyFolder As String)
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        ' Solutions.Item may give Nothing if the solution was never registered; the folder is
        ' deleted with its contents either way.
        Dim MySolution As Solution = mvarWindow.SolutionClient.Solutions.Item(MyFolder)
        If MySolution IsNot Nothing Then mvarWindow.SolutionClient.UnRegisterSolution(MySolution, MyError)
        If Directory.Exists(MyFolder) Then Directory.Delete(MyFolder, True)
    End Sub

    <Fact>
    Public Sub AnOpenedSolutionShowsItsReportsAndDataSourcesAlsoAtTheNextStart()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            ' The solution's root node lists Reports, then Data sources.
            Assert.Equal({"Reports", "Data sources"}, Texts(Node(MyName)))
            Assert.Equal({"Saved"}, Texts(Node(MyName, "Reports", "Sub")))
            Assert.Equal({"Sales"}, Texts(Node(MyName, "Data sources")))

            ' A start with a subfolder in Reports while the splash screen's thread runs (it hung in the tree's ExpandAll).
            Using MyNext As PowerPanels = PowerPanels.CreateInstance(New String() {}, Cydalio.Common.Constants.LicenseEnum.ClearView_Professional)
                ' A second window made by CreateInstance reads the registered solutions anew, so
                ' it lists the solution this test opened.
                Dim MyNode As TreeNode = MyNext.SolutionSource.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = MyName)
                MyNode.Expand()
                Assert.Equal({"Reports", "Data sources"}, Texts(MyNode))
            End Using
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub NewAndRemoveSolutionShowAtOnce()
        ' The workspace file in the client's root folder is read after the removal.
        Dim MyConfig As String = Path.Combine(mvarWindow.SolutionClient.RootFolder, "Solutions.Cydalio")
        Try
            ' The form hosting the folder browser is recognised by a non-public owner field
            ' holding a FolderBrowserDialog; ?. skips forms that have no such field.
            WhenShown(Function(f) TypeOf f.GetType.GetField("owner", All)?.GetValue(f) Is FolderBrowserDialog,
                      Sub(f)
                          Dim MyDialog As FolderBrowserDialog = CType(f.GetType.GetField("owner", All).GetValue(f), FolderBrowserDialog)
                          MyDialog.SelectedPath = mvarFolder
                          f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                      End Sub)
            AppMenuItem("RBNewSolution").PerformClick()
            Assert.Equal({"Reports", "Data sources"}, Texts(Node(Path.GetFileName(mvarFolder))))

            AnswerMessage("Yes")
            ' The Yes answer was armed just before the click, for the removal's confirmation.
            ClickMenu(Node(Path.GetFileName(mvarFolder)), "Remove Solution")
            Assert.DoesNotContain(Path.GetFileName(mvarFolder), mvarWindow.SolutionSource.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            ' The workspace file keeps the other solutions' locations (it wrote the type name in their place).
            Assert.DoesNotContain(mvarFolder, File.ReadAllText(MyConfig))
            ' The first remaining solution's location must still be written in the file.
            Assert.Contains(mvarWindow.SolutionClient.Solutions(0).DisplayLocation, File.ReadAllText(MyConfig))
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub TheReportsFolderMenusActOnTheFilesOnDisk()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            Dim MyReports As String = Path.Combine(mvarFolder, "Reports")

            ' Answers the folder dialog with the name Made before New Folder opens it.
            AnswerDialog(Of DialogFolder)("txtName", "Made")
            ClickMenu(Node(MyName, "Reports"), "New", "New Folder...")
            Assert.True(Directory.Exists(Path.Combine(MyReports, "Made")))
            Assert.Contains("Made", Texts(Node(MyName, "Reports")))
            ' The first subfolder made in a folder not opened yet shows once.
            AnswerDialog(Of DialogFolder)("txtName", "Inner")
            ' Made is taken from the Reports node's children without being expanded, so it has not
            ' been opened when Inner is made.
            ClickMenu(Node(MyName, "Reports").Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Made"), "New", "New Folder...")
            Assert.Equal({"Inner"}, Texts(Node(MyName, "Reports", "Made")))

            ClickMenu(Node(MyName, "Reports", "Sub"), "Rename")
            AnswerMessage("OK")
            ' A blank label shows a message, answered OK, and the folder keeps its name. The node
            ' must still be editing, since TypeLabel asserts it again.
            TypeLabel(Node(MyName, "Reports", "Sub"), " ")
            Assert.True(Directory.Exists(Path.Combine(MyReports, "Sub")))
            TypeLabel(Node(MyName, "Reports", "Sub"), "Renamed")
            ' Renaming the folder carries its report along on disk.
            Assert.True(File.Exists(Path.Combine(MyReports, "Renamed", "Saved.Cydalio")))

            ' A cut file and a cut folder move: each goes from its old place, on disk and in the tree.
            ClickMenu(Node(MyName, "Reports", "Renamed", "Saved"), "Cut")
            ' a Refresh between the cut and the paste gives the folder, its list and its nodes new objects
            ClickMenu(Node(MyName, "Reports"), "Refresh")
            ' After Refresh, the cut file still shows in its old folder until the paste.
            Assert.Equal({"Saved"}, Texts(Node(MyName, "Reports", "Renamed")))
            ClickMenu(Node(MyName, "Reports", "Made"), "Paste")
            Assert.True(File.Exists(Path.Combine(MyReports, "Made", "Saved.Cydalio")))
            Assert.False(File.Exists(Path.Combine(MyReports, "Renamed", "Saved.Cydalio")))
            Assert.Equal({"Inner", "Saved"}, Texts(Node(MyName, "Reports", "Made")))
            Assert.Empty(Texts(Node(MyName, "Reports", "Renamed")))
            ' The folder object behind the node has also lost the file, not only the tree.
            Assert.Empty(CType(Node(MyName, "Reports", "Renamed").Tag, SolutionFolder).SolutionFiles)
            ClickMenu(Node(MyName, "Reports", "Made", "Inner"), "Cut")
            ClickMenu(Node(MyName, "Reports", "Renamed"), "Paste")
            ' The cut folder is gone from its old place on disk.
            Assert.False(Directory.Exists(Path.Combine(MyReports, "Made", "Inner")))
            Assert.Equal({"Saved"}, Texts(Node(MyName, "Reports", "Made")))
            Assert.Equal({"Inner"}, Texts(Node(MyName, "Reports", "Renamed")))
            ' The folder that had no subfolders lists it once (Save's location tree reads that list).
            Assert.Single(CType(Node(MyName, "Reports", "Renamed").Tag, SolutionFolder).SolutionFolders)

            ' Properties shows the file's name, location, size and last change.
            Dim MyProperties As String = Nothing
            ' The message text is read from the box's private field and the box is closed without
            ' a button.
            WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                         MyProperties = CStr(f.GetType.GetField("msgbox_text", All).GetValue(f))
                                                                         f.Close()
                                                                     End Sub)
            ClickMenu(Node(MyName, "Reports", "Made", "Saved"), "Properties")
            Dim MyInfo As New FileInfo(Path.Combine(MyReports, "Made", "Saved.Cydalio"))
            ' The size uses the N0 format, and the date uses LastWriteTime's default ToString.
            Assert.Equal("Name: Saved" & Environment.NewLine & "Location: " & MyInfo.DirectoryName & Environment.NewLine & "Size: " & MyInfo.Length.ToString("N0") & " bytes" &
                         Environment.NewLine & "Last change: " & MyInfo.LastWriteTime.ToString(), MyProperties)

            ' Yes is armed to confirm the deletion.
            AnswerMessage("Yes")
            ClickMenu(Node(MyName, "Reports", "Made", "Saved"), "Delete")
            Assert.False(File.Exists(Path.Combine(MyReports, "Made", "Saved.Cydalio")))
            Assert.Empty(Texts(Node(MyName, "Reports", "Made")))

            ' A folder made on disk outside the explorer appears only after Refresh.
            Directory.CreateDirectory(Path.Combine(MyReports, "OnDisk"))
            ClickMenu(Node(MyName, "Reports"), "Refresh")
            Assert.Contains("OnDisk", Texts(Node(MyName, "Reports")))
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub AReportExecutesInTheWindowOrANewOneAndTheRecentListReopensIt()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            Dim MyTabs As C1.Win.C1Command.C1DockingTab = Tabs()
            ' Copies the saved report into the root of Reports.
            ClickMenu(Node(MyName, "Reports", "Sub", "Saved"), "Copy")
            ClickMenu(Node(MyName, "Reports"), "Paste")
            ' The new window's title is the report's name, which is how it is found below.
            ClickMenu(Node(MyName, "Reports", "Saved"), "Execute (New Window )")
            Dim MyNewWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single(Function(w) w.Visible AndAlso w.Text = "Saved")
            Wait()
            ' The new window runs the report's pivot as the main window does, and its status ends cleared.
            Dim MyNewRows As String() = Rows(MyNewWindow.PivotTable)
            ' The status label is read through a non-public property and must be empty after the
            ' run.
            Assert.Equal(String.Empty, CType(GetType(PowerWindow).GetProperty("SBPanelStatus", All).GetValue(MyNewWindow), C1.Win.C1Ribbon.RibbonLabel).Text)

            ClickMenu(Node(MyName, "Reports", "Saved"), "Execute")
            Wait()
            ' The main window must show the same pivot, cell for cell, as the new window.
            Assert.Equal(Rows(mvarWindow.PivotTable), MyNewRows)
            Assert.True(MyNewRows.Length > 1)
            Dim MyPath As String = Path.Combine(mvarFolder, "Reports", "Saved.Cydalio")
            ' Backslashes are turned into slashes before comparing with MyPath.
            Assert.Equal(MyPath, mvarWindow.CurrentDocument.SolutionFile.FullName.Replace("\", "/"))

            ' The application menu lists the report; once its tab is closed, a click opens it again.
            Dim MyRecent As C1.Win.C1Ribbon.RibbonItem = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single().ApplicationMenu.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.ToolTip IsNot Nothing AndAlso i.ToolTip.Replace("\", "/") = MyPath)
            MyTabs.TabPages.Remove(MyTabs.SelectedTab)
            ' The count is taken after closing the tab, so reopening must add exactly one tab.
            Dim MyCount As Integer = MyTabs.TabPages.Count
            MyRecent.PerformClick()
            Assert.Equal(MyCount + 1, MyTabs.TabPages.Count)
            Assert.Equal(MyPath, mvarWindow.CurrentDocument.SolutionFile.FullName.Replace("\", "/"))

            ' Cut and pasted into its own folder, the report stays as it is; pasted into another while it is open, it is
            ' closed first (the user told, as Delete tells), so nothing writes it back to its old place.
            ClickMenu(Node(MyName, "Reports", "Saved"), "Cut")
            ClickMenu(Node(MyName, "Reports"), "Paste")
            ' Pasting into its own folder leaves the report as the folder's only file.
            Assert.Equal({MyPath}, Directory.GetFiles(Path.Combine(mvarFolder, "Reports")))
            ' Yes answers the message that the open report will be closed.
            AnswerMessage("Yes")
            ClickMenu(Node(MyName, "Reports", "Sub"), "Paste")
            ' The open report's tab is closed by the paste, so the count is back to where it was
            ' before the reopen.
            Assert.Equal(MyCount, MyTabs.TabPages.Count)
            Assert.False(File.Exists(MyPath))
            ' Sub already holds Saved, so the pasted report arrives as Copy of Saved.
            Assert.Equal({"Saved", "Copy of Saved"}, Texts(Node(MyName, "Reports", "Sub")))
        Finally
            ' Disposes every PowerWindow, including the one Execute (New Window ) opened.
            For Each MyWindow As PowerWindow In Application.OpenForms.OfType(Of PowerWindow)().ToList()
                MyWindow.Dispose()
            Next
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub AStartUpReportOpensAtTheNextStart()
        ' The start page XML is kept and restored in Finally, so the start-up report does not
        ' remain for later tests.
        Dim MyPage As String = mvarWindow.SolutionClient.StartPageInnerXML
        Try
            OpenSolution()
            Dim MyFile As SolutionFile = CType(Node(Path.GetFileName(mvarFolder), "Reports", "Sub", "Saved").Tag, SolutionFile)
            ' The report dragged from the explorer (the data object its ItemDrag makes) over the start page's "Start up reports" and dropped.
            Dim MyContainer As Control = FindAll(Of Cydalio.Win.Controls.StartPageContainer)(mvarWindow).Single()
            Dim MyNode As Cydalio.Win.Controls.StartPageNode = FindAll(Of StartPageExplorer)(mvarWindow).Single().StartPageLevels.Cast(Of Cydalio.Win.Controls.StartPageLevel)().SelectMany(Function(l) l.StartPageNodes.Cast(Of Cydalio.Win.Controls.StartPageNode)()).Single(Function(n) n.Caption = "Start up reports")
            Dim MyPoint As Drawing.Point = MyContainer.PointToScreen(New Drawing.Point(MyNode.Bounds.X + 5, MyNode.Bounds.Y + 5))
            Dim MyData As New DataObject()
            MyData.SetData(GetType(SolutionFile), MyFile)
            Dim MyDrag As New DragEventArgs(MyData, 0, MyPoint.X, MyPoint.Y, DragDropEffects.Copy, DragDropEffects.None)
            ' OnDragOver runs through reflection and must set the effect to Copy, so the drop is
            ' accepted.
            GetType(Control).GetMethod("OnDragOver", All).Invoke(MyContainer, {MyDrag})
            Assert.Equal(DragDropEffects.Copy, MyDrag.Effect)
            GetType(Control).GetMethod("OnDragDrop", All).Invoke(MyContainer, {MyDrag})
            ' After the drop, the start-up level lists the report.
            Assert.Contains("Saved", MyNode.StartPageLevel.StartPageNodes.Cast(Of Cydalio.Win.Controls.StartPageNode)().Select(Function(n) n.Caption))

            ' A new instance must open the start-up report as a tab at its start.
            Using MyNext As PowerPanels = PowerPanels.CreateInstance(New String() {}, Cydalio.Common.Constants.LicenseEnum.ClearView_Professional)
                MyNext.Show()
                Wait()
                Assert.Contains("Saved", FindAll(Of C1.Win.C1Command.C1DockingTab)(MyNext).Single(Function(t) t.Name = "DockingTabFill").TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
                MyNext.Hide()
            End Using
        Finally
            mvarWindow.SolutionClient.AddStartPage(MyPage)
            Unregister(mvarFolder)
        End Try
    End Sub

    ''' <summary>
    ''' A report or a folder pasted on a folder the tree has not opened yet (after Refresh) is listed there with
    ''' what the folder held.
    ''' </summary>
    <Fact>
    Public Sub APasteOnAFolderNotOpenedYetListsItWithWhatTheFolderHeld()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            For Each MyFolder As String In {"Alpha", "Beta"}
                Directory.CreateDirectory(Path.Combine(mvarFolder, "Reports", MyFolder))
                File.Copy(Path.Combine(mvarFolder, "Reports", "Sub", "Saved.Cydalio"), Path.Combine(mvarFolder, "Reports", MyFolder, "Held.Cydalio"))
            Next
            ' Refresh gives Reports new child nodes that have not been opened yet.
            ClickMenu(Node(MyName, "Reports"), "Refresh")
            ' Takes a child of Reports without expanding it, so each paste targets a folder that
            ' has not been opened.
            Dim MyClosed As Func(Of String, TreeNode) = Function(MyText) Node(MyName, "Reports").Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = MyText)

            ClickMenu(Node(MyName, "Reports", "Sub", "Saved"), "Copy")
            ClickMenu(MyClosed("Alpha"), "Paste")
            ClickMenu(MyClosed("Sub"), "Copy")
            ClickMenu(MyClosed("Beta"), "Paste")

            ' The file the folder already held is listed before the pasted one.
            Assert.Equal({"Held", "Saved"}, Texts(Node(MyName, "Reports", "Alpha")))
            ' The pasted folder is listed before the file the folder held.
            Assert.Equal({"Sub", "Held"}, Texts(Node(MyName, "Reports", "Beta")))
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub ADataSourceScanFindsTheReportOnItAndItsDialogIsAccepted()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            Dim MyFound As String = Nothing
            Dim MyAccepted As Boolean = False
            WhenShown(Function(f) TypeOf f Is FormScanDataSourceObjects,
                      Sub(f)
                          Dim MyBar As C1.Win.C1Ribbon.C1StatusBar = FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(f).Single()
                          Dim MyButton = Function(MyText As String) MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = MyText)
                          ' Scans, reads the count of found objects, presses OK and records
                          ' DialogOk. Cancel is pressed only if the form is still visible, so the
                          ' dialog never stays open and blocks the test.
                          CType(FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(f).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "ButtonScan"), C1.Win.C1InputPanel.InputButton).PerformClick()
                          MyFound = MyBar.LeftPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "RLFoundObjects").Text
                          MyButton("ButtonOK").PerformClick()
                          MyAccepted = CType(f, FormScanDataSourceObjects).DialogOk
                          If f.Visible Then MyButton("ButtonCancel").PerformClick()
                      End Sub)
            ClickMenu(Node(MyName, "Data sources", "Sales"), "Tools", "Scan Data Source Objects...")
            Assert.Equal("1 object(s) found", MyFound)
            Assert.True(MyAccepted)
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

    <Fact>
    Public Sub AServerAddedOrADataSourcePastedIsListedAtOnce()
        Try
            OpenSolution()
            Dim MyName As String = Path.GetFileName(mvarFolder)
            WhenShown(Function(f) TypeOf f Is Cydalio.Win.Connection.DialogCubeConnection,
                      Sub(f)
                          Dim MyPanel As C1.Win.C1InputPanel.C1InputPanel = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(f).Single()
                          Dim MyItem = Function(MyText As String) MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = MyText)
                          MyItem("CboServers").Text = "SampleCube.xml"
                          CType(MyItem("ButtonConnect"), C1.Win.C1InputPanel.InputButton).PerformClick()
                          Dim MyCubes As C1.Win.C1InputPanel.InputComboBox = CType(MyItem("cboCubes"), C1.Win.C1InputPanel.InputComboBox)
                          ' The Sales cube is chosen by the index of its option in the combo.
                          MyCubes.SelectedIndex = MyCubes.Items.IndexOf(MyCubes.Items.OfType(Of C1.Win.C1InputPanel.InputOption)().Single(Function(o) o.Text = "Sales"))
                          MyItem("txtDSName").Text = "Added"
                          MyItem("txtDatabaseName").Text = "Sales Sample"
                          MyItem("txtCubeName").Text = "Sales"
                          FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(f).Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                      End Sub)
            ClickMenu(Node(MyName, "Data sources"), "Add Server", "Microsoft Analysis Server...")
            Assert.Equal({"Sales", "Added"}, Texts(Node(MyName, "Data sources")))

            ClickMenu(Node(MyName, "Data sources", "Sales"), "Copy")
            ClickMenu(Node(MyName, "Data sources"), "Paste")
            ' The pasted copy takes the name Sales 1 rather than duplicating Sales.
            Assert.Equal({"Sales", "Added", "Sales 1"}, Texts(Node(MyName, "Data sources")))
        Finally
            Unregister(mvarFolder)
        End Try
    End Sub

End Class
