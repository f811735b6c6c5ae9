Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports PowerPanels.Repositories
Imports Xunit

''' <summary>
''' The repository on the SQL Server stand-in (stubs/SqlServer, started by .ci/run), as the main window's Repositories
''' explorer and ribbon reach it: connect with the README's login (admin), report groups, publish and open, share, and
''' the administration window's user groups and users. Each modal dialog is filled and accepted once it shows.
''' </summary>
Public Class RepositoryTests
    Inherits CubeWindowTests

    Private ReadOnly mvarName As String = Guid.NewGuid.ToString("N").Substring(0, 8)

    ' The repositories earlier tests registered (the same database under other names) are unregistered from the
    ' explorer first: expanded while a new subgroup's parent is looked up by name, they would hold its groups too.
    Public Sub New()
        For Each MyNode As TreeNode In Explorer.Nodes.Cast(Of TreeNode).ToList()
            MenuClick(MyNode, "UnRegister")
        Next
    End Sub

    ' Runs MyAction on the first shown form whose type name holds MyTypeName, from the dialog's own message loop.
    Friend Shared Sub OnDialog(ByVal MyTypeName As String, ByVal MyAction As Action(Of Form))
        Dim MyTimer As New Timer With {.Interval = 50}
        mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyForm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType.Name.Contains(MyTypeName))
                                     If MyForm Is Nothing Then Exit Sub
                                     MyTimer.Stop()
                                     MyAction(MyForm)
                                 End Sub
        MyTimer.Start()
    End Sub

    Private Shared Shadows Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        Return SqlServerTests.Member(MyObject, MyName)
    End Function

    Private Shadows ReadOnly Property Explorer As TreeView
        Get
            Return CType(Member(mvarWindow, "RepositoriesSource"), TreeView)
        End Get
    End Property

    Private mvarRegisterEnabled As Boolean
    ' The name box after Connect, then after the pick of the database.
    Private mvarNames As List(Of String)

    ' The ribbon's Connect: the connection dialog with the login typed in; the explorer's node of the repository.
    Private Function Connect(ByVal MyPassword As String) As TreeNode
        mvarWindow.Show()
        OnDialog("FormConnectToRepository", Sub(f)
                                                 Member(f, "textBoxServer").Text = "localhost"
                                                 Member(f, "RBStandardLogon").Checked = True
                                                 ' The login is typed into its boxes with the keyboard (xdotool), as a user does.
                                                 For Each MyLogin As String() In {({"textBoxUserName", "admin"}), ({"textBoxPassword", MyPassword})}
                                                     Dim MyBox As Control = CType(Member(Member(f, MyLogin(0)), "Control"), Control)
                                                     DashboardTests.MouseClick(MyBox.Parent, MyBox.Bounds, 1)
                                                     Process.Start("xdotool", "type " & MyLogin(1)).WaitForExit()
                                                 Next
                                                 Wait()
                                                 Member(f, "ButtonSelectDatabase").PerformClick()
                                                 ' The user opens the database list and picks PowerPanelsRepository with real clicks (xdotool).
                                                 mvarNames = New List(Of String) From {CStr(Member(f, "txtDSName").Text)}
                                                 Dim MyList As ComboBox = CType(Member(Member(f, "CboDatabases"), "Control"), ComboBox)
                                                 Dim MyIndex As Integer = MyList.FindStringExact("PowerPanelsRepository")
                                                 If MyIndex >= 0 Then
                                                     DashboardTests.MouseClick(MyList, New Drawing.Rectangle(MyList.Width - 16, 0, 16, MyList.Height), 1)
                                                     DashboardTests.MouseClick(MyList, New Drawing.Rectangle(0, MyList.Height + 2 + MyIndex * MyList.ItemHeight, 60, MyList.ItemHeight), 1)
                                                     mvarNames.Add(CStr(Member(f, "txtDSName").Text))
                                                 End If
                                                 Member(f, "txtDSName").Text = "Repository " & mvarName
                                                 ' A wrong login lists no database, so Register stays disabled: the user cancels.
                                                 mvarRegisterEnabled = CBool(Member(f, "ButtonOK").Enabled)
                                                 Member(f, If(mvarRegisterEnabled, "ButtonOK", "ButtonCancel")).PerformClick()
                                             End Sub)
        Member(mvarWindow, "RBRepositoryConnect").PerformClick()
        Return Explorer.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Repository " & mvarName)
    End Function

    ' A right click on the node, then the click of its menu item (the explorer's, or the administration window's users).
    Private Sub MenuClick(ByVal MyNode As TreeNode, ByVal MyText As String)
        MyNode.TreeView.GetType.GetMethod("Me_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyNode.TreeView,
            New Object() {MyNode.TreeView, New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Right, 1, 1, 1)})
        CType(Member(MyNode.TreeView, "PopupMenu"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith(MyText)).PerformClick()
    End Sub

    Private Sub NewGroup(ByVal MyNode As TreeNode, ByVal MyGroupName As String)
        OnDialog("FormRepositoryReportGroup", Sub(f)
                                                   Member(f, "txtDisplayName").Text = MyGroupName
                                                   Member(f, "ButtonOK").PerformClick()
                                               End Sub)
        MenuClick(MyNode, "New report group")
    End Sub

    Private Function Find(ByVal MyText As String) As TreeNode
        Dim MyNodes As IEnumerable(Of TreeNode) = Explorer.Nodes.Cast(Of TreeNode)
        Do While MyNodes.Any()
            Dim MyFound As TreeNode = MyNodes.FirstOrDefault(Function(n) n.Text = MyText)
            If MyFound IsNot Nothing Then Return MyFound
            MyNodes = MyNodes.SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).ToList()
        Loop
        Return Nothing
    End Function

    Private Shared Sub PickGroup(ByVal MyDialog As Form, ByVal MyGroupName As String)
        Dim MyTree As TreeView = CType(Member(MyDialog, "tvDataSources"), TreeView)
        MyTree.ExpandAll()
        Dim MyNode As TreeNode = MyTree.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode).Prepend(n)).First(Function(n) n.Text = MyGroupName)
        MyDialog.GetType.GetMethod("Me_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyDialog,
            New Object() {MyTree, New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Left, 1, 1, 1)})
        Member(MyDialog, "ButtonOK").PerformClick()
    End Sub

    ' The administration window's New User group, named Analysts in its dialog.
    Private Sub NewUserGroup(ByVal MyWindow As Form)
        OnDialog("FormRepositoryUserGroup", Sub(f)
                                                 Member(f, "txtDisplayName").Text = "Analysts " & mvarName
                                                 Member(f, "ButtonOK").PerformClick()
                                             End Sub)
        Member(MyWindow, "RBNewUsergroup").PerformClick()
    End Sub

    ' The new user dialog's boxes: a guest user, not from Active Directory, listed under its guest name.
    Private Sub TypeUser(ByVal MyDialog As Form)
        Member(MyDialog, "ChkAD").Checked = False
        Member(MyDialog, "txtName").Text = "Jane Doe " & mvarName
        Member(MyDialog, "txtGuestName").Text = "jane" & mvarName
        Member(MyDialog, "txtGuestPassword").Text = "secret"
    End Sub

    ' The new user dialog: a guest user of the group Analysts, picked in the user group dialog.
    Private Sub NewUser(ByVal MyDialog As Form)
        TypeUser(MyDialog)
        OnDialog("FormSelectUserGroup", Sub(s)
                                            Dim MyList As ListView = CType(Member(s, "lvSelectDataSource"), ListView)
                                            Dim MyItem As ListViewItem = MyList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Analysts " & mvarName)
                                            s.GetType.GetMethod("lvSelectDataSource_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(s,
                                                New Object() {MyList, New MouseEventArgs(MouseButtons.Left, 1, MyItem.Bounds.X + 5, MyItem.Bounds.Y + 3, 0)})
                                            Member(s, "ButtonOK").PerformClick()
                                        End Sub)
        MyDialog.BeginInvoke(Sub()
                                 Member(MyDialog, "ButtonSelectUserGroup").PerformClick()
                                 Member(MyDialog, "ButtonOK").PerformClick()
                             End Sub)
    End Sub

    ''' <summary>
    ''' Connect fills no name from the first database listed; the user's pick of PowerPanelsRepository does.
    ''' </summary>
    <Fact>
    Public Sub TheRepositoryConnectsWithTheReadmeLoginAsAnAdministratorAndRefusesAWrongPassword()
        Assert.Null(Connect("wrong"))
        Assert.False(mvarRegisterEnabled)
        Dim MyNode As TreeNode = Connect("PowerPanels1")
        Assert.Equal({"", "PowerPanelsRepository(localhost)"}, mvarNames)
        Dim MyRepository As PowerPanelsRepository = CType(MyNode.Tag, PowerPanelsRepository)
        Assert.True(MyRepository.Authenticated)
        Assert.True(MyRepository.IsAdmin)
    End Sub

    <Fact>
    Public Sub AReportGroupIsMadeRenamedExpandedAndDeletedFromTheExplorer()
        Dim MyServer As TreeNode = Connect("PowerPanels1")
        NewGroup(MyServer, "Sales " & mvarName)
        Dim MyGroup As TreeNode = Find("Sales " & mvarName)
        Assert.Same(MyServer, MyGroup.Parent)
        NewGroup(MyGroup, "Monthly " & mvarName)
        Dim MyChild As TreeNode = Find("Monthly " & mvarName)
        Assert.Same(MyGroup, MyChild.Parent)

        ' Disconnected, the repository's branch is loaded again as it is expanded (connecting first), and a group's as it is.
        MenuClick(MyServer, "Disconnect")
        MyServer.Expand()
        MyGroup = Find("Sales " & mvarName)
        MyGroup.Expand()
        MyChild = Find("Monthly " & mvarName)
        Assert.Equal({MyChild}, MyGroup.Nodes.Cast(Of TreeNode).ToArray())

        MenuClick(MyChild, "Rename")
        Explorer.GetType.GetMethod("Me_AfterLabelEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Explorer,
            New Object() {Explorer, New NodeLabelEditEventArgs(MyChild, "Weekly " & mvarName)})
        Dim MyRepository As PowerPanelsRepository = CType(MyServer.Tag, PowerPanelsRepository)
        MyRepository.Refresh()
        Assert.Equal("Weekly " & mvarName, MyRepository.ReportGroups.Cast(Of ReportGroup).Single(Function(g) g.ObjectName = "Sales " & mvarName).ReportGroups.Cast(Of ReportGroup).Single().ObjectName)

        OnDialog("MessageBox", Sub(m) m.Controls.OfType(Of Button).First(Function(b) b.Text.Contains("Yes")).PerformClick())
        MenuClick(MyGroup, "Delete")
        Assert.Null(Find("Sales " & mvarName))
        MyRepository.Refresh()
        Assert.DoesNotContain(MyRepository.ReportGroups.Cast(Of ReportGroup), Function(g) g.ObjectName = "Sales " & mvarName)
    End Sub

    ' The label MyText typed over MyNode's by a user without edit rights: the stand-in's one login is an administrator,
    ' so the connected repository is told it is not once the edit has begun.
    Private Sub RenameWithoutRights(ByVal MyNode As TreeNode, ByVal MyText As String)
        MenuClick(MyNode, "Rename")
        Dim MyRepository As PowerPanelsRepository = CType(MyNode.TreeView.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Repository " & mvarName).Tag, PowerPanelsRepository)
        MyRepository.GetType.GetField("mvarIsAdmin", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(MyRepository, False)
        Explorer.GetType.GetMethod("Me_AfterLabelEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Explorer,
            New Object() {Explorer, New NodeLabelEditEventArgs(MyNode, MyText)})
    End Sub

    ''' <summary>
    ''' A user without edit rights renames no report group (the checks cancelled the edit, and Rename still ran).
    ''' </summary>
    <Fact>
    Public Sub AReportGroupKeepsItsNameInTheRepositoryWhenTheUserMayNotEditIt()
        Dim MyServer As TreeNode = Connect("PowerPanels1")
        NewGroup(MyServer, "Sales " & mvarName)
        RenameWithoutRights(Find("Sales " & mvarName), "Weekly " & mvarName)
        Dim MyRepository As PowerPanelsRepository = CType(MyServer.Tag, PowerPanelsRepository)
        MyRepository.Refresh()
        Assert.Contains(MyRepository.ReportGroups.Cast(Of ReportGroup), Function(g) g.ObjectName = "Sales " & mvarName)
    End Sub

    ' The sample pivot designed and published into the subgroup Monthly of the group Published; the report's node.
    Private Function Publish() As TreeNode
        NewGroup(Connect("PowerPanels1"), "Published " & mvarName)
        NewGroup(Find("Published " & mvarName), "Monthly " & mvarName)
        DesignSamplePivot()
        OnDialog("FormRepositoryReport", Sub(f)
                                              Member(f, "txtDisplayName").Text = "Dashboard " & mvarName
                                              OnDialog("FormSelectRepositoryReportGroup", Sub(s) PickGroup(s, "Monthly " & mvarName))
                                              f.BeginInvoke(Sub()
                                                                Member(f, "btnSelectParent").PerformClick()
                                                                Member(f, "ButtonOK").PerformClick()
                                                            End Sub)
                                          End Sub)
        Member(mvarWindow, "RBPublishPowerPanelsRepository").PerformClick()
        Return Find("Dashboard " & mvarName)
    End Function

    <Fact>
    Public Sub APublishedReportOpensAgainFromTheExplorerWithItsPivotAndIsSharedWithAUserGroup()
        Try
            Dim MyReport As TreeNode = Publish()
            ' The unsaved report stays unsaved, under no file in the status bar.
            Assert.Null(mvarWindow.CurrentDocument.SolutionFile)
            Assert.Equal("(No document)", CType(Member(mvarWindow, "DocumentLabel"), C1.Win.C1Ribbon.RibbonItem).Text)
            Dim MyServer As TreeNode = MyReport.Parent.Parent.Parent
            Dim MyCells As String() = Cells()
            Assert.Contains("<", CType(MyReport.Tag, Report).Command)
            ' Published into a subgroup, it shows under the subgroup's node, once.
            Assert.Equal("Monthly " & mvarName, MyReport.Parent.Text)
            Assert.Single(MyReport.Parent.Nodes.Cast(Of TreeNode), Function(n) n.Text = MyReport.Text)

            Member(mvarWindow, "RBCloseAllDocuments").PerformClick()
            Application.DoEvents()
            Assert.Null(mvarWindow.CurrentDocument)
            MenuClick(MyReport, "Execute")
            Wait()
            Assert.StartsWith("Repository " & mvarName, CType(mvarWindow.CurrentDocument, Control).Text)
            Assert.Equal(MyCells, Cells())

            Dim MyServerObject As Global.PowerPanels.DBServers.CPServer = CType(MyServer.Tag, PowerPanelsRepository).Server
            Dim MyAdministrators As List(Of String) = Nothing
            Dim MyShares As Long = CLng(MyServerObject.ExecuteDataSet("SELECT COUNT(*) FROM ReportPermissions").DataTable.Rows(0)(0))
            OnDialog("FormSelectRepositoryUserOrUserGroup", Sub(f)
                                                                 Dim MyTree As TreeView = CType(Member(f, "tvDataSources"), TreeView)
                                                                 MyTree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Administrators").Expand()
                                                                 MyAdministrators = MyTree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Administrators").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()
                                                                 MyTree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Users").Checked = True
                                                                 Member(f, "ButtonOK").PerformClick()
                                                             End Sub)
            MenuClick(MyReport, "Share with")
            Assert.Contains("admin", MyAdministrators)
            Assert.Equal(MyShares + 1, CLng(MyServerObject.ExecuteDataSet("SELECT COUNT(*) FROM ReportPermissions").DataTable.Rows(0)(0)))
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' A user without edit rights renames no report (the checks cancelled the edit, and Rename still ran).
    ''' </summary>
    <Fact>
    Public Sub AReportKeepsItsNameInTheRepositoryWhenTheUserMayNotEditIt()
        Try
            Dim MyReport As TreeNode = Publish()
            RenameWithoutRights(MyReport, "Renamed " & mvarName)
            Dim MyGroup As ReportGroup = CType(MyReport.Parent.Tag, ReportGroup)
            MyGroup.Refresh()
            Assert.Equal("Dashboard " & mvarName, MyGroup.Reports.Cast(Of Report).Single().ObjectName)
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' After the menu's Rename, a real double-click on the selected report opens it and begins no rename (Mono
    ''' began one at the first press, and the second fell into the edit box).
    ''' </summary>
    <Fact>
    Public Sub ADoubleClickOnTheSelectedReportAfterARenameOpensIt()
        Try
            Dim MyReport As TreeNode = Publish()
            Member(mvarWindow, "RBCloseAllDocuments").PerformClick()
            Dim MyPanelButton As Control = CType(Member(Member(Member(mvarWindow, "C1PanelRepository"), "Button"), "mControl"), Control)
            DashboardTests.MouseClick(MyPanelButton.Parent, MyPanelButton.Bounds, 1)
            MenuClick(MyReport, "Rename")
            Process.Start("xdotool", "type ""Renamed " & mvarName & """").WaitForExit()
            Process.Start("xdotool", "key Return").WaitForExit()
            Wait()
            Assert.Equal("Renamed " & mvarName, MyReport.Text)
            MyReport.EnsureVisible()
            Dim MyPoint As Drawing.Point = Explorer.PointToScreen(New Drawing.Point(MyReport.Bounds.X + 5, MyReport.Bounds.Y + MyReport.Bounds.Height \ 2))
            ' Not waited for: the window takes the first press before the second comes, as from a user's hand.
            Process.Start("xdotool", String.Format("mousemove {0} {1} click --repeat 2 --delay 150 1", MyPoint.X, MyPoint.Y))
            Wait()
            Assert.False(MyReport.IsEditing)
            Assert.StartsWith("Repository " & mvarName, CType(mvarWindow.CurrentDocument, Control).Text)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheAdministrationWindowAddsAUserGroupAndAUserAndListsThem()
        Dim MyServer As TreeNode = Connect("PowerPanels1")
        Dim MyUsers As TreeView = Nothing
        OnDialog("RepositoryAdminWindow", Sub(w)
                                               MyUsers = CType(Member(w, "RepositoryUsersSource"), TreeView)
                                               w.BeginInvoke(Sub()
                                                                 NewUserGroup(w)
                                                                 OnDialog("FormRepositoryUser", AddressOf NewUser)
                                                                 Member(w, "RBNewUser").PerformClick()
                                                                 w.Close()
                                                             End Sub)
                                           End Sub)
        MenuClick(MyServer, "Settings")

        Dim MyGroup As TreeNode = MyUsers.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Analysts " & mvarName)
        Assert.Equal("jane" & mvarName, MyGroup.Nodes.Cast(Of TreeNode).Single().Text)
    End Sub

    ''' <summary>
    ''' A user group renamed in the administration window takes a new user (the group kept its old name, which
    ''' AddUser sent, so no user was added and the dialog stayed open).
    ''' </summary>
    <Fact>
    Public Sub TheAdministrationWindowAddsAUserToARenamedUserGroup()
        Dim MyServer As TreeNode = Connect("PowerPanels1")
        Dim MyGroup As TreeNode = Nothing
        OnDialog("RepositoryAdminWindow", Sub(w)
                                               Dim MyUsers As TreeView = CType(Member(w, "RepositoryUsersSource"), TreeView)
                                               w.BeginInvoke(Sub()
                                                                 NewUserGroup(w)
                                                                 MyGroup = MyUsers.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Analysts " & mvarName)
                                                                 MenuClick(MyGroup, "Rename")
                                                                 MyUsers.GetType.GetMethod("Me_AfterLabelEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyUsers,
                                                                     New Object() {MyUsers, New NodeLabelEditEventArgs(MyGroup, "Renamed " & mvarName)})
                                                                 OnDialog("FormRepositoryUser", Sub(u)
                                                                                                    TypeUser(u)
                                                                                                    u.BeginInvoke(Sub()
                                                                                                                      Member(u, "ButtonOK").PerformClick()
                                                                                                                      ' Refused, the dialog stays open: the user cancels.
                                                                                                                      If u.Visible Then Member(u, "ButtonCancel").PerformClick()
                                                                                                                  End Sub)
                                                                                                End Sub)
                                                                 MenuClick(MyGroup, "New User")
                                                                 w.Close()
                                                             End Sub)
                                           End Sub)
        MenuClick(MyServer, "Settings")

        Assert.Equal("jane" & mvarName, MyGroup.Nodes.Cast(Of TreeNode).Single().Text)
    End Sub

End Class
