' Runs the table's rank query, shows the result as a grid, saves its graph settings and builds
' graph data for one member. The asynchronous result of mvarAdomdMDXResult comes back through the
' ExecuteComplete or ExecuteError handler, and on success the handler passes the cell set to
' DisplayRanks. DisplayRanks rebuilds RSData's periods and members from the three-axis cell set.
' It then runs ReadRankStatistics as a second, synchronous query for oscillation and stability,
' and only after that lays out the grid. mvarIsDisplayAvailable is cleared when DisplayRanks
' starts and set when it finishes, which tells the handler which event to raise, and each data
' row's UserData holds its IRSMember for GetPivotGraph to read back.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

' Members of AdomdRankTrendTable whose first-commit bodies rest on another rank model (QueryMode,
' History, the RFMN/commission saves, a dimension view, a RankTrends object): written plainly over
' the model RankTrendTable and RSData hold. The other bodies sit line for line in the Left out
' pieces AdomdRankTrendTable.Other, .3.Other, .10.Other.
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region " IQuery "

    ''' <summary>Runs the table's rank query (ExecuteInternally).</summary>
    Public NotOverridable Overrides Sub ExecuteQuery()
        ' Execute and refresh share one path, so a change to how the query runs belongs in
        ' ExecuteInternally.
        Me.ExecuteInternally()
    End Sub

    ''' <summary>Runs the rank query again over the table's rank data.</summary>
    Public Overrides Sub RefreshQuery()
        Me.ExecuteInternally()
    End Sub

    ''' <summary>
    ''' Writes the table's rank analysis (SaveRankData, which ParseQuery reads back) and its graph
    ''' queries into a rank quadrant query, in the form ParsePivotGraphs and ParseRankQuadrantGraphs
    ''' read back.
    ''' </summary>
    Public Overrides Sub SaveQuery(MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
        ' A source that is not a RankQuadrantQuery is ignored without error, and nothing is
        ' written.
        Dim MyQuery As RankQuadrantQuery = TryCast(MySource, RankQuadrantQuery)
        If MyQuery Is Nothing Then Exit Sub
        ' Rank data is written even when the query has no graph nodes; each graph section is
        ' skipped on its own when its node is Nothing.
        Me.SaveRankData(MyQuery)
        Dim MyNode As Xml.XmlNode = MyQuery.PivotGraphsNode
        If MyNode IsNot Nothing Then
            For Each MyGraphQuery As PivotGraphQuery In Me.PivotGraphQueries
                ' Each graph becomes a PivotGraph element whose children come in the order
                ' Caption, UniqueName, PanelID from SaveGraphNode, followed by Type holding the
                ' enum's name.
                SaveGraphNode(MyNode, GetType(PivotGraph).Name, MyGraphQuery.Caption, MyGraphQuery.UniqueName, MyGraphQuery.PanelID).AppendChild(MyNode.OwnerDocument.CreateElement("Type")).InnerText = MyGraphQuery.Type.ToString()
            Next
        End If
        MyNode = MyQuery.RankQuadrantGraphsNode
        If MyNode IsNot Nothing Then
            For Each MyGraphQuery As RankQuadrantGraphQuery In Me.RankQuadrantGraphQueries
                ' Quadrant graphs get the same three common children, followed by QuadrantColors
                ' where pivot graphs have Type.
                SaveGraphNode(MyNode, GetType(RankQuadrantGraph).Name, MyGraphQuery.Caption, MyGraphQuery.UniqueName, MyGraphQuery.PanelID).AppendChild(MyNode.OwnerDocument.CreateElement("QuadrantColors")).InnerText = MyGraphQuery.QuadrantColors
            Next
        End If
    End Sub

    Private Shared Function SaveGraphNode(ByVal MyParent As Xml.XmlNode, ByVal MyName As String, ByVal MyCaption As String, ByVal MyUniqueName As String, ByVal MyPanelID As String) As Xml.XmlNode
        ' Elements are created through the parent's owner document so they belong to the same
        ' XmlDocument; the new element is returned so callers can append their own child after the
        ' three common ones.
        Dim MyNode As Xml.XmlNode = MyParent.AppendChild(MyParent.OwnerDocument.CreateElement(MyName))
        MyNode.AppendChild(MyParent.OwnerDocument.CreateElement("Caption")).InnerText = MyCaption
        MyNode.AppendChild(MyParent.OwnerDocument.CreateElement("UniqueName")).InnerText = MyUniqueName
        MyNode.AppendChild(MyParent.OwnerDocument.CreateElement("PanelID")).InnerText = MyPanelID
        Return MyNode
    End Function

#End Region

#Region " Graphs "

    ''' <summary>A new graph of the table's current member, of the query's type, kept with its graphs.</summary>
    Public Overrides Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, _
                                            ByVal MyQuery As Solutions.PivotGraphQuery) As PivotGraph
        If MyQuery Is Nothing Then Return Nothing
        Dim MyGraph As New CurrentMemberGraph(Me, MyQuery.Type)
        MyGraph.PivotGraphSetting = MyPivotGraphSetting
        MyGraph.Caption = MyQuery.Caption
        Dim MyMember As IRSMember = Nothing
        ' Row 0 is the fixed header, so only rows at or below Rows.Fixed are read, and
        ' DisplayRanks stores each data row's IRSMember in its UserData. On the header row, or a
        ' row with no member, the graph is created without data but is still added to PivotGraphs
        ' and returned.
        If Me.Row >= Me.Rows.Fixed Then MyMember = TryCast(Me.Rows(Me.Row).UserData, IRSMember)
        If MyMember IsNot Nothing Then MyGraph.PivotGraphData = GetMemberGraphData(MyMember, MyQuery.Type)
        Me.PivotGraphs.Add(MyGraph)
        Return MyGraph
    End Function

    ''' <summary>
    ''' One series of the member over the periods: its values (ActualValues), the cube's trend of
    ''' them (TrendValues, TrendData), the least-squares line of its ranks (RankTrend, TrendRank), else
    ''' its relative ranks.
    ''' </summary>
    Private Shared Function GetMemberGraphData(ByVal MyMember As IRSMember, ByVal MyType As CurrentMemberGraphType) As Cydalio.Olap.Data.PivotGraphData
        ' One value is taken per period in RSTimeMembers order, and each label's text and index
        ' are the running count, so labels are numbered from 1.
        Dim MyData As Cydalio.Olap.Data.PivotGraphData = Cydalio.Olap.Data.PivotGraphData.CreateInstance()
        Dim MyValues As New List(Of Double)
        For Each MyTimeMember As IRSTimeMember In MyMember.RSTimeMembers
            Select Case MyType
                Case CurrentMemberGraphType.ActualValues
                    MyValues.Add(MyTimeMember.ActualValue)
                Case CurrentMemberGraphType.TrendValues, CurrentMemberGraphType.TrendData
                    MyValues.Add(MyTimeMember.TrendData)
                Case CurrentMemberGraphType.RankTrend, CurrentMemberGraphType.TrendRank
                    MyValues.Add(MyTimeMember.RankData)
                Case Else
                    MyValues.Add(MyTimeMember.RelativeRank)
            End Select
            MyData.DataLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(MyTimeMember.Caption, MyValues.Count.ToString(), MyValues.Count))
        Next
        ' The array holds one series with one-based indexes: relative ranks 4, 2 and 3 give
        ' Data(1,1)=4, Data(1,2)=2 and Data(1,3)=3, then MinY 2, MaxY 4 and StackedMaxY 4.
        MyData.PrepareDataArray(1, MyValues.Count)
        For MyPoint As Integer = 0 To MyValues.Count - 1
            MyData.Data.SetValue(MyValues(MyPoint), 1, MyPoint + 1)
        Next
        MyData.Legends.Add(New Cydalio.Olap.Data.PivotGraphLabel(MyMember.Caption, "1", 1))
        ' With no periods the Y range is left as CreateInstance set it, because Min and Max throw
        ' on an empty list.
        If MyValues.Count > 0 Then
            MyData.MinY = MyValues.Min()
            MyData.MaxY = MyValues.Max()
            MyData.StackedMaxY = MyData.MaxY
        End If
        Return MyData
    End Function

#End Region

#Region " Results "

    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteComplete
        ' Busy is cleared before the cancel check, so a cancelled or missing result still frees
        ' the table but raises no event.
        Me.IsBusy = False
        If MyCPAsynQuery Is Nothing OrElse MyCPAsynQuery.IsCancelled Then Exit Sub
        Me.DisplayRanks(TryCast(MyCPAsynQuery.Result, CellSet))
        ' DisplayRanks sets the flag only after the grid is filled, so a cell set without exactly
        ' three axes is reported as ExecutionError with the query's last error.
        If mvarIsDisplayAvailable Then
            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionCompleted, Nothing)
        Else
            Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionError, MyCPAsynQuery.LastError)
        End If
    End Sub

    Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteError
        Me.IsBusy = False
        Me.OnPropertyChanged(Me, RankTrendTableEvents.ExecutionError, MyCPAsynQuery.LastError)
    End Sub

    ''' <summary>
    ''' Reads the rank cell set (periods on axis 0, members on axis 1, absolute rank, relative rank
    ''' and value on axis 2) into the rank data's members, and lays it out: one row a member, its
    ''' relative rank in each period, then its latest, greatest, least and average rank.
    ''' </summary>
    Private Sub DisplayRanks(ByVal MyCellSet As CellSet)
        mvarIsDisplayAvailable = False
        If MyCellSet Is Nothing OrElse MyCellSet.Axes.Count <> 3 Then Exit Sub
        mvarCellSet = MyCellSet
        ' Both collections are cleared so each result replaces the previous members and periods
        ' instead of adding to them.
        Me.RSData.RSMembers.Clear()
        Me.RSData.RSPeriodMembers.Clear()
        Dim MyPeriods As PositionCollection = MyCellSet.Axes(0).Positions
        Dim MyMembers As PositionCollection = MyCellSet.Axes(1).Positions
        For Each MyPeriod As Position In MyPeriods
            Me.RSData.RSPeriodMembers.Add(New RSPeriodMember(MyPeriod.Members(0)), True)
        Next
        For MyRow As Integer = 0 To MyMembers.Count - 1
            Dim MyMember As IRSMember = Me.RSData.RSMembers.Add(New RSMember(MyMembers(MyRow).Members(0)), True)
            For MyColumn As Integer = 0 To MyPeriods.Count - 1
                Dim MyTimeMember As IRSTimeMember = MyMember.RSTimeMembers.Add(New RSTimeMember(MyPeriods(MyColumn).Members(0)), True)
                ' Cells run with axis 0 fastest, then axis 1, then axis 2, so the index is column
                ' + periods × (row + members × k) for k 0, 1 and 2. With 4 periods and 3 members,
                ' row 1 at period 2 reads absolute rank from cell 6, relative rank from 18 and
                ' value from 30, out of 36.
                MyTimeMember.AbsoluteRank = CInt(Me.GetAdomdCellValue(MyCellSet.Cells(MyColumn + MyPeriods.Count * (MyRow + MyMembers.Count * 0))))
                MyTimeMember.RelativeRank = CInt(Me.GetAdomdCellValue(MyCellSet.Cells(MyColumn + MyPeriods.Count * (MyRow + MyMembers.Count * 1))))
                MyTimeMember.ActualValue = Me.GetAdomdCellValue(MyCellSet.Cells(MyColumn + MyPeriods.Count * (MyRow + MyMembers.Count * 2)))
            Next
            ' Skipped without periods because Max, Min and Average throw on an empty list; the
            ' member's RelativeRank is the last period's.
            If MyPeriods.Count > 0 Then
                Dim MyRanks As List(Of Integer) = (From T As IRSTimeMember In MyMember.RSTimeMembers Select T.RelativeRank).ToList()
                MyMember.RelativeRank = MyRanks(MyRanks.Count - 1)
                MyMember.MaxRank = MyRanks.Max()
                MyMember.MinRank = MyRanks.Min()
                MyMember.AverageRank = MyRanks.Average()
                MyMember.CalculateTrend()
            End If
        Next
        ' Statistics are read before the layout so the Oscillation and StabilityRank columns show
        ' the new values.
        If MyPeriods.Count > 0 Then Me.ReadRankStatistics(MyPeriods.Count)

        Dim MyStatistics() As String = {"Statistics_RelativeRank", "Statistics_MaxRank", "Statistics_MinRank", "Statistics_AverageRank", "Statistics_Oscillation", "Statistics_StabilityRank"}
        Me.BeginUpdate()
        Try
            Me.Clear()
            ' With 4 periods, column 0 holds captions, 1 to 4 hold periods and 5 to 10 hold the
            ' six statistics, 11 in all.
            Me.Rows.Count = 1 + MyMembers.Count
            Me.Cols.Count = 1 + MyPeriods.Count + MyStatistics.Length
            Me.Rows.Fixed = 1
            Me.Cols.Fixed = 1
            Me(0, 0) = Me.RSData.Measure.Caption
            For MyColumn As Integer = 0 To MyPeriods.Count - 1
                Me(0, 1 + MyColumn) = MyPeriods(MyColumn).Members(0).Caption
            Next
            For MyIndex As Integer = 0 To MyStatistics.Length - 1
                Dim MyColumn As Integer = 1 + MyPeriods.Count + MyIndex
                ' The header shows the key without its Statistics_ prefix, such as MaxRank, while
                ' the full key stays in the column's UserData.
                Me(0, MyColumn) = MyStatistics(MyIndex).Substring("Statistics_".Length)
                Me.Cols(MyColumn).UserData = MyStatistics(MyIndex)
                Me.Cols(MyColumn).Visible = Me.ShowStatistics
            Next
            For MyRow As Integer = 0 To Me.RSData.RSMembers.Count - 1
                Dim MyMember As IRSMember = Me.RSData.RSMembers(MyRow)
                Me(1 + MyRow, 0) = MyMember.Caption
                Me.Rows(1 + MyRow).UserData = MyMember
                For MyColumn As Integer = 0 To MyMember.RSTimeMembers.Count - 1
                    Me(1 + MyRow, 1 + MyColumn) = MyMember.RSTimeMembers(MyColumn).RelativeRank
                Next
                Dim MyStatisticsColumn As Integer = 1 + MyPeriods.Count
                Me(1 + MyRow, MyStatisticsColumn) = MyMember.RelativeRank
                Me(1 + MyRow, MyStatisticsColumn + 1) = MyMember.MaxRank
                Me(1 + MyRow, MyStatisticsColumn + 2) = MyMember.MinRank
                Me(1 + MyRow, MyStatisticsColumn + 3) = MyMember.AverageRank
                Me(1 + MyRow, MyStatisticsColumn + 4) = MyMember.Oscillation
                Me(1 + MyRow, MyStatisticsColumn + 5) = MyMember.StabilityRank
            Next
        Finally
            ' EndUpdate sits in Finally so redrawing resumes even when filling throws; in that
            ' case the flag stays False.
            Me.EndUpdate()
        End Try
        mvarIsDisplayAvailable = True
    End Sub

    ''' <summary>
    ''' Reads each member's oscillation (the span of its ranks, [Measures].[Rank Fluctuation]) and rank stability (the
    ''' deviation of its ranks, [Measures].[Rank Stability]) from the rank data's statistics query over the periods.
    ''' </summary>
    Private Sub ReadRankStatistics(ByVal MyPeriodCount As Integer)
        ' A separate result object runs the statistics query on the calling thread, so its cell
        ' set is ready when ExecuteQuery returns; being a local and not mvarAdomdMDXResult, it
        ' does not raise this table's handlers.
        Dim MyResult As New AdomdMDXResult(Me.Cube)
        MyResult.MdxCommand = Me.RSData.StatisticsMdx(MyPeriodCount)
        MyResult.ExecuteInNewThread = False
        MyResult.ExecuteQuery()
        Dim MyCellSet As CellSet = TryCast(MyResult.Result, CellSet)
        MyResult.Dispose()
        ' With fewer than two axes, the members keep whatever oscillation and stability they
        ' already had.
        If MyCellSet Is Nothing OrElse MyCellSet.Axes.Count < 2 Then Exit Sub
        Dim MyColumns As PositionCollection = MyCellSet.Axes(0).Positions
        Dim MyRows As PositionCollection = MyCellSet.Axes(1).Positions
        For MyRow As Integer = 0 To MyRows.Count - 1
            ' Rows are matched by unique name, not position, so the query may order rows
            ' differently; a row with no matching member is skipped.
            Dim MyMember As IRSMember = Me.RSData.RSMembers.Cast(Of IRSMember)().FirstOrDefault(Function(m) m.UniqueName = MyRows(MyRow).Members(0).UniqueName)
            If MyMember Is Nothing Then Continue For
            For MyColumn As Integer = 0 To MyColumns.Count - 1
                ' Columns are chosen by measure unique name, and any other measure in the result
                ' is ignored.
                Select Case MyColumns(MyColumn).Members(0).UniqueName
                    Case "[Measures].[Rank Fluctuation]"
                        ' Two axes give the index column + columns × row: with 2 columns, row 3 at
                        ' column 1 reads cell 7.
                        MyMember.Oscillation = CInt(Me.GetAdomdCellValue(MyCellSet.Cells(MyColumn + MyColumns.Count * MyRow)))
                    Case "[Measures].[Rank Stability]"
                        MyMember.StabilityRank = Me.GetAdomdCellValue(MyCellSet.Cells(MyColumn + MyColumns.Count * MyRow))
                End Select
            Next
        Next
    End Sub

#End Region

End Class
