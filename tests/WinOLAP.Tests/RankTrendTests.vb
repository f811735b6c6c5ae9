Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Xunit

''' <summary>
''' The rank trend of a member over time (RSMember): the least-squares line through its relative
''' ranks, period by period, which the rank tooltip lists beside the ranks.
''' </summary>
Public Class RankTrendTests

    <Fact>
    Public Sub TheRankTrendIsTheLeastSquaresLineThroughTheRanks()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Dim MyResult As New AdomdMDXResult(MyServer.Databases("Sales Sample").Cubes("Sales"))
        MyResult.MdxCommand = "SELECT {[Measures].[Sales Amount]} ON AXIS(0)," & vbCrLf &
                              "{[Date].[Calendar].[Quarter].MEMBERS} ON AXIS(1)" & vbCrLf & "FROM [Sales]"
        MyResult.ExecuteQuery()
        Dim MyQuarters As PositionCollection = CType(MyResult.Result, CellSet).Axes(1).Positions

        Dim MyMember As New RSMember(MyQuarters(0).Members(0))
        Dim MyRanks() As Integer = {1, 3, 2, 4}
        For i As Integer = 0 To MyRanks.Length - 1
            Dim MyPeriod As New RSTimeMember(MyQuarters(i).Members(0))
            MyPeriod.RelativeRank = MyRanks(i)
            MyMember.RSTimeMembers.Add(MyPeriod, True)
        Next

        MyMember.CalculateTrend()

        ' rank = 0.8 * period + 0.5 for the ranks 1, 3, 2, 4
        Assert.Equal({1.3, 2.1, 2.9, 3.7}, MyMember.RSTimeMembers.Select(Function(T) Math.Round(T.RankData, 6)).ToArray())
        Assert.Contains("<parm>Q2 2023</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;3.00</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;2.10</parm>", MyMember.RankTooltip)
    End Sub

End Class
