' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IColorSchema, IImageList, ISuperToolTip



    Public ReadOnly Property TrendDataSourceGraph() As RSCurrentMemberGraph
        Get
            If mvarTrendDataSourceGraph Is Nothing Then
                mvarTrendDataSourceGraph = New RSCurrentMemberGraph
                ' Container assignment comes before adding to Controls. The host panel for this
                ' graph is TrendDataGrid.
                mvarTrendDataSourceGraph.AssignContainer(Me.TrendDataGrid)
                Me.TrendDataGrid.Controls.Add(mvarTrendDataSourceGraph)
            End If
            Return mvarTrendDataSourceGraph
        End Get
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern: the first read creates the graph, caches it in
    ''' mvarTrendRankSourceGraph and hosts it in TrendRankGraph. Later reads return that same
    ''' instance, so it is added to Controls once.
    ''' </summary>
    Public ReadOnly Property TrendRankSourceGraph() As RSCurrentMemberGraph
        Get
            If mvarTrendRankSourceGraph Is Nothing Then
                mvarTrendRankSourceGraph = New RSCurrentMemberGraph
                mvarTrendRankSourceGraph.AssignContainer(Me.TrendRankGraph)
                Me.TrendRankGraph.Controls.Add(mvarTrendRankSourceGraph)
            End If

            Return mvarTrendRankSourceGraph
        End Get
    End Property

    ''' <summary>
    ''' The backing field is mvarRankDataSourceGraph and the host panel is RankTrendGrid, so keep
    ''' these two in step when renaming or moving this view.
    ''' </summary>
    Public ReadOnly Property RankBehaviourSourceGraph() As RSCurrentMemberGraph
        Get
            If mvarRankDataSourceGraph Is Nothing Then
                mvarRankDataSourceGraph = New RSCurrentMemberGraph
                mvarRankDataSourceGraph.AssignContainer(Me.RankTrendGrid)
                Me.RankTrendGrid.Controls.Add(mvarRankDataSourceGraph)
            End If
            Return mvarRankDataSourceGraph
        End Get
    End Property





    ''' <summary>
    ''' The grid view is built and cached on first read, so the first call from PrepareCurrentMember
    ''' creates it. Its host panel is TrendDataGraph.
    ''' </summary>
    Public ReadOnly Property TrendDataSourceGrid() As RSCurrentMemberGrid
        Get
            If mvarTrendDataSourceGrid Is Nothing Then
                mvarTrendDataSourceGrid = New RSCurrentMemberGrid
                mvarTrendDataSourceGrid.AssignContainer(Me.TrendDataGraph)
                Me.TrendDataGraph.Controls.Add(mvarTrendDataSourceGrid)
            End If
            Return mvarTrendDataSourceGrid
        End Get


    End Property

    ''' <summary>
    ''' Cached in mvarTrendRankSourceGrid and hosted by TrendRankGrid, using the same one-time
    ''' creation as the other views.
    ''' </summary>
    Public ReadOnly Property TrendRankSourceGrid() As RSCurrentMemberGrid
        Get
            If mvarTrendRankSourceGrid Is Nothing Then
                mvarTrendRankSourceGrid = New RSCurrentMemberGrid
                mvarTrendRankSourceGrid.AssignContainer(Me.TrendRankGrid)
                Me.TrendRankGrid.Controls.Add(mvarTrendRankSourceGrid)
            End If

            Return mvarTrendRankSourceGrid
        End Get
    End Property

    ''' <summary>
    ''' Cached in mvarRankDataSourceGrid and hosted by GrowthRawDataGrid. The field name differs
    ''' from the property name.
    ''' </summary>
    Public ReadOnly Property RankBehaviourSourceGrid() As RSCurrentMemberGrid
        Get
            If mvarRankDataSourceGrid Is Nothing Then
                mvarRankDataSourceGrid = New RSCurrentMemberGrid
                mvarRankDataSourceGrid.AssignContainer(Me.GrowthRawDataGrid)
                Me.GrowthRawDataGrid.Controls.Add(mvarRankDataSourceGrid)
            End If

            Return mvarRankDataSourceGrid
        End Get
    End Property

    ''' <summary>
    ''' Cached in mvarRankDistibutionSourceGrid, spelled as it stands, and hosted by
    ''' RankDistributionGrid. Rank distribution is built only as a grid in this class.
    ''' </summary>
    Public ReadOnly Property RankDistributionSourceGrid() As RSCurrentMemberGrid
        Get
            If mvarRankDistibutionSourceGrid Is Nothing Then
                mvarRankDistibutionSourceGrid = New RSCurrentMemberGrid
                mvarRankDistibutionSourceGrid.AssignContainer(Me.RankDistributionGrid)
                Me.RankDistributionGrid.Controls.Add(mvarRankDistibutionSourceGrid)
            End If

            Return mvarRankDistibutionSourceGrid
        End Get
    End Property

    ''' <summary>
    ''' Sets DataGridTop.KeepPosition according to what changed in the pivot table, with the
    ''' sender's QueryUsageMode picking the branch. Any mode other than Crosstab or PivotTable does
    ''' nothing. In both modes a row change clears KeepPosition, and value and filter changes set
    ''' it.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
        Select Case MySender.QueryUsageMode
            Case Cydalio.Solutions.QueryUsageMode.Crosstab
                Select Case MyProperty
                    Case PivotTableEvents.RowChanged
                        DataGridTop.KeepPosition = False
                    Case PivotTableEvents.ColumnChanged
                        DataGridTop.KeepPosition = True
                        ' In crosstab mode a column change refreshes only the active product
                        ' group, and skips even that when none is set.
                        If ActiveProductGroup IsNot Nothing Then
                            ActiveProductGroup.Refresh()
                        End If
                    Case PivotTableEvents.ValueChanged
                        DataGridTop.KeepPosition = True
                    Case PivotTableEvents.FilterChanged
                        DataGridTop.KeepPosition = True
                End Select
            Case Cydalio.Solutions.QueryUsageMode.PivotTable
                Select Case MyProperty
                    Case PivotTableEvents.RowChanged
                        DataGridTop.KeepPosition = False
                    Case PivotTableEvents.ColumnChanged
                        ' KeepPosition is held True only while current members are refreshed and
                        ' the first one is prepared, then set back to False afterwards.
                        DataGridTop.KeepPosition = True
                        RefreshCurrentMembers()
                        ' Only the member at index 0 is shown. If RSData is Nothing or has no
                        ' current members, the panels are left as RefreshCurrentMembers left them.
                        If Me.RSData IsNot Nothing Then
                            If Me.RSData.CurrentMembers.Count > 0 Then
                                PrepareCurrentMember(Me.RSData.CurrentMembers(0))
                            End If
                        End If
                        DataGridTop.KeepPosition = False
                    Case PivotTableEvents.ValueChanged
                        DataGridTop.KeepPosition = True
                    Case PivotTableEvents.FilterChanged
                        DataGridTop.KeepPosition = True
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' The interface getter gives Nothing, so a caller reading it gets no pivot table from this
    ''' form.
    ''' </summary>
    Public ReadOnly Property PivotTable() As PivotTable Implements IPivotTableEvents.PivotTable
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Fills every label, chart and grid for one member. ResetCurrentMember runs first, so the
    ''' panels are reset even when MyMember or ActiveProductGroup is Nothing and the method leaves
    ''' early.
    ''' </summary>
    Private Sub PrepareCurrentMember(ByRef MyMember As IRSMember)

        ResetCurrentMember()
        If MyMember Is Nothing OrElse ActiveProductGroup Is Nothing Then Exit Sub

        ' The ActiveProductGroup Cube must be a Connectors.Olap.Cube, or the
        ' conversion throws. This call runs before any panel is filled.
        MyMember.PrepareCurrentMemberTrend(Me.RSData, CType(ActiveProductGroup.Cube, Cydalio.Connectors.Olap.Cube))

        ' Each label is Caption(MyMember) plus a fixed suffix. For example, a caption "North"
        ' gives "North ( Data Trend)", keeping the space after the bracket that the string holds.
        Me.TrendDataGraphLabel.Text = Caption(MyMember) & " ( Data Trend)"
        Me.TrendRankGraphLabel.Text = Caption(MyMember) & " ( Rank Trend)"
        Me.RankBehaviourGraphLabel.Text = Caption(MyMember) & " ( Rank Behaviour)"
        ' Only this label's suffix lacks the space after the bracket. It is also set with no
        ' matching graph initialised below.
        Me.RankDistributionLabel.Text = Caption(MyMember) & " (Rank Distribution)"
        Me.TrendDataGridLabel.Text = Caption(MyMember) & " ( Data Trend)"
        Me.TrendRankGridLabel.Text = Caption(MyMember) & " ( Rank Trend)"
        Me.RankBehaviourGridLabel.Text = Caption(MyMember) & " ( Rank Behaviour)"

        ' RSData is converted to the RankStability.RSData class to read its Measure, and the
        ' conversion throws if it holds another type. Reading each view property here creates that
        ' graph on first use.
        Me.RankBehaviourSourceGraph.InitialiseRankData(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)
        Me.TrendDataSourceGraph.InitialiseTrendData(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)
        Me.TrendRankSourceGraph.InitialiseTrendRank(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)

        ' The grids receive the same member and measure as the graphs, plus the rank distribution
        ' grid.
        Me.RankBehaviourSourceGrid.InitialiseRankData(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)
        Me.TrendDataSourceGrid.InitialiseTrendData(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)
        Me.TrendRankSourceGrid.InitialiseTrendRank(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)
        Me.RankDistributionSourceGrid.InitialiseRankDistibution(MyMember, CType(Me.RSData, Cydalio.BIAnalysis.RankStability.RSData).Measure)

        ' The colour schema goes only to the four grids, after their data is initialised. The
        ' graphs are not given one here.
        Me.RankBehaviourSourceGrid.ColorSchema = Me.ColorSchema
        Me.TrendDataSourceGrid.ColorSchema = Me.ColorSchema
        Me.TrendRankSourceGrid.ColorSchema = Me.ColorSchema
        Me.RankDistributionSourceGrid.ColorSchema = Me.ColorSchema

    End Sub

End Class
