Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit
Imports OM = Cydalio.ReportingServices.ObjectModel

''' <summary>
''' The Report Servers explorer of the main window over the report server stand-in (stubs/ReportServer), started on a free
''' port over a catalogue folder of the test's own: a server registers (an address that is no URI is refused with an
''' error), connects and lists its catalogue, a folder is made and deleted (and one inside a folder, a name with a slash
''' refused), the window's pivot table is saved as an RDL report through Save As MS Report into a subfolder over the report
''' there, a report is viewed in a panel with the shared data source beside it, and Disconnect keeps or clears the server's
''' branch and that panel as it is answered. Each step right-clicks a node and clicks the
''' explorer's menu item, answering the dialogs it opens as a user does.
''' </summary>
Public Class ReportServerTests
    Inherits SampleWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Private and public instance members are both included, because menu items, dialog controls
    ''' and handler methods are looked up by name whatever their access.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' A temp directory unique to each test instance, so runs do not share a catalogue; the server
    ''' serves it and Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly mvarCatalog As String = Path.Combine(Path.GetTempPath(), "ReportServerTests" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' A unique name that lets Node find this test's server and lets StopServer unregister only the
    ''' servers carrying it.
    ''' </summary>
    Private ReadOnly mvarServerName As String = "Test" & Guid.NewGuid.ToString("N")
    Private ReadOnly mvarUrl As String
    Private ReadOnly mvarServer As Process

    Public Sub New()
        ' Port 0 asks for any free loopback port; the listener only reads the number and is
        ' stopped so the server process can bind it.
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        mvarUrl = "http://localhost:" & CType(Probe.LocalEndpoint, IPEndPoint).Port & "/ReportServer"
        Probe.Stop()
        ' Sales exists before the server starts, so each test's first Connect lists it.
        Directory.CreateDirectory(Path.Combine(mvarCatalog, "Sales"))
        ' Arguments are the URL with a trailing slash and the quoted catalogue path; output is
        ' redirected so the next line can read it.
        mvarServer = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReportServer.exe") & """ " & mvarUrl & "/ """ & mvarCatalog & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Waits for the server's first output line before any test step, so Connect finds the
        ' process already answering.
        mvarServer.StandardOutput.ReadLine()
    End Sub

    Private Sub StopServer() Implements IDisposable.Dispose
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        ' ToList copies the matches first, so the loop is not enumerating ReportServers while
        ' UnRegisterReportServer works on the client.
        For Each MyServer As OM.ReportServer In mvarWindow.SolutionClient.ReportServers.Cast(Of OM.ReportServer).Where(Function(S) S.Name = mvarServerName).ToList()
            mvarWindow.SolutionClient.UnRegisterReportServer(MyServer, MyError)
        Next
        ' The process is stopped before the catalogue is deleted, so it no longer serves from that
        ' directory.
        mvarServer.Kill()
        MyBase.Dispose()
        Directory.Delete(mvarCatalog, True)
    End Sub

    Private ReadOnly Property Explorer As RSSource
        Get
            ' Single fails the test if the window holds no explorer or more than one.
            Return FindAll(Of RSSource)(mvarWindow).Single()
        End Get
    End Property

    ''' <summary>
    ''' With no arguments it returns the root node that MenuRegister hangs off. Each argument
    ''' descends by exact text, and a missing step gives Nothing, which tests assert with Null.
    ''' Node(name, "Sales", "Totals") goes root, server, Sales, Totals. Only children already loaded
    ''' are seen, which is why tests expand Sales first.
    ''' </summary>
    Private Function Node(ByVal ParamArray MyPath As String()) As TreeNode
        Dim MyNode As TreeNode = Explorer.Nodes(0)
        For Each MyText As String In MyPath
            MyNode = MyNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(N) N.Text = MyText)
            If MyNode Is Nothing Then Return Nothing
        Next
        Return MyNode
    End Function

    ''' <summary>
    ''' Right-clicks the node and clicks the menu item of the explorer held under that name; each step then answers the
    ''' modal form that is open at that time, in turn, as soon as it shows.
    ''' </summary>
    Private Sub ClickMenu(ByVal MyNode As TreeNode, ByVal MyItem As String, ByVal ParamArray MySteps As Action(Of Form)())
        Dim MyExplorer As RSSource = Explorer
        Assert.NotNull(MyNode)
        ' The protected TreeView handler is raised directly with the right button at (5,5), so the
        ' explorer reacts as it does to a right click on that node.
        GetType(TreeView).GetMethod("OnNodeMouseClick", Flags).Invoke(MyExplorer, New Object() {New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Right, 1, 5, 5)})
        ' The popup that the click opened is closed at once; only the state it left on the menu
        ' items is needed.
        CType(Member(MyExplorer, "PopupMenu"), ContextMenuStrip).Close()
        Dim MyMenuItem As ToolStripMenuItem = CType(Member(MyExplorer, MyItem), ToolStripMenuItem)
        ' The item's name is the assertion message, so a disabled item is named in the failure.
        Assert.True(MyMenuItem.Enabled, MyItem)
        Dim MyQueue As New Queue(Of Action(Of Form))(MySteps)
        Dim MyShown As Form = Nothing
        ' A Forms timer ticks on the UI thread, and a modal dialog pumps messages, so ticks still
        ' fire while PerformClick blocks.
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     ' OpenForms lists forms in the order they opened, so
                                     ' LastOrDefault takes the newest visible modal form, for
                                     ' example a message box over a dialog.
                                     Dim MyForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(F) F.Visible AndAlso F.Modal)
                                     ' Each shown form gets one handler, and the same form seen
                                     ' again on later ticks is skipped. Once the queue is empty,
                                     ' ticks do nothing.
                                     If MyForm Is Nothing OrElse MyForm Is MyShown OrElse MyQueue.Count = 0 Then Return
                                     MyShown = MyForm
                                     ' In the slash test three handlers run: the folder dialog,
                                     ' the warning box over it, then the same dialog again. The
                                     ' dialog counts as new the second time because the warning
                                     ' was MyShown in between.
                                     MyQueue.Dequeue()(MyForm)
                                 End Sub
        MyTimer.Start()
        MyMenuItem.PerformClick()
        ' Disposing stops the ticks once the click has returned, which is after every modal loop
        ' it opened has closed.
        MyTimer.Dispose()
        ' Each queued handler must have run; one left over means an expected dialog did not show.
        Assert.Empty(MyQueue)
    End Sub

    ''' <summary>A control or item the object holds under that name (a WithEvents one is a property).</summary>
    Private Shared Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        ' A WithEvents member compiles to a property over a hidden field, so the property is tried
        ' first and a plain field is the fallback; a name with neither throws and fails the test.
        Dim MyProperty As PropertyInfo = MyObject.GetType.GetProperty(MyName, Flags)
        If MyProperty IsNot Nothing Then Return MyProperty.GetValue(MyObject, Nothing)
        Return MyObject.GetType.GetField(MyName, Flags).GetValue(MyObject)
    End Function

    Private Shared Sub SetText(ByVal MyForm As Form, ByVal MyField As String, ByVal MyText As String)
        Dim MyBox As Object = Member(MyForm, MyField)
        ' Reflection lets the box be any type with a Text property, not only a Control.
        MyBox.GetType.GetProperty("Text").SetValue(MyBox, MyText, Nothing)
    End Sub

    Private Shared Sub Press(ByVal MyForm As Form, ByVal MyField As String)
        Dim MyButton As Object = Member(MyForm, MyField)
        ' PerformClick is looked up with an empty signature, so buttons and tool strip items both
        ' work.
        MyButton.GetType.GetMethod("PerformClick", Type.EmptyTypes).Invoke(MyButton, Nothing)
    End Sub

    Private Shared Sub Answer(ByVal MyForm As Form, ByVal MyButton As String)
        ' Only message boxes are answered here. Button text is compared without its ampersand, so
        ' &Yes matches Yes.
        Assert.Equal("MessageBoxForm", MyForm.GetType.Name)
        FindAll(Of Button)(MyForm).Single(Function(B) B.Text.Replace("&", "") = MyButton).PerformClick()
    End Sub

    Private Sub Register(ByVal MyUrl As String, ByVal ParamArray MyMore As Action(Of Form)())
        ' The register dialog is answered first, then any extra handlers, such as the error box
        ' that a bad address brings up.
        ClickMenu(Node(), "MenuRegister", New Action(Of Form)() {Sub(F)
                                                                     SetText(F, "txtItemName", mvarServerName)
                                                                     SetText(F, "txtItemLocation", MyUrl)
                                                                     Press(F, "ButtonOK")
                                                                 End Sub}.Concat(MyMore).ToArray())
    End Sub

    Private Sub RegisterAndConnect()
        mvarWindow.Show()
        Register(mvarUrl)
        ' Connect to a live server opens no dialog, so no step is queued and ClickMenu expects
        ' none.
        ClickMenu(Node(mvarServerName), "MenuConnect")
    End Sub

    <Fact>
    Public Sub AnAddressThatIsNoUriIsRefusedWithItsErrorThenTheServerRegisters()
        mvarWindow.Show()
        Dim MyCaption As String = Nothing
        ' An address without a scheme is refused; the error box's caption is recorded and the box
        ' dismissed.
        Register("localhost/ReportServer", Sub(F)
                                               MyCaption = F.Text
                                               Answer(F, "OK")
                                           End Sub)
        Assert.Contains("RegisterReportServer", MyCaption)
        ' Refused, the registration added no node under the test's name.
        Assert.Null(Node(mvarServerName))

        Register(mvarUrl)
        Dim MyServer As OM.ReportServer = CType(Node(mvarServerName).Tag, OM.ReportServer)
        Assert.Equal(mvarUrl, MyServer.RegisteredUrl)
        Assert.Contains(MyServer, mvarWindow.SolutionClient.ReportServers.Cast(Of OM.ReportServer))
    End Sub

    <Fact>
    Public Sub ConnectToAServerThatDoesNotAnswerShowsItsError()
        mvarWindow.Show()
        ' Nothing listens on port 1 of localhost, so Connect fails with one error box and the
        ' branch stays empty.
        Register("http://localhost:1/ReportServer")
        ClickMenu(Node(mvarServerName), "MenuConnect", Sub(F) Answer(F, "OK"))
        Assert.Empty(Node(mvarServerName).Nodes)
    End Sub

    <Fact>
    Public Sub ConnectListsTheCatalogueAndAFolderIsMadeAndDeletedOnTheServer()
        RegisterAndConnect()
        Assert.IsType(Of OM.Folder)(Node(mvarServerName, "Sales").Tag)

        ' A folder made at the server's root must show both in the catalogue directory and as a
        ' Folder node.
        ClickMenu(Node(mvarServerName), "MenuNewFolder", Sub(F)
                                                             SetText(F, "txtItemName", "Scratch")
                                                             Press(F, "ButtonOK")
                                                         End Sub)
        Assert.True(Directory.Exists(Path.Combine(mvarCatalog, "Scratch")))
        Assert.IsType(Of OM.Folder)(Node(mvarServerName, "Scratch").Tag)

        ' Yes confirms the delete prompt.
        ClickMenu(Node(mvarServerName, "Scratch"), "MenuDelete", Sub(F) Answer(F, "Yes"))
        Assert.False(Directory.Exists(Path.Combine(mvarCatalog, "Scratch")))
        Assert.Null(Node(mvarServerName, "Scratch"))

        ' In a folder: a name with a slash is refused with a warning and the dialog stays open for another.
        ClickMenu(Node(mvarServerName, "Sales"), "MenuNewFolder", Sub(F)
                                                                      SetText(F, "txtItemName", "Q4/Draft")
                                                                      ' Clicked through BeginInvoke so this tick returns
                                                                      ' first. The warning box then runs its own loop and
                                                                      ' a later tick answers it; a direct Press would
                                                                      ' block inside this handler.
                                                                      F.BeginInvoke(New Action(Sub() Press(F, "ButtonOK")))
                                                                  End Sub,
                                                                  Sub(F) Answer(F, "OK"),
                                                                  Sub(F)
                                                                      SetText(F, "txtItemName", "Regional")
                                                                      Press(F, "ButtonOK")
                                                                  End Sub)
        ' The name with a slash made nothing, not even a folder for its first part.
        Assert.False(Directory.Exists(Path.Combine(mvarCatalog, "Sales", "Q4")))
        Assert.True(Directory.Exists(Path.Combine(mvarCatalog, "Sales", "Regional")))
        Assert.IsType(Of OM.Folder)(Node(mvarServerName, "Sales", "Regional").Tag)
    End Sub

    <Fact>
    Public Sub SaveAsMSReportWritesThePivotTableAsAnRdlReportInTheChosenFolderOverTheReportThere()
        Directory.CreateDirectory(Path.Combine(mvarCatalog, "Sales", "Regional"))
        ' A report already sits at the target, so the save only succeeds through the overwrite
        ' option.
        File.WriteAllText(Path.Combine(mvarCatalog, "Sales", "Regional", "Quantities.rdl"), "<Report xmlns=""http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition"" />")
        RegisterAndConnect()
        Dim MyMdx As String = "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"
        Dim MySource As DataSource = SampleSource()
        ' Wait lets the pivot document finish loading before the save reads it.
        ExecuteReport(MySource, New Cydalio.Olap.Data.PivotData(MySource.Cube, MyMdx))
        Wait()
        ' The document's text becomes the report's name, which gives Quantities.rdl.
        CType(mvarWindow.CurrentDocument, Control).Text = "Quantities"

        Dim MyQueue As New Queue(Of Action(Of Form))({
            Sub(F)
                CType(Member(F, "ChkOverwrite"), C1.Win.C1InputPanel.InputCheckBox).Checked = True
                ' Select opens the folder picker, delayed so this tick ends before that modal loop
                ' starts.
                F.BeginInvoke(New Action(Sub() Press(F, "ButtonSelect")))
            End Sub,
            Sub(F)
                Dim MyTree As TreeView = CType(Member(F, "TreeViewControl"), TreeView)
                Dim MyServerNode As TreeNode = MyTree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(N) N.Text = mvarServerName)
                MyServerNode.Expand()
                Dim MySalesNode As TreeNode = MyServerNode.Nodes.Cast(Of TreeNode).Single(Function(N) N.Text = "Sales")
                MySalesNode.Expand()
                Dim MyBounds As Drawing.Rectangle = MySalesNode.Nodes.Cast(Of TreeNode).Single(Function(N) N.Text = "Regional").Bounds
                ' Clicks inside the Regional node, two pixels in and halfway down, through the
                ' picker's own mouse-down handler.
                F.GetType.GetMethod("OnTreeViewControlMouseDown", Flags).Invoke(F, New Object() {MyTree, New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 2, MyBounds.Y + MyBounds.Height \ 2, 0)})
                Press(F, "ButtonOK")
            End Sub})
        Dim MyDialog As Form = Nothing
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(F) F.Visible AndAlso F.Modal)
                                     If MyForm Is Nothing Then Return
                                     ' The queue count tells which dialog is due: with two
                                     ' handlers left it must be the save dialog, with one the
                                     ' folder picker. Any other form falls through to the later
                                     ' branches.
                                     If MyQueue.Count > 0 AndAlso MyForm.GetType.Name = If(MyQueue.Count = 2, "DialogSaveToReportServer", "PopuRSExplorer") Then
                                         If MyQueue.Count = 2 Then MyDialog = MyForm
                                         MyQueue.Dequeue()(MyForm)
                                     ElseIf MyQueue.Count = 0 AndAlso MyForm Is MyDialog Then
                                         Press(MyForm, "ButtonOK")
                                     ElseIf MyForm.GetType.Name = "MessageBoxForm" Then
                                         MyForm.Close()
                                     End If
                                 End Sub
        MyTimer.Start()
        CType(Member(mvarWindow, "RBSaveAsMSReport"), C1.Win.C1Ribbon.RibbonButton).PerformClick()
        MyTimer.Dispose()

        Dim MyRdl As New XmlDocument
        MyRdl.Load(Path.Combine(mvarCatalog, "Sales", "Regional", "Quantities.rdl"))
        Dim MyNames As New XmlNamespaceManager(MyRdl.NameTable)
        MyNames.AddNamespace("r", "http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")
        Assert.Equal("Report", MyRdl.DocumentElement.LocalName)
        ' The pivot's MDX, the provider and both fields come through, and the second detail
        ' textbox binds Quantity.
        Assert.Equal(MyMdx, MyRdl.SelectSingleNode("/r:Report/r:DataSets/r:DataSet/r:Query/r:CommandText", MyNames).InnerText)
        Assert.Equal("OLEDB-MD", MyRdl.SelectSingleNode("/r:Report/r:DataSources/r:DataSource/r:ConnectionProperties/r:DataProvider", MyNames).InnerText)
        Assert.Equal({"[Product].[Product]", "[Measures].[Quantity]"}, MyRdl.SelectNodes("//r:Field/r:DataField", MyNames).Cast(Of XmlNode).Select(Function(N) N.InnerText).ToArray())
        Assert.Equal("=Fields!Quantity.Value", MyRdl.SelectNodes("//r:Table/r:Details//r:Textbox/r:Value", MyNames)(1).InnerText)
        ' Reading the file back with the report definition classes checks that it fits their
        ' schema; the body's first item is a table bound to DataSet1.
        Dim MyReport As Object = New Xml.Serialization.XmlSerializer(GetType(Cydalio.ReportingServices.ReportDefinition2000.Report)).Deserialize(New StringReader(MyRdl.OuterXml))
        Assert.Equal("DataSet1", CType(CType(MyReport, Cydalio.ReportingServices.ReportDefinition2000.Report).Body.ReportItems(0), Cydalio.ReportingServices.ReportDefinition2000.TableType).DataSetName)
    End Sub

    ''' <summary>The report Sales/Totals on the catalogue, over the shared data source Cube beside it.</summary>
    Private Sub WriteTotalsReport()
        ' The shared data source named by the report's DataSourceReference, placed in the same
        ' folder.
        File.WriteAllText(Path.Combine(mvarCatalog, "Sales", "Cube.rds"),
            "<RptDataSource Name=""Cube""><ConnectionProperties><Extension>OLEDB-MD</Extension><ConnectString>Data Source=SampleCube.xml</ConnectString></ConnectionProperties></RptDataSource>")
        File.WriteAllText(Path.Combine(mvarCatalog, "Sales", "Totals.rdl"),
            "<Report xmlns=""http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition""><DataSources><DataSource Name=""Cube"">" &
            "<DataSourceReference>Cube</DataSourceReference></DataSource></DataSources><DataSets><DataSet Name=""Totals""><Fields><Field Name=""Quantity""><DataField>[Measures].[Quantity]</DataField></Field></Fields>" &
            "<Query><DataSourceName>Cube</DataSourceName><CommandText>SELECT FROM [Sales]</CommandText></Query></DataSet></DataSets><Body><Height>1in</Height></Body><Width>1in</Width></Report>")
    End Sub

    <Fact>
    Public Sub ViewShowsTheReportOfTheServerInAPanelWithItsSharedDataSource()
        WriteTotalsReport()
        RegisterAndConnect()
        ' Expanded so that Node can see Totals under Sales.
        Node(mvarServerName, "Sales").Expand()

        ClickMenu(Node(mvarServerName, "Sales", "Totals"), "MenuViewReport")
        Wait()
        Dim MyViewer As Cydalio.Win.OLAP.Source.ReportViewerSource = FindAll(Of Cydalio.Win.OLAP.Source.ReportViewerSource)(CType(mvarWindow.CurrentDocument, Control)).Single()
        Assert.Equal("Totals", CType(mvarWindow.CurrentDocument, Control).Text)
        ' The viewer points at the server's base URL and at the catalogue path /Sales/Totals.
        Assert.Equal(mvarUrl, MyViewer.ServerReport.ReportServerUrl.AbsoluteUri)
        Assert.Equal("/Sales/Totals", MyViewer.ServerReport.ReportPath)
        Assert.Contains("/Sales/Totals", FindAll(Of Label)(MyViewer).Single().Text)
        Dim MyReport As OM.Report = CType(MyViewer.Tag, OM.Report)
        ' The connection string comes from the shared data source file, because the report only
        ' references it.
        Assert.Equal("Data Source=SampleCube.xml", MyReport.ReportDataSources(0).ConnectionString)
        Assert.Equal("Totals", MyReport.ReportDataSets(0).Name)
    End Sub

    <Fact>
    Public Sub DisconnectAnsweredNoKeepsTheServersBranchAndAnsweredYesClearsThePanelOfItsReport()
        WriteTotalsReport()
        RegisterAndConnect()
        Node(mvarServerName, "Sales").Expand()
        ClickMenu(Node(mvarServerName, "Sales", "Totals"), "MenuViewReport")
        Wait()
        Dim MyDocument As Control = CType(mvarWindow.CurrentDocument, Control)

        ' No keeps the branch and the open viewer.
        ClickMenu(Node(mvarServerName), "MenuDisconnect", Sub(F) Answer(F, "No"))
        Assert.NotNull(Node(mvarServerName, "Sales", "Totals"))
        Assert.Single(FindAll(Of Cydalio.Win.OLAP.Source.ReportViewerSource)(MyDocument))

        ' Yes empties the server's node and removes the viewer from the document that the report
        ' opened in.
        ClickMenu(Node(mvarServerName), "MenuDisconnect", Sub(F) Answer(F, "Yes"))
        Assert.Empty(Node(mvarServerName).Nodes)
        Assert.Empty(FindAll(Of Cydalio.Win.OLAP.Source.ReportViewerSource)(MyDocument))
    End Sub

End Class
