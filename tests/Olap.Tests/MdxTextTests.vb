' Checks the text routines that the pivot's MDX passes through. CommonRoutines turns
' pipe-separated MDX into lines, finds clause keywords outside brackets and braces, and formats
' typed MDX. The parser objects build tuple, set and function text with pipes as line marks.
' PivotData splits a query into its clauses, and a filter condition writes and reads its key:value
' pairs. Only the PivotData test connects to SampleCube.xml, to get a cube.
Imports Cydalio.Common.Constants
Imports Cydalio.OlapParser
Imports Xunit

''' <summary>
''' The text rules the pivot's MDX passes through: the query layout ParserBuilder sends, the
''' clause search the axis parser relies on, and the MDX editor's formatting.
''' </summary>
Public Class MdxTextTests

    <Fact>
    Public Sub OptimizeMdxCommand_TurnsPipesIntoLinesAndDropsBlankLinesAndIndentation()
        ' Pipes become CRLF. The double pipe's empty line is dropped, the tab and leading spaces
        ' are stripped, and the trailing pipe leaves no final line break.
        Dim Mdx As String = "WITH|MEMBER [Measures].[x] AS 1||SELECT|" & vbTab & "NON EMPTY {[Measures].[x]} ON 0|  FROM [Sales]|"
        Assert.Equal("WITH" & vbCrLf & "MEMBER [Measures].[x] AS 1" & vbCrLf & "SELECT" & vbCrLf & "NON EMPTY {[Measures].[x]} ON 0" & vbCrLf & "FROM [Sales]",
                     CommonRoutines.OptimizeMdxCommand(Mdx))
    End Sub

    <Fact>
    Public Sub FindMDXTokenPosition_SkipsTokensInsideBracketsAndBraces()
        Dim Mdx As String = "SELECT {[Where].[Where]} ON 0 FROM [Sales] WHERE ([Date].[2024])"
        ' The two Where words inside brackets are skipped. With True as the fourth argument the
        ' search runs from the end, so it finds the slicer's WHERE at InStrRev's 1-based position.
        ' A FROM that appears only inside brackets gives 0.
        Assert.Equal(InStr(Mdx, "FROM"), CommonRoutines.FindMDXTokenPosition(Mdx, "FROM"))
        Assert.Equal(InStrRev(Mdx, "WHERE"), CommonRoutines.FindMDXTokenPosition(Mdx, "WHERE", 1, True))
        Assert.Equal(0, CommonRoutines.FindMDXTokenPosition("SELECT [a FROM b] ON 0", "FROM"))
    End Sub

    <Fact>
    Public Sub FormatMdxSyntax_NamesAxesAndPutsClausesOnTheirOwnLines()
        ' The "as" inside brackets is not taken as a keyword. "on columns" becomes ON AXIS(0) on
        ' its own line, keywords are upper-cased, and the cube name ends the text.
        Dim Formatted As String = CommonRoutines.FormatMdxSyntax("select {[Measures].[Sales as Amount]} on columns from [Sales]")
        Dim Lines() As String = Split(Formatted.TrimEnd(), vbCrLf)
        Assert.Equal("SELECT", Lines(0))
        Assert.Contains("[Measures].[Sales as Amount]", Formatted)
        Assert.Contains(Lines, Function(Line) Line.Trim() = "ON AXIS(0)")
        Assert.Equal("[Sales]", Lines(Lines.Length - 1).Trim())
    End Sub

    <Fact>
    Public Sub FunctionParameterTuple_JoinsTheExpressionWithItsMembersOnce()
        ' MembersExpression lists members separated by pipes. TupleExpression puts the expression
        ' and the members in parentheses, leaves the expression out when it is already among the
        ' members, and gives the bare expression when there are no members. Clone keeps both
        ' properties.
        Dim Parameter As New ParserFunctionParameter With {.Expression = "[Measures].[Sales]", .MembersExpression = "[Date].[2024]|[Store].[Paris]"}
        Assert.Equal("([Measures].[Sales],[Date].[2024],[Store].[Paris])", Parameter.Clone().TupleExpression)
        Parameter.MembersExpression = "[Date].[2024]|[Measures].[Sales]"
        Assert.Equal("([Date].[2024],[Measures].[Sales])", Parameter.TupleExpression)
        Parameter.MembersExpression = ""
        Assert.Equal("[Measures].[Sales]", Parameter.TupleExpression)
    End Sub

    <Fact>
    Public Sub HierarchySet_ListsIncludedMembersAndWrapsVisualTotalsAndFunctions()
        Dim Set1 As New ParserHierarchy(Nothing)
        Set1.ParserMembers.Add(New ParserMember("[Date].[Year]", "Year", ParserObjectEnum.Level))
        Set1.ParserMembers.Add(New ParserMember("[Date].[2024]", "2024", ParserObjectEnum.Member))
        ' A Level entry becomes .MEMBERS followed by " ,", and each entry ends with a pipe.
        Assert.Equal("[Date].[Year].MEMBERS ,|[Date].[2024]|", Set1.GetHeirarchyCommand())

        Set1.VisualTotals = True
        ' VisualTotals wraps the same list in braces inside a VisualTotals call, with each token
        ' set off by pipes.
        Assert.Equal("VisualTotals|(|{|[Date].[Year].MEMBERS ,|[Date].[2024]||}|)", Set1.GetHeirarchyCommand())

        Set1.VisualTotals = False
        Set1.ParserFunctions.Add(New ParserFunction With {.FunctionName = "TopCount",
            .FunctionParameters = New ParserFunctionParameters From {New ParserFunctionParameter With {.ValueExpression = "10", .Expression = "[Measures].[Sales]"}}})
        ' The function name opens the call and the set is wrapped in braces, followed by
        ' ValueExpression and then Expression as arguments.
        Assert.Equal("TopCount|(|{|[Date].[Year].MEMBERS ,|[Date].[2024]||},|10, |[Measures].[Sales]|)|", Set1.GetHeirarchyCommandWithFunction())
    End Sub

    ' A drilldown that takes out the children outside or between two values closes its Filter.
    <Fact>
    Public Sub DrilldownExcept_ClosesTheChildrenFilterOfAnOutsideOrBetweenCondition()
        ' Splitting on a character gives one more piece than there are occurrences, so equal piece
        ' counts mean as many opening as closing parentheses, for both operators.
        For Each MyOperator As Cydalio.Connectors.Olap.CVFunctionOperator In {Cydalio.Connectors.Olap.CVFunctionOperator.OperatorOutside, Cydalio.Connectors.Olap.CVFunctionOperator.OperatorBetween}
            Dim MyParent As New Cydalio.Olap.Data.PivotMember("[Date].[2024]", "2024", Cydalio.Olap.Data.PivotAxisIndex.Rows, Nothing)
            MyParent.Tag = New ParserFunction With {.FunctionParameters = New ParserFunctionParameters From {New ParserFunctionParameter With {.Expression = "[Measures].[Sales]", .[Operator] = MyOperator, .ValueExpression = "10", .ValueExpression2 = "20"}}}
            Dim MyMdx As String = New ParserFunction With {.FunctionName = "DrilldownMemberFilterExcept", .Tag = MyParent}.GetFunctionMdx("{[Date].[Year].MEMBERS}")
            Assert.Equal(MyMdx.Split("("c).Length, MyMdx.Split(")"c).Length)
        Next
    End Sub

    ' A typed query's slicer ends where its CELL PROPERTIES clause begins.
    <Fact>
    Public Sub PivotData_SplitsATypedQueryIntoItsFromWhereAndCellPropertiesClauses()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Cydalio.Connectors.Olap.Server = Cydalio.Connectors.Olap.AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        ' The slicer stops where CELL PROPERTIES begins, and that clause keeps only its own text.
        Dim MyPivot As New Cydalio.Olap.Data.PivotData(MyServer.Databases("Sales Sample").Cubes("Sales"), "SELECT {[Measures].[Sales Amount]} ON 0 FROM [Sales] WHERE ([Date].[2024]) CELL PROPERTIES VALUE")
        Assert.Equal("([Date].[2024])", MyPivot.WhereClause)
        Assert.Equal("VALUE", MyPivot.CellPropertiesClause)
        ' A subselect's own WHERE stays in the FROM clause, and an outer one is still the slicer.
        MyPivot = New Cydalio.Olap.Data.PivotData(MyPivot.Cube, "SELECT {[Measures].[Sales Amount]} ON 0 FROM (SELECT {[Date].[2024]} ON AXIS(0) FROM [Sales] WHERE ([Store].[France]))")
        ' A nested FROM is kept whole, including its inner WHERE, and only a WHERE after it is
        ' taken as the slicer.
        Assert.Equal("(SELECT {[Date].[2024]} ON AXIS(0) FROM [Sales] WHERE ([Store].[France]))", MyPivot.FromClause)
        Assert.Equal("", MyPivot.WhereClause)
        MyPivot = New Cydalio.Olap.Data.PivotData(MyPivot.Cube, "SELECT {[Measures].[Sales Amount]} ON 0 FROM (SELECT {[Date].[2024]} ON AXIS(0) FROM [Sales]) WHERE ([Store].[France])")
        Assert.Equal("([Store].[France])", MyPivot.WhereClause)
    End Sub

    ' A saved filter condition names its connector and operator as the enumerations declare them
    ' (OperatorLess, not one of the other names the value carries), and reads them back so.
    <Fact>
    Public Sub AFilterConditionIsWrittenAndReadUnderTheDeclaredNames()
        Dim MyCondition As New ParserFilterCondition(Cydalio.Connectors.Olap.CVFunctionConnector.ExpressionAndNot, "Sales", Cydalio.Connectors.Olap.CVFunctionOperator.OperatorLess, "100")
        ' BuildString writes the pairs in a fixed order, each as key:value followed by a
        ' semicolon, with the enumerations named as declared.
        Assert.Equal("ExpressionConnector:ExpressionAndNot;ItemName:Sales;Operator:OperatorLess;Expression:100;", MyCondition.BuildString())

        Dim MyRead As New ParserFilterCondition()
        ' ParseString returns True when the text is read, and the names map back to their
        ' enumeration values.
        Assert.True(MyRead.ParseString("ExpressionConnector:ExpressionAnd;ItemName:Sales;Operator:OperatorMore;Expression:100;"))
        Assert.Equal(Cydalio.Connectors.Olap.CVFunctionConnector.ExpressionAnd, MyRead.FilterExpressionConnector)
        Assert.Equal(Cydalio.Connectors.Olap.CVFunctionOperator.OperatorMore, MyRead.FilterOperator)
    End Sub

End Class
