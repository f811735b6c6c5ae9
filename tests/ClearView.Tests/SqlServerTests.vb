' Drives the program's SQL Server data sources through its own windows and dialogs, reading and
' setting their non-public controls by reflection through Member. RegisterSqlSource fills in the
' server dialog and returns the source it registered. WithSqlEditor opens that source's SQL editor
' and hands the test the editor and its text control. Each test registers first and calls
' Unregister in its Finally, because RegisterSqlSource's Single fails when zero sources or more
' than one carry the test's name. Message boxes are answered by OnMessage, which has to be set up
' before the click that shows the box.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' SQL data sources on the SQL Server stand-in (stubs/SqlServer, started by .ci/run; login admin, sample database
''' SalesSample), from the Solutions explorer: Add Server's Microsoft SQL Server dialog registers a source with a SQL
''' login (a wrong password shows the server's refusal), the source's New SQL Editor lists its tables and runs a typed
''' query, its OK runs the query as a report whose SQL table opens again from its file with the same rows, and a
''' statement with an error shows the server's message in the editor and in the report.
''' </summary>
Public Class SqlServerTests
    Inherits CubeWindowTests

    ''' <summary>
    ''' Totals Sales.Amount per product category over sale rows with Quantity above 1; both the
    ''' typed-query test and the save test expect its result, for example the Bikes row totalling
    ''' 9550.
    ''' </summary>
    Private Const Query As String = "SELECT p.Category, SUM(s.Amount) AS Total FROM Sales s JOIN Products p ON p.ProductID = s.ProductID WHERE s.Quantity > 1 GROUP BY p.Category"

    ' A field or property of the program's object, whatever its access (the dialogs' controls are Friend).
    Friend Shared Shadows Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        Dim MyFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        ' A property of the name wins over a field of the same name; a name that is neither makes
        ' GetField return Nothing, so the call ends in a NullReferenceException rather than
        ' returning Nothing.
        Dim MyProperty As PropertyInfo = MyObject.GetType.GetProperty(MyName, MyFlags)
        If MyProperty IsNot Nothing Then Return MyProperty.GetValue(MyObject, Nothing)
        Return MyObject.GetType.GetField(MyName, MyFlags).GetValue(MyObject)
    End Function

    Private Shared Function Cells(ByVal MyTable As SQLTable) As String()
        ' Flattens the table row by row, all columns of a row before the next, header row and
        ' first column included, so 4 rows of 3 columns give 12 strings; CStr of a cell holding
        ' Nothing stays Nothing, which is why the expected cells begin with Nothing.
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    ''' <summary>Answers the next message box: its texts, joined, go to MyAnswer.</summary>
    Private Shared Sub OnMessage(ByVal MyAnswer As Action(Of String))
        RepositoryTests.OnDialog("MessageBox", Sub(m)
                                                   ' Every non-public String instance field of the box
                                                   ' is read and joined with "|", so a test can look
                                                   ' for the server's words with Assert.Contains
                                                   ' whichever field holds them; the box is then closed
                                                   ' so the click that showed it can go on.
                                                   MyAnswer(String.Join("|", m.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(m)))))
                                                   m.Close()
                                               End Sub)
    End Sub

    ''' <summary>
    ''' The solution node's Add Server, Microsoft SQL Server: the README's login (after MyWrongPassword, if given, is
    ''' refused: the server's message goes to MyRefusal) lists the databases, SalesSample is picked and OK registers it.
    ''' </summary>
    Private Function RegisterSqlSource(Optional ByVal MyWrongPassword As String = Nothing, Optional ByVal MyRefusal As Action(Of String, Integer) = Nothing) As DataSource
        mvarWindow.Show()
        ' The Add Server menu is taken from the explorer node whose Tag is the Solution; the
        ' dialog its click opens is filled in by the lambda given to WithDialog.
        Dim MyMenu As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is Solution), "Add Server", "Microsoft SQL Server")
        WithDialog(Of Cydalio.Win.Connection.FormSQLConnection)(AddressOf MyMenu.PerformClick,
            Sub(d)
                Member(d, "CboServers").Text = "localhost"
                Member(d, "RBStandardLogon").Checked = True
                Member(d, "textBoxUserName").Text = "admin"
                ' The source is named mvarSourceName, which is how the Return below and
                ' WithSqlEditor find it again.
                Member(d, "txtDSName").Text = mvarSourceName
                ' With a wrong password, Select Database is clicked once to fail: OnMessage is
                ' armed before that click so the refusal box is caught, and the database list's
                ' item count afterwards goes to MyRefusal with the message. MyRefusal must then be
                ' given too, or calling it throws.
                If MyWrongPassword IsNot Nothing Then
                    Dim MyMessage As String = Nothing
                    Member(d, "textBoxPassword").Text = MyWrongPassword
                    OnMessage(Sub(m) MyMessage = m)
                    Member(d, "ButtonSelectDatabase").PerformClick()
                    MyRefusal(MyMessage, Member(d, "CboDatabases").Items.Count)
                End If
                ' The right login follows in either case, and Select Database is clicked again
                ' before SalesSample is chosen and OK registers the source.
                Member(d, "textBoxPassword").Text = "PowerPanels1"
                Member(d, "ButtonSelectDatabase").PerformClick()
                Member(d, "CboDatabases").Text = "SalesSample"
                Member(d, "ButtonOK").PerformClick()
            End Sub)
        ' Single throws when no source or more than one carries the name, so a source left behind
        ' by an earlier test without Unregister makes this fail.
        Return PersonalSolution().DataSourceClient.DataSources.Cast(Of DataSource)().Single(Function(s) s.DisplayName = mvarSourceName)
    End Function

    ''' <summary>The registered source's New SQL Editor (its node in the explorer), with MyWork done in the open editor.</summary>
    Private Sub WithSqlEditor(ByVal MyWork As Action(Of PowerSQLEditor, ICSharpCode.TextEditor.TextEditorControl))
        ' The node is matched on both its Tag type and its text, so other data sources in the
        ' explorer are passed over.
        Dim MyMenu As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is DataSource AndAlso n.Text = mvarSourceName), "New", "New SQL Editor")
        ' The editor's text control is read from its MdxEditor member; each test ends MyWork
        ' either with the editor's Close or with its OK.
        WithDialog(Of PowerSQLEditor)(AddressOf MyMenu.PerformClick, Sub(e) MyWork(e, CType(Member(e, "MdxEditor"), ICSharpCode.TextEditor.TextEditorControl)))
    End Sub

    <Fact>
    Public Sub ASqlServerSourceRegistersFromTheExplorerOnceTheServerRefusedAWrongPassword()
        Dim MyRefusal As String = Nothing
        ' Starting at -1 means Assert.Equal(0, ...) cannot pass if the callback never ran.
        Dim MyDatabases As Integer = -1
        Try
            Dim MySource As DataSource = RegisterSqlSource("wrong", Sub(m, c)
                                                                     MyRefusal = m
                                                                     MyDatabases = c
                                                                 End Sub)
            ' A refused login leaves the database list empty, and the source registered after the
            ' right login still names SalesSample.
            Assert.Contains("Login failed for user 'admin'", MyRefusal)
            Assert.Equal(0, MyDatabases)
            Assert.Equal("SalesSample", MySource.DatabaseName)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheSqlEditorListsTheTablesAndRunsATypedQuery()
        Dim MyTables As String() = Nothing
        Dim MyCells As String() = Nothing
        Try
            RegisterSqlSource()
            WithSqlEditor(Sub(e, t)
                              ' The database tree is the one TreeView inside the editor's
                              ' PanelDimensions; the Tables node is expanded before its children
                              ' are read.
                              Dim MyDatabase As TreeNode = FindNode(FindAll(Of TreeView)(CType(Member(e, "PanelDimensions"), Control)).Single().Nodes, Function(n) n.Text = "SalesSample")
                              Dim MyTablesNode As TreeNode = MyDatabase.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Tables")
                              MyTablesNode.Expand()
                              MyTables = MyTablesNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                              t.Text = Query
                              t.ActiveTextAreaControl.TextArea.SelectAll()
                              ' After the whole text is selected, a key-up of End is raised on the
                              ' text area, as after a user's key press, before Execute runs.
                              Raise(t.ActiveTextAreaControl.TextArea, "OnKeyUp", New KeyEventArgs(Keys.End))
                              Member(e, "MenuExecute").PerformClick()
                              ' The result is read from the editor's mvarSqlTable before the
                              ' editor is closed.
                              MyCells = Cells(CType(Member(e, "mvarSqlTable"), SQLTable))
                              e.Close()
                          End Sub)
        Finally
            Unregister()
        End Try
        ' The asserts come after Finally so Unregister runs even when they fail; the table names
        ' are sorted because only the set of names is checked.
        Assert.Equal(New String() {"Products", "Sales", "Stores"}, MyTables.OrderBy(Function(s) s).ToArray())
        ' Row-major over three columns: the header row Nothing, Category, Total, then one row per
        ' category led by its row number, so 4 rows give these 12 cells.
        Assert.Equal(New String() {Nothing, "Category", "Total", "1", "Accessories", "1795", "2", "Bikes", "9550", "3", "Clothing", "1920"}, MyCells)
    End Sub

    <Fact>
    Public Sub AStatementWithAnErrorShowsTheServersMessageInTheSqlEditor()
        Dim MyMessage As String = Nothing
        Try
            RegisterSqlSource()
            WithSqlEditor(Sub(e, t)
                              ' GROUP BY with nothing after it is the faulty statement; OnMessage
                              ' is armed before Execute so the box that click shows is caught.
                              t.Text = "SELECT Amount FROM Sales GROUP BY"
                              t.ActiveTextAreaControl.TextArea.SelectAll()
                              Raise(t.ActiveTextAreaControl.TextArea, "OnKeyUp", New KeyEventArgs(Keys.End))
                              OnMessage(Sub(m) MyMessage = m)
                              Member(e, "MenuExecute").PerformClick()
                              e.Close()
                          End Sub)
        Finally
            Unregister()
        End Try
        Assert.Contains("incomplete input", MyMessage)
    End Sub

    <Fact>
    Public Sub AStatementWithAnErrorShowsTheServersMessageInTheReportsSqlTable()
        Dim MyMessage As String = Nothing
        Try
            RegisterSqlSource()
            WithSqlEditor(Sub(e, t)
                              ' Here OK rather than Execute runs the statement as a report in the
                              ' main window, so Wait lets it finish before the window's SQLTable
                              ' and the caught message are checked.
                              t.Text = "SELECT Amount FROM Sales GROUP BY"
                              OnMessage(Sub(m) MyMessage = m)
                              Member(e, "ButtonOK").PerformClick()
                          End Sub)
            Wait()
        Finally
            Unregister()
        End Try
        Assert.Equal("SELECT Amount FROM Sales GROUP BY", mvarWindow.SQLTable.CommandText)
        Assert.Contains("incomplete input", MyMessage)
    End Sub

    <Fact>
    Public Sub ASavedSqlTableOpensAgainWithTheSameRows()
        ' The report is saved under the source's name plus " report", which is how its node is
        ' found in the explorer after the save.
        Dim MyName As String = mvarSourceName & " report"
        Dim MyFile As SolutionFile = Nothing
        Try
            RegisterSqlSource()
            WithSqlEditor(Sub(e, t)
                              t.Text = Query
                              Member(e, "ButtonOK").PerformClick()
                          End Sub)
            Wait()
            ' The first run's table and cells are kept to compare with what the saved file
            ' produces; 9550 is the Bikes total of Query, and the status panel must be empty after
            ' the run.
            Dim MyTable As SQLTable = mvarWindow.SQLTable
            Dim MyCells As String() = Cells(MyTable)
            Assert.Contains("9550", MyCells)
            Assert.Equal(String.Empty, CType(Member(mvarWindow, "SBPanelStatus"), C1.Win.C1Ribbon.RibbonLabel).Text)
            Dim MySave As C1.Win.C1Ribbon.RibbonButton = CType(Member(mvarWindow, "RBSave"), C1.Win.C1Ribbon.RibbonButton)
            WithDialog(Of DialogSave)(AddressOf MySave.PerformClick,
                Sub(d)
                    Member(d, "txtName").Text = MyName
                    ' The location is the first folder under the personal solution, picked by
                    ' raising a left click on its node after the solution node is expanded.
                    Dim MySolution As TreeNode = FindNode(d.tvLocation.Nodes, Function(n) n.Tag Is PersonalSolution())
                    MySolution.Expand()
                    Raise(d.tvLocation, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(MySolution.Nodes.Cast(Of TreeNode)().First(Function(n) TypeOf n.Tag Is SolutionFolder), MouseButtons.Left, 1, 2, 2))
                    Member(d, "ButtonOK").PerformClick()
                End Sub)
            Dim MyNode As TreeNode = FindNode(Explorer().Nodes, Function(n) TypeOf n.Tag Is SolutionFile AndAlso n.Text = MyName)
            MyFile = CType(MyNode.Tag, SolutionFile)
            ' The report is closed before its file is executed, and NotSame below confirms a new
            ' table was built for the second run.
            CType(Member(mvarWindow, "RBCloseActiveDocument"), C1.Win.C1Ribbon.RibbonButton).PerformClick()
            ExplorerMenu(MyNode, "Execute").PerformClick()
            Wait()

            Assert.NotSame(MyTable, mvarWindow.SQLTable)
            Assert.Equal(Query, mvarWindow.SQLTable.CommandText)
            Assert.Equal(MyCells, Cells(mvarWindow.SQLTable))
        Finally
            Unregister()
            ' MyFile stays Nothing when no saved node was found, so only a file that was saved is
            ' deleted.
            If MyFile IsNot Nothing Then File.Delete(MyFile.FullName)
        End Try
    End Sub

End Class
