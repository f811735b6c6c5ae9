Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Xunit
Imports Cell = Microsoft.AnalysisServices.AdomdClient.Cell
Imports CellSet = Microsoft.AnalysisServices.AdomdClient.CellSet

''' <summary>
''' The pivot's query as ParserBuilder assembles it from its column, row and filter parsers, run
''' over the stand-in's sample cube: one filter member becomes the slicer, several members of one
''' hierarchy are folded into one aggregated calculated member.
''' </summary>
Public Class PivotMdxTests

    <Fact>
    Public Sub ParserBuilder_SlicesTheTwoAxisQueryByTheFilterMembers()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim MyBuilder As New ParserBuilder(MyCube)
        MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
        MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[France]")))
        Assert.True(MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns) And MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows))
        Assert.True(MyBuilder.FilterParser.PrepareWhereMdx())

        Dim MyResult As New AdomdMDXResult(MyCube)
        MyResult.MdxCommand = MyBuilder.DefaultMdx
        MyResult.ExecuteQuery()
        Assert.False(MyResult.HasErrors)
        Dim MyCellSet As CellSet = CType(MyResult.Result, CellSet)
        ' The sums of the fact rows of Paris and Lyon, per year.
        Assert.Equal({49026.0, 38519.0}, MyCellSet.Cells.Cast(Of Cell).Select(Function(C) CDbl(C.Value)).ToArray())

        MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]")))
        Assert.True(MyBuilder.FilterParser.PrepareWhereMdx())
        Dim MyMdx As String = System.Text.RegularExpressions.Regex.Replace(MyBuilder.DefaultMdx, "\s", "")
        Assert.StartsWith("WITHMEMBERStore.Geography.[MM-Store.Geography]AS'Aggregate({[Store].[Geography].[Country].&[France],[Store].[Geography].[Country].&[Germany]})'SELECT", MyMdx)
        Assert.EndsWith("FROM[Sales]WHERE(Store.Geography.[MM-Store.Geography])", MyMdx)
        ' The folded member sums both countries' fact rows, per year.
        MyResult.MdxCommand = MyBuilder.DefaultMdx
        MyResult.ExecuteQuery()
        Assert.False(MyResult.HasErrors)
        Assert.Equal({53959.0, 41212.0}, CType(MyResult.Result, CellSet).Cells.Cast(Of Cell).Select(Function(C) CDbl(C.Value)).ToArray())
    End Sub

End Class
