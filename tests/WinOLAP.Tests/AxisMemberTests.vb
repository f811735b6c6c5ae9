' Runs one MDX query over the sample cube, with Sales Amount on columns and the years on rows, and
' checks the ADOMD members it returns. One test collects the row members in AdomdMembers and reads
' their captions, their MDX set text, their clones and a lookup by name. The other maps a single
' year onto the cube's own Member, level, hierarchy and dimension.
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Xunit

''' <summary>
''' The members of a pivot's axes, read from a query over the ADOMD stand-in's sample cube
''' (SampleCube.xml): AdomdMembers keeps each member once, names them for the MDX and the caption,
''' and AdomdHelper maps them onto the cube's own object model.
''' </summary>
Public Class AxisMemberTests

    ''' <summary>
    ''' Connects to the server described by SampleCube.xml and returns the cell set; MyCube is
    ''' passed ByRef so the caller also gets the cube the query ran on.
    ''' </summary>
    Private Shared Function RunQuery(ByRef MyCube As Cube) As CellSet
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        MyCube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim MyResult As New AdomdMDXResult(MyCube)
        MyResult.MdxCommand = "SELECT" & vbCrLf & "NON EMPTY {[Measures].[Sales Amount]} ON AXIS(0)," & vbCrLf &
                              "NON EMPTY {[Date].[Calendar].[Year].MEMBERS} ON AXIS(1)" & vbCrLf & "FROM [Sales]"
        MyResult.ExecuteQuery()
        Assert.False(MyResult.HasErrors)
        Return CType(MyResult.Result, CellSet)
    End Function

    <Fact>
    Public Sub TheMembersOfACellAreKeptOnceAndNamedWithoutTheMeasure()
        Dim MyCube As Cube = Nothing
        Dim MyCellSet As CellSet = RunQuery(MyCube)
        Dim MyMeasure As Microsoft.AnalysisServices.AdomdClient.Member = MyCellSet.Axes(0).Positions(0).Members(0)
        Dim MyMembers As New AdomdMembers

        For Each MyPosition As Position In MyCellSet.Axes(1).Positions
            MyMembers.Add(MyPosition.Members(0))
            ' Adding a member a second time returns the index it already has and leaves the count
            ' unchanged.
            Assert.Equal(MyMembers.Count - 1, MyMembers.Add(MyPosition.Members(0)))
        Next
        Assert.Equal(2, MyMembers.Count)
        Assert.True(MyMembers.IsSameHierarchy(MyCube))
        Assert.True(MyMembers.IsSameLevel(MyCube))

        MyMembers.Add(MyMeasure)
        Assert.Equal("2023|2024", MyMembers.GetCaption())
        ' Passing True includes the measure in the caption.
        Assert.Equal("2023|2024|Sales Amount", MyMembers.GetCaption(True))
        Assert.Equal("{|" & MyMembers(0).UniqueName & ",|" & MyMembers(1).UniqueName & ",|[Measures].[Sales Amount]|}",
                     MyMembers.GetHeirarchyCommand(True))
        ' Clone(True) leaves the measure out, while Clone() keeps all three members.
        Assert.Equal(2, MyMembers.Clone(True).Count)
        Assert.Equal(3, MyMembers.Clone().Count)
        ' The lookup by unique name ignores case.
        Assert.Same(MyMeasure, MyMembers("[MEASURES].[SALES AMOUNT]"))
    End Sub

    <Fact>
    Public Sub AnAxisMemberMapsOntoTheCubesLevelAndHierarchy()
        Dim MyCube As Cube = Nothing
        Dim MyCellSet As CellSet = RunQuery(MyCube)
        Dim MyYear As Microsoft.AnalysisServices.AdomdClient.Member = MyCellSet.Axes(1).Positions(0).Members(0)

        Dim MyMember As Cydalio.Connectors.Olap.Member = AdomdHelper.GetMember(MyCube, MyYear)
        Assert.Equal(MyYear.UniqueName, MyMember.UniqueName)
        Assert.Equal("2023", MyMember.Caption)
        ' The ADOMD member's LevelName is the level's unique name in the cube.
        Assert.Same(MyCube.LevelFromUniqueName(MyYear.LevelName), MyMember.Level)
        Assert.Equal("[Date].[Calendar]", AdomdHelper.GetParentHeirarchyUniqueName(MyCube, MyYear))
        Assert.Equal("[Date]", AdomdHelper.GetParentDimensionUniqueName(MyCube, MyYear))
    End Sub

End Class
