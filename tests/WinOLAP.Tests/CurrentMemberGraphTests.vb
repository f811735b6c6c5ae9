Imports Xunit

''' <summary>
''' The graph of the member picked in a rank trend table over the sample cube (Clothing, ranked 2, 3,
''' 3, 3 in the quarters of 2023): its value axis spans the member's data, and the point under the
''' mouse shows the member, its period and its value as a tooltip.
''' </summary>
Public Class CurrentMemberGraphTests

    Friend Class HostForm
        Inherits Form
        Implements Cydalio.Common.ISuperToolTip

        Public ReadOnly Property C1SuperTooltip As New C1.Win.C1SuperTooltip.C1SuperTooltip() Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Public Property ShowToolTips As Boolean = True Implements Cydalio.Common.ISuperToolTip.ShowToolTips
    End Class

    Private Shared Function ClothingGraph(ByVal MySample As SamplePivotTable) As Cydalio.Win.OLAP.PivotGraph
        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = RankTrendTableTests.RunSampleTable(MySample, Nothing)
        MyTable.Row = 3
        Dim MyQuery As New Cydalio.Solutions.PivotGraphQuery()
        MyQuery.Caption = "Clothing"
        MyQuery.Type = Cydalio.Solutions.CurrentMemberGraphType.RankData
        Return MyTable.GetPivotGraph(Nothing, MyQuery)
    End Function

    <Fact>
    Public Sub TheValueAxisSpansTheMembersRanks()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]")
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = ClothingGraph(MySample)
            MyGraph.ExecuteQuery()

            Assert.Equal(C1.Win.C1Chart.Chart2DTypeEnum.XYPlot, MyGraph.ChartGroups(0).ChartType)
            Assert.Equal(0.0, MyGraph.AxisY.Min)
            Assert.Equal(3.0, MyGraph.AxisY.Max)
        End Using
    End Sub

    <Fact>
    Public Sub ThePointUnderTheMouseShowsItsMemberPeriodAndValue()
        Using MyForm As New HostForm() With {.Width = 500, .Height = 400}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]")
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = ClothingGraph(MySample)
            MyGraph.Dock = DockStyle.Fill
            MyForm.Controls.Add(MyGraph)
            MyGraph.ExecuteQuery()
            MyForm.Show()
            Dim MyText As String = Nothing
            MyForm.C1SuperTooltip.OwnerDraw = True
            AddHandler MyForm.C1SuperTooltip.Draw, Sub(S, E) MyText = E.ToolTipText
            Dim MyMouseMove As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            ' Down the plot: the points of rank 3 (Q2 to Q4) come first, then Q1's rank 2.
            For MyY As Integer = 0 To MyGraph.Height - 1 Step 2
                MyMouseMove.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.None, 0, MyGraph.Width \ 3, MyY, 0)})
                For MyPass As Integer = 1 To 3
                    Application.DoEvents()
                Next
                If MyText IsNot Nothing AndAlso MyText.Contains("Q1 2023") Then Exit For
            Next

            Assert.NotNull(MyText)
            Assert.Contains("Clothing", MyText)
            Assert.Contains("Q1 2023", MyText)
            Assert.Contains("2.00", MyText)
        End Using
    End Sub

End Class
