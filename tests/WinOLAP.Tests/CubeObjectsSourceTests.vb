' Loads the sample cube by creating a server from SampleCube.xml, connecting, and picking the
' "Sales Sample" database and "Sales" cube. The tree under test is a subclass whose licence the
' test sets directly. The first test reads the tree's nodes, then drops the licence and rebuilds.
' The second subscribes to the server's SolutionObjectsEvent and opens the create-member dialog
' through the protected menu handler. A timer fills in and confirms the modal dialog, and the test
' then checks what the event received.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The cube objects tree over the ADOMD stand-in's sample cube (SampleCube.xml): given a cube,
''' it shows a cube node holding the dimensions (with their hierarchies) and the measures; without
''' a licence it stays empty.
''' </summary>
Public Class CubeObjectsSourceTests

    ' The tree as a host grants it: a licence is given (or not) by the form around it.
    Private Class LicensedSource
        Inherits CubeObjectsSource
        ''' <summary>
        ''' Granted backs the License override; changing it does not rebuild the tree until
        ''' RefreshCube is called.
        ''' </summary>
        Public Property Granted As LicenseEnum = LicenseEnum.Standard
        ''' <summary>
        ''' Create exposes the protected OnMenuCreate so a test can run the menu's create action
        ''' with its own item.
        ''' </summary>
        Public Sub Create(MyItem As ToolStripMenuItem)
            OnMenuCreate(MyItem, EventArgs.Empty)
        End Sub
        Public Overrides Property License As LicenseEnum
            Get
                Return Granted
            End Get
            Set(value As LicenseEnum)
                Granted = value
            End Set
        End Property
    End Class

    Private Shared Function SampleCube() As Cube
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        ' The error variable is checked once, after Connect.
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Return MyServer.Databases("Sales Sample").Cubes("Sales")
    End Function

    <Fact>
    Public Sub TheTreeShowsTheCubesDimensionsAndMeasures()
        Using MySource As New LicensedSource()
            MySource.Cube = SampleCube()

            ' The tree has a single root, the cube node, under which dimensions and measures hang.
            Assert.Equal(1, MySource.Nodes.Count)
            Dim CubeNode As TreeNode = MySource.Nodes(0)
            Assert.Equal("Sales", CubeNode.Text)
            Dim Children As String() = CubeNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
            Assert.Contains("Date", Children)
            Assert.Contains("Product", Children)
            Dim MeasuresNode As TreeNode = CubeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Measures")
            Assert.Contains("Sales Amount", MeasuresNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            ' The Date dimension node has children of its own, its hierarchies.
            Assert.True(CubeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Date").Nodes.Count > 0)

            MySource.Granted = LicenseEnum.None
            ' With no licence, rebuilding the tree leaves it with no nodes at all.
            MySource.RefreshCube()
            Assert.Equal(0, MySource.Nodes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheCreateMenuHandsTheNewCalculatedMemberToTheServer()
        Dim MyCube As Cube = SampleCube()
        ' The measures dimension is found by its IsMeasureDimension flag; its first hierarchy is
        ' where the new member is made.
        Dim MyMeasures As Hierarchy = MyCube.Dimensions.Cast(Of Dimension)().Single(Function(d) d.IsMeasureDimension).Hierarchies(0)
        Dim MyKind As SolutionObjectsEnum
        Dim MyData As Object = Nothing
        ' The handler keeps the kind and data of the last SolutionObjectsEvent so the asserts can
        ' read them after the dialog closes.
        AddHandler MyCube.Server.SolutionObjectsEvent, Sub(s As Server, k As SolutionObjectsEnum, ByRef d As Object)
                                                           MyKind = k
                                                           MyData = d
                                                       End Sub
        ' The dialog is modal: a timer fills it in and presses OK once it is shown.
        Dim MyTimer As New Timer With {.Interval = 50}
        ' Each tick polls for the dialog and returns until it is open and visible; the timer is
        ' stopped before the dialog is filled in, so the fields are set and OK is clicked only
        ' once.
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember)().FirstOrDefault()
                                     If MyDialog Is Nothing OrElse Not MyDialog.Visible Then Return
                                     MyTimer.Stop()
                                     ' Controls are looked up by name, searching all child
                                     ' controls.
                                     Dim MyPanel = MyDialog.Controls.Find("C1InputPanel1", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single()
                                     MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "TextBoxMemberName").Text = "Double Sales"
                                     CType(MyDialog.Controls.Find("MdxEditor", True).Single(), Cydalio.Win.Controls.MdxEditor).MdxCommand = "[Measures].[Sales Amount] * 2"
                                     ' The OK button sits in the right pane of the dialog's status
                                     ' bar.
                                     MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        Using MySource As New LicensedSource()
            MySource.Cube = MyCube
            ' The timer starts before Create because Create does not return until the modal dialog
            ' is closed.
            MyTimer.Start()
            ' The item's Tag carries the calculated members of the measures hierarchy, which the
            ' handler reads.
            MySource.Create(New ToolStripMenuItem("Create Member") With {.Tag = New CalculatedMembers(MyMeasures)})
        End Using
        MyTimer.Dispose()

        ' A member made under the measures hierarchy reaches the server as AddMeasure, with the
        ' name and expression typed in the dialog.
        Assert.Equal(SolutionObjectsEnum.AddMeasure, MyKind)
        Dim MyMember As CalculatedMember = Assert.IsType(Of CalculatedMember)(MyData)
        Assert.Equal("Double Sales", MyMember.Name)
        Assert.Equal("[Measures].[Sales Amount] * 2", MyMember.Expression)
    End Sub

End Class
