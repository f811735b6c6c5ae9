Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Xunit
Imports Cell = Microsoft.AnalysisServices.AdomdClient.Cell
Imports CellSet = Microsoft.AnalysisServices.AdomdClient.CellSet

''' <summary>
''' The pivot's query as ParserBuilder assembles it from its column, row and filter parsers, run
''' over the stand-in's sample cube: one filter member becomes the slicer, several members of one
''' hierarchy are folded into one aggregated calculated member; two hierarchies on an axis are
''' cross-joined, and ChangeAxis swaps the rows and the columns.
''' </summary>
Public Class PivotMdxTests

    <Fact>
    Public Sub ParserBuilder_SlicesTheTwoAxisQueryByTheFilterMembers()
        Dim MyCube As Cube = SalesCube()
        Dim MyBuilder As New ParserBuilder(MyCube)
        MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
        MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")))
        Assert.True(MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns) And MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows))
        Assert.True(MyBuilder.FilterParser.PrepareWhereMdx())

        ' The sums of the fact rows of Paris and Lyon, per year.
        Assert.Equal({49026.0, 38519.0}, CellValues(MyCube, MyBuilder.DefaultMdx))

        MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]")))
        Assert.True(MyBuilder.FilterParser.PrepareWhereMdx())
        Dim MyMdx As String = System.Text.RegularExpressions.Regex.Replace(MyBuilder.DefaultMdx, "\s", "")
        Assert.StartsWith("WITHMEMBERStore.Geography.[MM-Store.Geography]AS'Aggregate({[Store].[Geography].[Country].&[France],[Store].[Geography].[Country].&[Germany]})'SELECT", MyMdx)
        Assert.EndsWith("FROM[Sales]WHERE(Store.Geography.[MM-Store.Geography])", MyMdx)
        ' The folded member sums both countries' fact rows, per year.
        Assert.Equal({53959.0, 41212.0}, CellValues(MyCube, MyBuilder.DefaultMdx))
    End Sub

    <Fact>
    Public Sub ParserBuilder_CrossJoinsTheRowHierarchiesAndChangeAxisSwapsRowsAndColumns()
        Dim MyCube As Cube = SalesCube()
        Dim MyBuilder As New ParserBuilder(MyCube)
        MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Quantity]")))
        MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
        MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Store]").Hierarchies(0).Levels(1)))
        Assert.True(MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns) And MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows))
        ' Rows (2023, France), (2023, Germany), (2024, France), (2024, Germany); amount and quantity in each.
        Assert.Equal({49026.0, 60, 4933, 20, 38519, 67, 2693, 15}, CellValues(MyCube, MyBuilder.DefaultMdx))

        MyBuilder.ChangeAxis()
        Assert.True(MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns) And MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows))
        Assert.Equal({49026.0, 4933, 38519, 2693, 60, 20, 67, 15}, CellValues(MyCube, MyBuilder.DefaultMdx))
    End Sub

    <Fact>
    Public Sub ParserBuilder_DefaultQueryPutsAStandardDimensionOnRowsNotTheMeasures()
        Dim MyCube As Cube = SalesCube()
        Dim MyBuilder As New ParserBuilder(MyCube)
        MyBuilder.PrepareDefaultParserObjects()
        ' The time level and the measures go on columns, the first standard dimension's level on rows.
        Dim MyRowLevel As Level = CType(MyBuilder.RowParser.ParserObjects.Item(0).ServerObject, Level)
        Assert.False(MyRowLevel.Hierarchy.Dimension.IsMeasureDimension Or MyRowLevel.Hierarchy.Dimension.IsTimeDimension)
        Assert.NotEmpty(CellValues(MyCube, MyBuilder.DefaultMdx))
    End Sub

    ' A top drill-down whose member carries no inner function is saved without one, and reads back.
    <Fact>
    Public Sub ParserFunction_ReadsBackATopDrilldownSavedWithoutAnInnerFunction()
        Dim MyCube As Cube = SalesCube()
        Dim MyMember As Member = MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")
        Dim MyFunction As New ParserFunction With {.FunctionName = "DrilldownMemberTop", .Tag = New PivotMember(MyMember.UniqueName, MyMember.Caption, PivotAxisIndex.AxisIndexRow, MyMember.Level)}
        Dim MyXml As New System.Xml.XmlDocument()
        MyXml.LoadXml(MyFunction.GetXML())
        Dim MyRead As ParserFunction = ParserFunction.CreateInstance(MyXml.DocumentElement, MyCube, PivotAxisIndex.AxisIndexRow)
        Assert.Equal(MyMember.UniqueName, CType(MyRead.Tag, PivotMember).UniqueName)
    End Sub

    Private Shared Function SalesCube() As Cube
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Return MyServer.Databases("Sales Sample").Cubes("Sales")
    End Function

    Private Shared Function CellValues(ByVal MyCube As Cube, ByVal MyMdx As String) As Double()
        Dim MyResult As New AdomdMDXResult(MyCube)
        MyResult.MdxCommand = MyMdx
        MyResult.ExecuteQuery()
        Assert.False(MyResult.HasErrors)
        Return CType(MyResult.Result, CellSet).Cells.Cast(Of Cell).Select(Function(C) CDbl(C.Value)).ToArray()
    End Function

End Class
