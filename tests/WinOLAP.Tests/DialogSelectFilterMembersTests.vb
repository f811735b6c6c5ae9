' Checks the member picker over the sample cube's calendar hierarchy in two ways. The first test
' shows the dialog, expands the Year level node, ticks one member and presses OK. The second
' passes a level and search conditions to Initialize and reads the tree without showing the
' dialog. Each test opens its own server connection, and both find controls by name through a
' recursive walk.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The member picker under Xvfb over the ADOMD stand-in's sample cube (SampleCube.xml): the tree
''' lists the hierarchy's levels, a level opens on its members read from the cube, and OK hands
''' back the checked members as parser objects.
''' </summary>
Public Class DialogSelectFilterMembersTests

    ''' <summary>
    ''' Depth-first walk of the control tree that returns the first control matching both the name
    ''' and type T. It returns Nothing when none matches, so a missing control gives Nothing rather
    ''' than an exception.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(MyParent As Control, MyName As String) As T
        For Each MyChild As Control In MyParent.Controls
            If MyChild.Name = MyName AndAlso TypeOf MyChild Is T Then Return CType(MyChild, T)
            Dim MyFound As T = Find(Of T)(MyChild, MyName)
            If MyFound IsNot Nothing Then Return MyFound
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ALevelOpensOnItsMembersAndOkHandsBackTheCheckedOnes()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim Calendar As Hierarchy = MyCube.Dimensions("[Date]").Hierarchies(0)

        Using MyDialog As New DialogSelectFilterMembers(Calendar, ColorSchemaEnum.Blue, True)
            MyDialog.Initialize(False)
            MyDialog.Show()
            Dim Tree As TreeView = Find(Of TreeView)(MyDialog, "tvAvailableMembers")
            Dim Levels As String() = Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
            Assert.Contains("Year", Levels)
            Assert.Contains("Month", Levels)

            Dim YearNode As TreeNode = Tree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Year")
            ' The members are asserted only after Expand, so the two years are expected as the
            ' level node's children once it is opened.
            YearNode.Expand()
            Assert.Equal({"2023", "2024"}, YearNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())

            ' Nodes(1) is 2024 by the assert above, and the caption read after OK is that
            ' member's.
            YearNode.Nodes(1).Checked = True
            Dim MyBar = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
            MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

            Assert.True(MyDialog.DialogOk)
            Assert.Equal(1, MyDialog.ParserObjects.Count)
            Assert.Equal("2024", MyDialog.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub ALevelOpensOnTheMembersItsSearchConditionsFind()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim Calendar As Hierarchy = MyCube.Dimensions("[Date]").Hierarchies(0)
        Dim YearLevel As Level = Calendar.Levels.Cast(Of Level)().Single(Function(l) l.Caption = "Year")
        ' A single EndsWith condition with the value "4" on the Year level. Of 2023 and 2024 only
        ' 2024 matches, which is the one child expected below.
        Dim Conditions As New SearchConditions From {New SearchCondition(YearLevel, SearchOperatorTypeEnum.OperatorNone, SearchConditionTypeEnum.EndsWith, "4")}

        Using MyDialog As New DialogSelectFilterMembers(Calendar, ColorSchemaEnum.Blue, True)
            MyDialog.Initialize(YearLevel, Conditions)
            Dim Tree As TreeView = Find(Of TreeView)(MyDialog, "tvAvailableMembers")
            Dim YearNode As TreeNode = Tree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Year")
            Assert.Equal({"2024"}, YearNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        End Using
    End Sub

End Class
