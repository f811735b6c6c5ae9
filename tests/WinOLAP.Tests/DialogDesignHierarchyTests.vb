Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The design hierarchy dialog over the sample cube's calendar: it opens with the members the
''' axis already holds in its list, a member ticked in the tree joins the list, and OK hands the
''' checked list back as parser objects, in the list's order.
''' </summary>
Public Class DialogDesignHierarchyTests

    Private Shared Function FindNode(ByVal MyNodes As TreeNodeCollection, ByVal MyText As String) As TreeNode
        For Each MyNode As TreeNode In MyNodes
            If MyNode.Text = MyText Then Return MyNode
            Dim MyFound As TreeNode = FindNode(MyNode.Nodes, MyText)
            If MyFound IsNot Nothing Then Return MyFound
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OkGivesTheListedAndTickedMembers()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]")
            Dim MyCube As Cube = MySample.Table.Cube
            Dim MyCalendar As Hierarchy = MyCube.Dimensions("[Date]").Hierarchies(0)
            ' The database lists whole levels (the (All) level holds its one member).
            MyCube.Database.LoadAllMembers = True
            Dim MyAxis As New ParserObjects
            MyAxis.Add(New ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Year].&[2023]")))

            Using MyDialog As New DialogDesignHierarchy(Nothing, MyCalendar, Nothing, New ImageList(), ColorSchemaEnum.Blue, Nothing)
                MyDialog.Initialize(MyAxis)
                MyDialog.Show()
                Dim MyList As ListView = CType(MyDialog.Controls.Find("lvSelectedMembers", True).Single(), ListView)
                Dim MyTree As TreeView = CType(MyDialog.Controls.Find("tvAvailableMembers", True).Single(), TreeView)
                Assert.Equal({"2023"}, MyList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                Assert.True(FindNode(MyTree.Nodes, "2023").Checked)

                FindNode(MyTree.Nodes, "2024").Checked = True
                Assert.Equal({"2023", "2024"}, MyList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                MyList.Items(0).Checked = False

                MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

                Assert.True(MyDialog.DialogOk)
                Assert.Equal({"[Date].[Calendar].[Year].&[2024]"}, MyDialog.ParserObjects.Cast(Of ParserObject)().Select(Function(o) o.UniqueName).ToArray())
            End Using
        End Using
    End Sub

End Class
