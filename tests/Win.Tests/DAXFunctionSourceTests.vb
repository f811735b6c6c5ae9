Imports Xunit
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

''' <summary>
''' The DAX editor's function tree: each group of the DAX function client with its functions,
''' a function node carrying the function its drag hands on.
''' </summary>
Public Class DAXFunctionSourceTests

    <Fact>
    Public Sub TheTreeListsEachFunctionGroupWithItsFunctions()
        Using Images As New ImageList()
            Using Tree As DAXFunctionSource = DAXFunctionSource.CreateInstance(Images, False, New DAXFunctionsClient())
                Tree.InitialiseControlState()
                Assert.NotEmpty(Tree.Nodes)
                Dim FilterGroup As TreeNode = Tree.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Filter Functions"))
                Assert.IsType(Of PivotQueryFunctionGroup)(FilterGroup.Tag)
                Dim AllNode As TreeNode = FilterGroup.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "ALL")
                Assert.IsType(Of PivotQueryFunction)(AllNode.Tag)
            End Using
        End Using
    End Sub

End Class
