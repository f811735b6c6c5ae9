' Runs the ADOMD connector against SampleCube.xml, which is given as the data source to
' AdomdServer.CreateInstance. Each test creates and connects its own server, then reaches the
' Sales cube of the Sales Sample database. The tests check the listed dimensions and measures, a
' two-axis query summed per year, a member's children with their level properties, an equal-to
' search that finds nothing, and the children of a lowest-level member. CreateInstance and Connect
' share one MyError variable, which the first test expects to stay Nothing.
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Xunit

''' <summary>
''' The ADOMD connector over the stand-in's sample cube (SampleCube.xml, named by the Data Source):
''' the server opens its database and cube, which list their dimensions and measures, and a
''' two-axis query of the pivot's form sums the fact rows.
''' </summary>
Public Class AdomdConnectorTests

    <Fact>
    Public Sub TheSampleCubeListsItsObjectsAndATwoAxisQuerySumsTheFacts()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")

        ' Dimensions are compared in order, and Measures is listed first as a dimension.
        Assert.Equal({"[Measures]", "[Date]", "[Product]", "[Store]"}, MyCube.Dimensions.Select(Function(D) D.UniqueName).ToArray())
        Assert.Equal({"[Measures].[Sales Amount]", "[Measures].[Quantity]", "[Measures].[Cost]"}, MyCube.Measures.Select(Function(M) M.UniqueName).ToArray())

        Dim MyResult As New AdomdMDXResult(MyCube)
        ' The query takes the pivot's layout: each axis is NON EMPTY, named as AXIS(n) and placed
        ' on its own line.
        MyResult.MdxCommand = "SELECT" & vbCrLf & "NON EMPTY {[Measures].[Sales Amount]} ON AXIS(0)," & vbCrLf &
                              "NON EMPTY {[Date].[Calendar].[Year].MEMBERS} ON AXIS(1)" & vbCrLf & "FROM [Sales]"
        MyResult.ExecuteQuery()
        Assert.False(MyResult.HasErrors)
        Dim MyCellSet As CellSet = CType(MyResult.Result, CellSet)
        Assert.Equal({"2023", "2024"}, MyCellSet.Axes(1).Positions.Cast(Of Position).Select(Function(P) P.Members(0).Caption).ToArray())
        ' The cells follow the row positions in order, so 53959 is the 2023 sum and 41212 the 2024
        ' sum.
        Assert.Equal({53959.0, 41212.0}, MyCellSet.Cells.Cast(Of Cell).Select(Function(C) CDbl(C.Value)).ToArray())
    End Sub

    <Fact>
    Public Sub AMemberLookedUpByNameCountsAndListsItsChildrenWithTheirLevelsProperties()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")

        ' The member is found by its key form, &[Bikes]. ChildCount is a Long, hence 2L.
        Dim MyBikes As Cydalio.Connectors.Olap.Member = MyCube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]")
        Assert.Equal(2L, MyBikes.ChildCount)
        Dim MyChildren As Members = MyCube.Members(MyBikes)
        Assert.Equal({"Mountain-100", "Road-200"}, MyChildren.Select(Function(M) M.Caption).ToArray())
        ' Color is looked up by name among each child's custom member properties; Single throws if
        ' a child has no such property or has it twice.
        Assert.Equal({"Silver", "Red"}, MyChildren.Select(Function(M) M.CustomMemberProperties.Single(Function(P) P.Name = "Color").Value.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub AnEqualToSearchForANameNoMemberHasFindsNoMember()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")

        ' The level at index 2 of the first Date hierarchy is searched with EqualTo for a caption
        ' that no member carries.
        Dim MyQuarters As Cydalio.Connectors.Olap.Level = MyCube.Dimensions("[Date]").Hierarchies(0).Levels(2)
        Dim MyConditions As New SearchConditions()
        MyConditions.Add(New SearchCondition(MyQuarters, SearchOperatorTypeEnum.OperatorNone, SearchConditionTypeEnum.EqualTo, "Q5 2023", 10))
        Assert.Empty(MyCube.Members(MyConditions))
    End Sub

    <Fact>
    Public Sub AMemberOnTheLowestLevelHasNoChildren()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")

        ' Only the left-out AdomdCube.25 calls this overload, so it is reached as that file does.
        Dim MyMonth As Cydalio.Connectors.Olap.Member = MyCube.MemberFromUniqueName("[Date].[Calendar].[Month].&[2023-01]")
        ' The method is private, so reflection selects the non-public instance overload that takes
        ' one Member. If that signature changes, GetMethod returns Nothing and Invoke fails. A
        ' month lies on the lowest level, so an empty Members is expected.
        Dim MyGet As Reflection.MethodInfo = GetType(AdomdCube).GetMethod("GetAdomdMembersbyCellSet", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(Cydalio.Connectors.Olap.Member)}, Nothing)
        Assert.Empty(CType(MyGet.Invoke(MyCube, {MyMonth}), Members))
    End Sub

End Class
