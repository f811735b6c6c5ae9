' Checks the function catalogues the query editors offer. DAXFunctionsClient is filled by Init
' before its groups are read, and PivotQueryFunctionClient is read directly after construction.
' Groups are found by display name and functions by name. Each function carries its syntax,
' example, description and tooltip, plus a reference back to its client.
Imports Cydalio.Connectors.Olap
Imports Xunit

''' <summary>
''' The DAX and MDX function catalogues the query editors offer: its groups, and the text each entry
''' puts in front of the user.
''' </summary>
Public Class FunctionCatalogueTests

    <Fact>
    Public Sub ClientListsEachGroupOnceWithTheSyntaxAndExampleOfItsFunctions()
        Dim Client As New DAXFunctionsClient
        Client.Init()
        Dim Groups As PivotQueryFunctionGroups = Client.PivotQueryFunctionGroups
        Assert.Equal(8, Groups.Count)
        ' The display name is matched with its trailing space, so trimming group names would make
        ' Find return Nothing.
        Dim DateGroup As PivotQueryFunctionGroup = Groups.Find(Function(Group) Group.DisplayName = "Date and Time Functions ")
        Dim DateFunction As PivotQueryFunction = DateGroup.PivotQueryFunctions.Find(Function(Item) Item.Name = "DATE")
        Assert.Equal("DATE(«year»,«month»,«day»)", DateFunction.Syntax)
        Assert.Equal("=DATE(1800,1,2)", DateFunction.Example)
        Assert.Same(Client, DateFunction.QueryClient)
        Dim Tooltip As String = DateFunction.Tooltip
        ' The tooltip must hold the description, then the syntax, then the example, in that order.
        Assert.True(Tooltip.IndexOf("Returns the specified date") < Tooltip.IndexOf("DATE(«year»") AndAlso Tooltip.IndexOf("DATE(«year»") < Tooltip.IndexOf("=DATE(1800,1,2)"))
    End Sub

    <Fact>
    Public Sub YearStartAndFormatShowTheirOwnTextNotAnotherFunctions()
        Dim Client As New DAXFunctionsClient
        Client.Init()
        ' The groups are flattened into one list, so each lookup does not depend on which group
        ' holds the function.
        Dim Functions As List(Of PivotQueryFunction) = Client.PivotQueryFunctionGroups.SelectMany(Function(Group) Group.PivotQueryFunctions).ToList()
        Dim YearStart As PivotQueryFunction = Functions.Find(Function(Item) Item.Name = "STARTOFYEAR")
        Assert.Contains("first date of the year", YearStart.Description)
        Assert.StartsWith("STARTOFYEAR(", YearStart.Syntax)
        Assert.Equal("=STARTOFYEAR(DateTime[DateKey])", YearStart.Example)
        ' Each entry must show its own text; FORMAT's example has to start with FORMAT's own call.
        Assert.StartsWith("=FORMAT(", Functions.Find(Function(Item) Item.Name = "FORMAT").Example)
    End Sub

    <Fact>
    Public Sub MdxClientListsItsGroupsWithTheSyntaxOfEachFunction()
        Dim Client As New PivotQueryFunctionClient
        Dim Names As List(Of String) = Client.PivotQueryFunctionGroups.ConvertAll(Function(Group) Group.DisplayName)
        ' The thirteen MDX groups come out in alphabetical order. Groups and functions can also be
        ' indexed by name, as the next lines do.
        Assert.Equal({"Array Functions", "Dimension Functions", "Hierarchy Functions", "KPI Functions", "Level Functions", "Logical Functions", "Member Functions", "Numeric Functions", "Other Functions", "Set Functions", "String Functions", "Tuple Functions", "Type Conversion Functions"}, Names.ToArray())
        Assert.Equal("Ancestor(«Member», «Level»)", Client.PivotQueryFunctionGroups("Member Functions").PivotQueryFunctions("Ancestor").Syntax)
        Assert.Equal("StrToSet(«String Expression»)", Client.PivotQueryFunctionGroups("Type Conversion Functions").PivotQueryFunctions("StrToSet").Syntax)
    End Sub

End Class
