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
''' SalesSample): the Microsoft SQL Server dialog registers a source with a SQL login, the SQL editor runs a typed query
''' on it, and a report holding that SQL table opens again from its file with the same rows.
''' </summary>
Public Class SqlServerTests
    Inherits SampleWindowTests

    Private Const Query As String = "SELECT p.Category, SUM(s.Amount) AS Total FROM Sales s JOIN Products p ON p.ProductID = s.ProductID WHERE s.Quantity > 1 GROUP BY p.Category"

    ' A field or property of the program's object, whatever its access (the dialogs' controls are Friend).
    Friend Shared Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        Dim MyFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim MyProperty As PropertyInfo = MyObject.GetType.GetProperty(MyName, MyFlags)
        If MyProperty IsNot Nothing Then Return MyProperty.GetValue(MyObject, Nothing)
        Return MyObject.GetType.GetField(MyName, MyFlags).GetValue(MyObject)
    End Function

    Private Shared Function Cells(ByVal MyTable As SQLTable) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    <Fact>
    Public Sub ASqlLoginSourceRegistersAndTheSqlEditorRunsATypedQuery()
        Dim MyClient As DataSourceClient = SampleSource().Solution.DataSourceClient
        Dim MySource As DataSource
        Using MyDialog As New Cydalio.Win.Connection.FormSQLConnection(MyClient, mvarWindow.ImageList16, mvarWindow.ColorSchema)
            MyDialog.Show()
            Member(MyDialog, "CboServers").Text = "localhost"
            Member(MyDialog, "RBStandardLogon").Checked = True
            Member(MyDialog, "textBoxUserName").Text = "admin"
            Member(MyDialog, "textBoxPassword").Text = "wrong"
            Member(MyDialog, "txtDSName").Text = "Sales SQL"
            Member(MyDialog, "ButtonSelectDatabase").PerformClick()
            Assert.Equal(0, Member(MyDialog, "CboDatabases").Items.Count)
            Member(MyDialog, "textBoxPassword").Text = "PowerPanels1"
            Member(MyDialog, "ButtonSelectDatabase").PerformClick()
            Member(MyDialog, "CboDatabases").Text = "SalesSample"
            Member(MyDialog, "ButtonOK").PerformClick()
            MySource = CType(MyDialog.DataSource, DataSource)
        End Using
        Assert.Same(MySource, MyClient.DataSources.Cast(Of DataSource).Single(Function(s) s.DisplayName = "Sales SQL"))
        Assert.Equal("SalesSample", MySource.DatabaseName)

        Dim MyType As Type = GetType(PowerPanels).Assembly.GetType("Cydalio.ClearView.PowerSQLEditor", True)
        Using MyEditor As Form = CType(Activator.CreateInstance(MyType, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing,
                                                                 New Object() {CType(mvarWindow, IPowerPanel), MySource}, Nothing), Form)
            MyEditor.Show()
            Dim MyText As ICSharpCode.TextEditor.TextEditorControl = CType(Member(MyEditor, "MdxEditor"), ICSharpCode.TextEditor.TextEditorControl)
            MyText.Text = Query
            MyText.ActiveTextAreaControl.TextArea.SelectAll()
            Member(MyEditor, "MenuExecute").PerformClick()
            Dim MyTable As SQLTable = CType(Member(MyEditor, "mvarSqlTable"), SQLTable)
            Assert.Equal(New String() {Nothing, "Category", "Total", "1", "Accessories", "1795", "2", "Bikes", "9550", "3", "Clothing", "1920"}, Cells(MyTable))
            MyEditor.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub AStatementWithAnErrorShowsTheServersMessageInTheSqlEditor()
        Dim MySource As New DataSource(SampleSource().Solution.DataSourceClient, "Sales SQL", "localhost", "SalesSample", String.Empty, DataSourceType.DS_MICROSOFT_SQL_SERVER, "admin", "PowerPanels1")
        Dim MyType As Type = GetType(PowerPanels).Assembly.GetType("Cydalio.ClearView.PowerSQLEditor", True)
        Dim MyMessage As String = Nothing
        Using MyEditor As Form = CType(Activator.CreateInstance(MyType, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing,
                                                                 New Object() {CType(mvarWindow, IPowerPanel), MySource}, Nothing), Form)
            MyEditor.Show()
            Dim MyText As ICSharpCode.TextEditor.TextEditorControl = CType(Member(MyEditor, "MdxEditor"), ICSharpCode.TextEditor.TextEditorControl)
            MyText.Text = "SELECT Amount FROM Sales GROUP BY"
            MyText.ActiveTextAreaControl.TextArea.SelectAll()
            RepositoryTests.OnDialog("MessageBox", Sub(m)
                                                       MyMessage = String.Join("|", m.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(m))))
                                                       m.Close()
                                                   End Sub)
            Member(MyEditor, "MenuExecute").PerformClick()
            MyEditor.Hide()
        End Using
        Assert.Contains("incomplete input", MyMessage)
    End Sub

    <Fact>
    Public Sub ASavedSqlTableOpensAgainWithTheSameRows()
        Dim MySolution As Solution = SampleSource().Solution
        Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales SQL", "localhost", "SalesSample", String.Empty, DataSourceType.DS_MICROSOFT_SQL_SERVER, "admin", "PowerPanels1")
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Assert.True(MySolution.DataSourceClient.RegisterDatasource(MySource, MyError))
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.SQL, New SQLData With {.DataSource = MySource, .QueryText = Query}, "PowerPanel 1", QueryUsageMode.Pivot)
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MyTable As SQLTable = mvarWindow.SQLTable
        Dim MyCells As String() = Cells(MyTable)
        Assert.Contains("9550", MyCells)
        Dim MyReports As SolutionFolder = MySolution.Reports
        mvarWindow.CurrentDocument.Save(MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "SQL.Cydalio")))
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySolution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()

        Assert.NotSame(MyTable, mvarWindow.SQLTable)
        Assert.Equal(Query, mvarWindow.SQLTable.CommandText)
        Assert.Equal(MyCells, Cells(mvarWindow.SQLTable))
    End Sub

End Class
