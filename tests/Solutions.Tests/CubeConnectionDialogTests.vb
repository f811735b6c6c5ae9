Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The cube connection dialog under Xvfb: connecting to the server its input panel names lists the
''' server's databases and the first database's cubes by name under their header's caption; a click
''' on the header picks no cube, a cube picked there with the mouse names the data source, and OK (on
''' the ribbon status bar), enabled once the database and cube are picked, registers the new data
''' source with the solution.
''' </summary>
Public Class CubeConnectionDialogTests

    <Fact>
    Public Sub ConnectingListsTheDatabasesAndCubesAndAPickedCubeNamesTheDataSource()
        Dim MyDirectory As String = IO.Path.Combine(IO.Path.GetTempPath(), "CubeConnectionDialogTests" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(New SolutionClient(), MyDirectory).DataSourceClient
            Using MyDialog As New Cydalio.Win.Connection.DialogCubeConnection(MyClient, New ImageList(), ColorSchemaEnum.Blue)
                MyDialog.Show()
                Dim MyPanel As C1InputPanel = MyDialog.Controls.OfType(Of C1InputPanel)().Single()
                Dim MyItem = Function(MyName As String) MyPanel.Items.Single(Function(i) i.Name = MyName)
                Dim MyOK = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK")

                MyItem("CboServers").Text = "SampleCube.xml"
                CType(MyItem("ButtonConnect"), InputButton).PerformClick()
                Assert.Equal({"Sales Sample"}, CType(MyItem("cboDatabases"), InputComboBox).Items.Select(Function(o) o.Text))
                ' The cube list is opened and an entry (0 the header, 1 Sales) clicked with the mouse (xdotool), as a user does.
                Dim MyCubes As ComboBox = CType(MyItem("cboCubes").Control, ComboBox)
                Dim MyPick = Sub(MyIndex As Integer)
                                 For Each MyPoint As Drawing.Point In {New Drawing.Point(MyCubes.Width - 8, MyCubes.Height \ 2), New Drawing.Point(40, MyCubes.Height + MyCubes.ItemHeight * MyIndex + MyCubes.ItemHeight \ 2 + 1)}
                                     MyPoint = MyCubes.PointToScreen(MyPoint)
                                     Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", MyPoint.X, MyPoint.Y)).WaitForExit()
                                     For i As Integer = 1 To 40
                                         Application.DoEvents()
                                         Threading.Thread.Sleep(10)
                                     Next
                                 Next
                             End Sub
                Assert.Equal({"Cubes", "Sales"}, MyCubes.Items.Cast(Of Object)().Select(Function(o) MyCubes.GetItemText(o)))
                MyPick(0)
                Assert.Equal("Cubes", MyCubes.Text)
                Assert.Equal("", MyItem("txtDSName").Text)
                Assert.False(MyOK.Enabled)
                MyPick(1)

                Assert.Equal("Sales(Sales Sample.SampleCube.xml)", MyItem("txtDSName").Text)
                Assert.True(MyOK.Enabled)

                ' OK registers the new data source with the solution's client.
                CType(MyOK, C1.Win.C1Ribbon.RibbonButton).PerformClick()
                Assert.True(MyDialog.DialogOk)
                Assert.Contains(MyDialog.DataSource, MyClient.DataSources.Cast(Of DataSource)())
            End Using
        Finally
            IO.Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    ''' <summary>
    ''' The server list's Browse servers opens the network browser; Enter there before a computer is picked (Accept is
    ''' off) leaves it open, and its Escape takes the list back to its first server.
    ''' </summary>
    <Fact>
    Public Sub EnterInTheServerBrowserBeforeAComputerIsPickedLeavesItOpen()
        Dim MyDirectory As String = IO.Path.Combine(IO.Path.GetTempPath(), "CubeConnectionDialogTests" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(New SolutionClient(), MyDirectory).DataSourceClient
            Using MyDialog As New Cydalio.Win.Connection.DialogCubeConnection(MyClient, New ImageList(), ColorSchemaEnum.Blue)
                MyDialog.Show()
                Dim MyServers As InputComboBox = CType(MyDialog.Controls.OfType(Of C1InputPanel)().Single().Items.Single(Function(i) i.Name = "CboServers"), InputComboBox)
                ' The key goes to the browser form as its KeyPreview hands it on.
                Dim MyKey = Sub(MyForm As Form, MyCode As Keys) GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyForm, New Object() {New KeyEventArgs(MyCode)})
                Dim MyOpenAfterEnter As Boolean = False
                Dim MyTimer As New Timer() With {.Interval = 50}
                AddHandler MyTimer.Tick, Sub()
                                             Dim MyBrowser As Form = Application.OpenForms.OfType(Of Cydalio.Win.Connection.DialogSelectServer)().FirstOrDefault(Function(f) f.Visible)
                                             If MyBrowser Is Nothing Then Exit Sub
                                             MyTimer.Stop()
                                             MyKey(MyBrowser, Keys.Enter)
                                             MyOpenAfterEnter = MyBrowser.Visible
                                             MyKey(MyBrowser, Keys.Escape)
                                         End Sub
                MyTimer.Start()
                MyServers.SelectedIndex = MyServers.Items.Count - 2
                MyTimer.Dispose()

                Assert.True(MyOpenAfterEnter)
                Assert.Equal("LOCALHOST", MyServers.Text)
            End Using
        Finally
            IO.Directory.Delete(MyDirectory, True)
        End Try
    End Sub

End Class
