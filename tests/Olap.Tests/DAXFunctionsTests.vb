Imports Cydalio.Connectors.Olap
Imports Xunit

''' <summary>
''' The DAX function catalogue the query editor offers: its groups, and the text each entry
''' puts in front of the user.
''' </summary>
Public Class DAXFunctionsTests

    <Fact>
    Public Sub ClientListsEachGroupOnceWithTheSyntaxAndExampleOfItsFunctions()
        Dim Client As New DAXFunctionsClient
        Client.Init()
        Dim Groups As PivotQueryFunctionGroups = Client.PivotQueryFunctionGroups
        Assert.Equal(8, Groups.Count)
        Dim DateGroup As PivotQueryFunctionGroup = Groups.Find(Function(Group) Group.DisplayName = "Date and Time Functions ")
        Dim DateFunction As PivotQueryFunction = DateGroup.PivotQueryFunctions.Find(Function(Item) Item.Name = "DATE")
        Assert.Equal("DATE(«year»,«month»,«day»)", DateFunction.Syntax)
        Assert.Equal("=DATE(1800,1,2)", DateFunction.Example)
        Assert.Same(Client, DateFunction.QueryClient)
        Dim Tooltip As String = DateFunction.Tooltip
        Assert.True(Tooltip.IndexOf("Returns the specified date") < Tooltip.IndexOf("DATE(«year»") AndAlso Tooltip.IndexOf("DATE(«year»") < Tooltip.IndexOf("=DATE(1800,1,2)"))
    End Sub

End Class
