Imports Cydalio.Connectors.Olap
Imports Xunit

''' <summary>
''' The cube's object model over the stand-in's sample cube, as the cube tree reads it: its named
''' sets through their groups, and a level's properties by position and by unique name.
''' </summary>
Public Class ObjectModelTests

    Private Shared Function SalesCube() As Cube
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Return MyServer.Databases("Sales Sample").Cubes("Sales")
    End Function

    <Fact>
    Public Sub TheCubeListsItsNamedSetsThroughTheirGroups()
        Dim MyCube As Cube = SalesCube()
        Assert.Equal({1}, MyCube.NamedSetGroups(True).Select(Function(G) G.NamedSets.Count).ToArray())
        Assert.Equal({"[Bike Products]"}, MyCube.NamedSets(False).Select(Function(S) S.UniqueName).ToArray())
    End Sub

    <Fact>
    Public Sub ALevelPropertyIsFoundByPositionAndByUniqueName()
        Dim MyProperties As LevelProperties = SalesCube().Dimensions("[Product]").Hierarchies(0).Levels("[Product].[Product].[Product]").LevelProperties
        Assert.Equal(1, MyProperties.Count)
        Assert.EndsWith(".[Color]", MyProperties(0).UniqueName)
        Assert.Same(MyProperties(0), MyProperties.ItemByUniqueName(MyProperties(0).UniqueName))
    End Sub

    <Fact>
    Public Sub ACalculatedMembersTooltipBreaksItsExpressionAtEachLineFeed()
        Dim MyMember As New CalculatedMember(SalesCube().Dimensions("[Product]").Hierarchies(0).Levels("[Product].[Product].[Product]"))
        MyMember.Expression = "[Measures].[Sales]" & vbLf & "* 2"
        MyMember.SetToolTip()
        Assert.Contains("[Measures].[Sales]<br/>* 2", MyMember.ShortTooltip)
    End Sub

    ' Greater or equal finds the year searched for; plain greater would leave it out.
    <Fact>
    Public Sub ASearchForYearsFromAYearOnFindsThatYearToo()
        Dim YearLevel As Level = SalesCube().Dimensions("[Date]").Hierarchies(0).Levels.Cast(Of Level)().Single(Function(l) l.Caption = "Year")
        Dim Conditions As New SearchConditions From {New SearchCondition(YearLevel, SearchOperatorTypeEnum.OperatorNone, SearchConditionTypeEnum.GreaterOrEqual, "2024")}
        Assert.Equal({"2024"}, YearLevel.Cube.Members(Conditions).Cast(Of Member)().Select(Function(m) m.Caption).ToArray())
    End Sub

    ' A snapshot cell holds the updated value and, as StaticCell2, the current one; each sign
    ' compares the two.
    Private Shared Function SnapshotCell() As Cydalio.Olap.Data.StaticCell
        Return New Cydalio.Olap.Data.StaticCell() With {.DT = System.Data.DbType.Double, .CV = 15.0, .StaticCell2 = New Cydalio.Olap.Data.StaticCell() With {.DT = System.Data.DbType.Double, .CV = 20.0}}
    End Function

    <Fact>
    Public Sub ASnapshotCellBelowTheCurrentValueHasADifferenceSignOfOne()
        Assert.Equal(1, SnapshotCell().GetDifferenceSign())
    End Sub

    <Fact>
    Public Sub ASnapshotCellsMarkupSignComparesTheCurrentValueWithItsOwn()
        Assert.Equal(1, SnapshotCell().MarkupSign())
    End Sub

    <Fact>
    Public Sub ASnapshotCellsOtherSignsCompareTheCurrentValueWithItsOwn()
        Dim MyCell As Cydalio.Olap.Data.StaticCell = SnapshotCell()
        Assert.Equal({1, -1, 1, 1}, {MyCell.DifferenceSign(), MyCell.UpdatedOverCurrentSign(), MyCell.DifferencePercentSign(), MyCell.RatioSign()})
    End Sub

    ' A search with no condition type but a count takes that many members, with no Filter.
    <Fact>
    Public Sub ASearchWithoutAConditionTypeTakesTheFirstMembersUpToItsCount()
        Dim YearLevel As Level = SalesCube().Dimensions("[Date]").Hierarchies(0).Levels.Cast(Of Level)().Single(Function(l) l.Caption = "Year")
        Dim Conditions As New SearchConditions From {New SearchCondition(YearLevel, SearchOperatorTypeEnum.OperatorNone, SearchConditionTypeEnum.Unlimited, "", 1)}
        Assert.Equal(1, YearLevel.Cube.Members(Conditions).Count)
    End Sub

    ' A cell comment read back from the XML it wrote keeps the members it was made for.
    <Fact>
    Public Sub ACellCommentReadBackFromItsXmlKeepsItsMembers()
        Dim MyComment As New Cydalio.Olap.Data.PivotCellComment(2, 1, "[Measures].[Sales Amount]", Nothing)
        MyComment.Members.Add("[Date].[2024]")
        MyComment.Members.Add("[Store].[France]")
        Dim MyDocument As New System.Xml.XmlDocument()
        MyDocument.LoadXml(MyComment.BuildString())
        Dim MyRead As New Cydalio.Olap.Data.PivotCellComment()
        Assert.True(MyRead.ParserXMLNode(MyDocument.DocumentElement))
        Assert.Equal({"[Date].[2024]", "[Store].[France]"}, MyRead.Members.ToArray())
    End Sub

End Class
