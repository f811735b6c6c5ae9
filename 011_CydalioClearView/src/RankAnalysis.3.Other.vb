' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from RankAnalysis.3.vb.

Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class RankAnalysis

    ''' <summary>
    ''' Built once and cached. Returns Nothing without caching while RSData or its Pivot is
    ''' missing, so a later call tries again. The table is created in PivotTable usage mode,
    ''' which is the branch OnPivotTableEvents handles by reloading the current member.
    ''' </summary>
    Public Overridable ReadOnly Property StatisticsTable() As PivotTable
        Get
            ' Once built, the cached table is kept even if RSData is replaced later.
            If mvarStatisticsTable IsNot Nothing Then
                Return mvarStatisticsTable
            End If
            If Me.RSData IsNot Nothing Then
                If Me.RSData.Pivot Is Nothing Then
                    Return Nothing
                End If
                mvarStatisticsTable = New PivotTable(Me.RSData.Pivot, Me.RSData, Cydalio.Solutions.QueryUsageMode.PivotTable)
                If mvarStatisticsTable IsNot Nothing Then
                    mvarStatisticsTable.ColorSchema = Me.ColorSchema
                    mvarStatisticsTable.ImageList = Me.ImageProvider.ImageList
                    mvarStatisticsTable.Dock = DockStyle.Fill
                    ' Docked to fill StatisticsPanel and added to it only on the first
                    ' successful build.
                    mvarStatisticsTable.AssignContainer(Me.StatisticsPanel)
                    Me.StatisticsPanel.Controls.Add(mvarStatisticsTable)
                End If
            End If
            Return mvarStatisticsTable

        End Get
    End Property

End Class
