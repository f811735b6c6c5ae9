Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' What the tests of the cube data source and its pivot report share: the Solutions explorer's menus, a modal dialog
''' driven while it is open, and the sample cube registered from the window as a new user does it (solution node, Add
''' Server, Microsoft Analysis Server, the cube connection dialog), under a name of its own, unregistered at the end.
''' </summary>
Public MustInherit Class CubeWindowTests
    Inherits SampleWindowTests

    Protected ReadOnly mvarSourceName As String = "Sales " & Guid.NewGuid.ToString("N").Substring(0, 8)

    Protected Function Explorer() As SolutionSource
        Return FindAll(Of SolutionSource)(mvarWindow).Single()
    End Function

    Protected Shared Function FindNode(ByVal MyNodes As TreeNodeCollection, ByVal MyMatch As Func(Of TreeNode, Boolean)) As TreeNode
        For Each MyNode As TreeNode In MyNodes
            If MyMatch(MyNode) Then Return MyNode
            Dim MyFound As TreeNode = FindNode(MyNode.Nodes, MyMatch)
            If MyFound IsNot Nothing Then Return MyFound
        Next
        Return Nothing
    End Function

    ''' <summary>Right-clicks the explorer's node and gives the menu item of that text in the menu it opens (or in the item's submenu).</summary>
    Protected Function ExplorerMenu(ByVal MyNode As TreeNode, ByVal ParamArray MyTexts As String()) As ToolStripMenuItem
        Dim MyExplorer As SolutionSource = Explorer()
        Raise(MyExplorer, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Right, 1, 2, 2))
        Dim MyMenu As ContextMenuStrip = CType(Member(MyExplorer, "PopupMenu"), ContextMenuStrip)
        MyMenu.Close()
        Dim MyItems As ToolStripItemCollection = MyMenu.Items
        Dim MyItem As ToolStripMenuItem = Nothing
        For Each MyText As String In MyTexts
            MyItem = MyItems.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text.StartsWith(MyText))
            MyItems = MyItem.DropDownItems
        Next
        Return MyItem
    End Function

    Private mvarDialogError As Exception

    ''' <summary>Runs MyWork on the open form of type T once it is shown (a modal dialog a later click opens).</summary>
    Protected Sub WhenShown(Of T As Form)(ByVal MyWork As Action(Of T))
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As T = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                     If MyDialog Is Nothing Then Exit Sub
                                     MyTimer.Dispose()
                                     Try
                                         MyWork(MyDialog)
                                     Catch ex As Exception
                                         If mvarDialogError Is Nothing Then mvarDialogError = ex
                                         MyDialog.Close()
                                     End Try
                                 End Sub
        MyTimer.Start()
    End Sub

    ''' <summary>Clicks (MyClick opens a modal dialog) and runs MyWork on the open form of type T while it is shown.</summary>
    Protected Sub WithDialog(Of T As Form)(ByVal MyClick As Action, ByVal MyWork As Action(Of T))
        mvarDialogError = Nothing
        WhenShown(MyWork)
        MyClick()
        If mvarDialogError IsNot Nothing Then Throw New Exception(mvarDialogError.Message, mvarDialogError)
    End Sub

    ''' <summary>The current pivot table's rows, each its cells' texts joined by |.</summary>
    Protected Function Cells() As String()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    ''' <summary>A control, menu item or value an object holds under this name, whatever its access.</summary>
    Protected Shared Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        Const MyFlags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim MyType As Type = MyObject.GetType()
        Do While MyType IsNot Nothing
            Dim MyProperty As Reflection.PropertyInfo = MyType.GetProperty(MyName, MyFlags Or Reflection.BindingFlags.DeclaredOnly)
            If MyProperty IsNot Nothing Then Return MyProperty.GetValue(MyObject, Nothing)
            Dim MyField As Reflection.FieldInfo = MyType.GetField(MyName, MyFlags)
            If MyField IsNot Nothing Then Return MyField.GetValue(MyObject)
            MyType = MyType.BaseType
        Loop
        Throw New MissingMemberException(MyObject.GetType().Name, MyName)
    End Function

    ''' <summary>Calls a control's On... event raiser, as the user's mouse or drag does.</summary>
    Protected Shared Sub Raise(ByVal MyControl As Control, ByVal MyName As String, ByVal MyArgs As EventArgs)
        Dim MyType As Type = MyControl.GetType()
        Dim MyMethod As Reflection.MethodInfo = Nothing
        Do While MyMethod Is Nothing
            MyMethod = MyType.GetMethod(MyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly, Nothing, New Type() {MyArgs.GetType()}, Nothing)
            MyType = MyType.BaseType
        Loop
        MyMethod.Invoke(MyControl, New Object() {MyArgs})
    End Sub

    Protected Shared Function DialogItem(ByVal MyDialog As Form, ByVal MyName As String) As InputComponent
        Return FindAll(Of C1InputPanel)(MyDialog).Single().Items.Cast(Of InputComponent)().Single(Function(i) i.Name = MyName)
    End Function

    Protected Shared Function StatusButton(ByVal MyDialog As Form, ByVal MyName As String) As C1.Win.C1Ribbon.RibbonButton
        Dim MyBar As C1.Win.C1Ribbon.C1StatusBar = FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(MyDialog).Single()
        Return MyBar.RightPaneItems.OfType(Of C1.Win.C1Ribbon.RibbonButton)().Single(Function(b) b.Name = MyName)
    End Function

    ''' <summary>The cube connection dialog: types the server, connects, picks the cube Sales, names the source; gives whether OK is enabled and clicks it then.</summary>
    Protected Shared Function ConnectCube(ByVal MyDialog As Cydalio.Win.Connection.DialogCubeConnection, ByVal MyServer As String, ByVal MyName As String) As Boolean
        DialogItem(MyDialog, "CboServers").Text = MyServer
        CType(DialogItem(MyDialog, "ButtonConnect"), InputButton).PerformClick()
        Dim MyCubes As InputComboBox = CType(DialogItem(MyDialog, "cboCubes"), InputComboBox)
        Dim MyCube As InputOption = MyCubes.Items.OfType(Of InputOption)().FirstOrDefault(Function(o) o.Text = "Sales")
        If MyCube IsNot Nothing Then MyCubes.SelectedIndex = MyCubes.Items.IndexOf(MyCube)
        DialogItem(MyDialog, "txtDSName").Text = MyName
        Dim MyOK As C1.Win.C1Ribbon.RibbonButton = StatusButton(MyDialog, "ButtonOK")
        If Not MyOK.Enabled Then
            MyDialog.Close()
            Return False
        End If
        MyOK.PerformClick()
        Return True
    End Function

    Protected Function PersonalSolution() As Solution
        Return CType(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution).Tag, Solution)
    End Function

    ''' <summary>Registers the sample cube from the explorer's Add Server menu; gives the new data source.</summary>
    Protected Function RegisterSampleCube() As DataSource
        mvarWindow.Show()
        Dim MyMenu As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution), "Add Server", "Microsoft Analysis Server")
        WithDialog(Of Cydalio.Win.Connection.DialogCubeConnection)(AddressOf MyMenu.PerformClick, Sub(d) Assert.True(ConnectCube(d, "SampleCube.xml", mvarSourceName)))
        Return PersonalSolution().DataSourceClient.DataSources.Cast(Of DataSource)().Single(Function(s) s.DisplayName = mvarSourceName)
    End Function

    ''' <summary>Picks the browser's node of that text and clicks the item of that text in the add-to menu it offers.</summary>
    Protected Shared Sub AddTo(ByVal MyBrowser As DimOlapReport, ByVal MyNode As String, ByVal MyMenu As String, ByVal MyItem As String)
        MyBrowser.SelectedNode = FindNode(MyBrowser.Nodes, Function(n) n.Text = MyNode)
        CType(Member(MyBrowser, MyMenu), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = MyItem).PerformClick()
    End Sub

    ''' <summary>Drags the browser's node of that text onto the list, as the browser's drag hands it over.</summary>
    Protected Shared Sub Drag(ByVal MyBrowser As DimOlapReport, ByVal MyNode As String, ByVal MyList As DataOlapReport)
        Dim MyTreeNode As TreeNode = FindNode(MyBrowser.Nodes, Function(n) n.Text = MyNode)
        MyBrowser.SelectedNode = MyTreeNode
        Dim MyData As New DataObject()
        MyData.SetData(MyTreeNode.Tag.GetType(), MyTreeNode.Tag)
        Dim MyDrop As New DragEventArgs(MyData, 0, 5, 5, DragDropEffects.Copy, DragDropEffects.None)
        Raise(MyList, "OnDragOver", MyDrop)
        Assert.Equal(DragDropEffects.Copy, MyDrop.Effect)
        Raise(MyList, "OnDragDrop", MyDrop)
    End Sub

    Protected Sub Design(ByVal MyDesigner As PowerMDXDesigner)
        Design(MyDesigner, New String() {"Category"})
    End Sub

    Private Sub Design(ByVal MyDesigner As PowerMDXDesigner, ByVal MyRows As String())
        Dim MyBrowsers As List(Of DimOlapReport) = FindAll(Of DimOlapReport)(MyDesigner)
        Dim MyLists As List(Of DataOlapReport) = FindAll(Of DataOlapReport)(MyDesigner)
        AddTo(MyBrowsers(1), "Sales Amount", "MenuAddToColumns", "Sales Amount")
        Drag(MyBrowsers(1), "Quantity", MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.ColumnData))
        For Each MyRow As String In MyRows
            AddTo(MyBrowsers(0), MyRow, "MenuAddToRows", MyRow)
        Next
        Assert.Equal(MyRows, MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.RowData).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        CType(Member(MyDesigner, "ButtonOK"), RibbonButton).PerformClick()
    End Sub

    ''' <summary>
    ''' Registers the sample cube and designs from New Report Olap a pivot of Sales Amount (by the add-to menu) and
    ''' Quantity (dragged) by product category (by the add-to menu), accepted into a new report of the window;
    ''' the other levels given are added to the rows after it.
    ''' </summary>
    Protected Sub DesignSamplePivot(ByVal ParamArray MyMoreRows As String())
        RegisterSampleCube()
        Dim MyNewReport As RibbonButton = CType(Member(mvarWindow, "RBNewReportOlap1"), RibbonButton)
        WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyNewReport.PerformClick,
            Sub(d)
                Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                WhenShown(Of PowerMDXDesigner)(Sub(MyDesigner) Design(MyDesigner, New String() {"Category"}.Concat(MyMoreRows).ToArray()))
                CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
            End Sub)
        Wait()
    End Sub

    ''' <summary>
    ''' Saves the window's report with Save, named after the source, into the personal solution's first folder, and closes
    ''' it (unless MyClose is False); gives the search of the report's node in the Solutions explorer.
    ''' </summary>
    Protected Function SaveAndClose(Optional ByVal MyClose As Boolean = True) As Func(Of TreeNode)
        WithDialog(Of DialogSave)(AddressOf CType(Member(mvarWindow, "RBSave"), RibbonButton).PerformClick,
            Sub(d)
                Member(d, "txtName").Text = mvarSourceName
                Dim MySolution As TreeNode = FindNode(d.tvLocation.Nodes, Function(n) n.Tag Is PersonalSolution())
                MySolution.Expand()
                Raise(d.tvLocation, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(MySolution.Nodes.Cast(Of TreeNode)().First(Function(n) TypeOf n.Tag Is SolutionFolder), MouseButtons.Left, 1, 2, 2))
                Member(d, "ButtonOK").PerformClick()
            End Sub)
        If MyClose Then CType(Member(mvarWindow, "RBCloseActiveDocument"), RibbonButton).PerformClick()
        Return Function() FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is SolutionFile AndAlso n.Text = mvarSourceName)
    End Function

    ''' <summary>Clicks the window's button of that name and picks the registered source in the dialog it opens; MyWork runs on the form of type T that follows.</summary>
    Protected Sub OpenOnSource(Of T As Form)(ByVal MyButton As String, ByVal MyWork As Action(Of T))
        RegisterSampleCube()
        Dim MyNew As RibbonButton = CType(Member(mvarWindow, MyButton), RibbonButton)
        WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyNew.PerformClick,
            Sub(d)
                Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                WhenShown(Of T)(Sub(f)
                                    Try
                                        MyWork(f)
                                    Finally
                                        f.Close()
                                    End Try
                                End Sub)
                CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
            End Sub)
        Wait()
    End Sub

    ''' <summary>Removes the registered sources (named from mvarSourceName) from the personal solution, as the test found it.</summary>
    Protected Sub Unregister()
        Dim MyClient As DataSourceClient = PersonalSolution().DataSourceClient
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        For Each MySource As DataSource In MyClient.DataSources.Cast(Of DataSource)().Where(Function(s) s.DisplayName.StartsWith(mvarSourceName)).ToList()
            MyClient.UnRegisterDatasource(MySource, MyError)
        Next
    End Sub

End Class

''' <summary>
''' Registering the cube from the Solutions explorer: a server that serves no cube lists nothing and saves no source;
''' the sample cube's server lists its database and cube, OK saves the source with both, and it shows under the
''' solution's Data sources.
''' </summary>
Public Class CubeRegistrationTests
    Inherits CubeWindowTests

    <Fact>
    Public Sub TheCubeRegistersFromTheDialogAndShowsUnderDataSources()
        Try
            mvarWindow.Show()
            Dim MyMenu As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution), "Add Server", "Microsoft Analysis Server")
            Dim MyCount As Integer = PersonalSolution().DataSourceClient.DataSources.Count
            WithDialog(Of Cydalio.Win.Connection.DialogCubeConnection)(AddressOf MyMenu.PerformClick, Sub(d) Assert.False(ConnectCube(d, "NoSuchServer", mvarSourceName)))
            Assert.Equal(MyCount, PersonalSolution().DataSourceClient.DataSources.Count)

            Dim MySource As DataSource = RegisterSampleCube()
            Assert.Equal("Sales Sample", MySource.DatabaseName)
            Assert.Equal("Sales", MySource.CubeName)
            Dim MyNode As TreeNode = FindNode(Explorer().Nodes, Function(n) n.Tag Is MySource)
            Assert.Equal(mvarSourceName, MyNode.Text)
            Assert.IsType(Of DataSourceClient)(MyNode.Parent.Tag)
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' A data source's Change Data Source: its Find boxes show the source, and with a second source picked to replace it the
    ''' Replace boxes show that; Scan lists the panel of the report saved in this session on it ticked, its box unticked and
    ''' ticked again turns Accept off and on, and Accept rewrites the report onto the second source, which the report executed
    ''' from the explorer runs on.
    ''' </summary>
    <Fact>
    Public Sub ChangeDataSourceMovesASavedReportOntoTheSecondSource()
        Dim MyPath As String = Nothing
        Try
            DesignSamplePivot()
            Dim MyCells As String() = Cells()
            Dim MyReport As Func(Of TreeNode) = SaveAndClose()
            MyPath = CType(MyReport().Tag, SolutionFile).FullName
            Dim MyAdd As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution), "Add Server", "Microsoft Analysis Server")
            WithDialog(Of Cydalio.Win.Connection.DialogCubeConnection)(AddressOf MyAdd.PerformClick, Sub(d) Assert.True(ConnectCube(d, "SampleCube.xml", mvarSourceName & " 2")))

            Dim MySourceNode As TreeNode = FindNode(Explorer().Nodes, Function(n) n.Text = mvarSourceName AndAlso TypeOf n.Tag Is DataSource)
            Dim MySource As DataSource = CType(MySourceNode.Tag, DataSource)
            Dim MyChange As ToolStripMenuItem = ExplorerMenu(MySourceNode, "Tools", "Change Data Source")
            Dim MyTicked As Boolean = False
            WithDialog(Of FormChangeDataSource)(AddressOf MyChange.PerformClick,
                Sub(d)
                    ' the Find boxes show the source's server, database and cube; the Replace boxes the second's (the same cube) after Replace
                    Dim MyBoxes As Func(Of String, String()) = Function(MyGroup) {"Server", "Database", "Cube"}.Select(Function(b) CType(DialogItem(d, "TextBox" & MyGroup & b), HostTextBox).TextBox.Text).ToArray()
                    Assert.Equal({MySource.ServerName, MySource.DatabaseName, MySource.CubeName}, MyBoxes("Find"))
                    WhenShown(Of Cydalio.Win.Connection.DialogSelectDataSource)(
                        Sub(p)
                            Dim MyList As ListView = CType(Member(p, "lvSelectDataSource"), ListView)
                            Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName & " 2").Bounds
                            Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                            CType(Member(p, "ButtonOK"), RibbonButton).PerformClick()
                        End Sub)
                    CType(DialogItem(d, "ButtonReplaceConnection"), InputButton).PerformClick()
                    Assert.Equal({MySource.ServerName, MySource.DatabaseName, MySource.CubeName}, MyBoxes("Replace"))
                    CType(DialogItem(d, "ButtonScan"), InputButton).PerformClick()
                    Dim MyTree As TreeView = CType(Member(d, "HsTreeView"), HostTreeView).TreeView
                    Dim MyFile As TreeNode = FindNode(MyTree.Nodes, Function(n) n.Text = mvarSourceName)
                    Dim MyPanel As TreeNode = MyFile.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Checked AndAlso TypeOf n.Tag Is ReportPanelType)
                    MyTicked = MyPanel IsNot Nothing
                    ' the tree shows check boxes: a click on the panel's unticks it and turns Accept off, another ticks it again
                    Assert.True(MyTree.CheckBoxes)
                    For Each MyOn As Boolean In {False, True}
                        Raise(MyTree, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyPanel.Bounds.Left + 10 - MyTree.Indent - If(MyTree.ImageList Is Nothing, 0, MyTree.ImageList.ImageSize.Width + 3), MyPanel.Bounds.Top + 2, 0))
                        Assert.Equal({MyOn, MyOn}, {MyPanel.Checked, StatusButton(d, "ButtonOK").Enabled})
                    Next
                    StatusButton(d, "ButtonOK").PerformClick()
                End Sub)
            Assert.True(MyTicked)

            ExplorerMenu(MyReport(), "Execute").PerformClick()
            Wait()
            Assert.Equal(mvarSourceName & " 2", mvarWindow.PivotTable.QueryDataSource.DisplayName)
            Assert.Equal(MyCells, Cells())
        Finally
            If MyPath IsNot Nothing Then IO.File.Delete(MyPath)
            Unregister()
        End Try
    End Sub

End Class
