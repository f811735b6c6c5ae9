' Builds a new ADOMD rank trend table that copies another. The copy gets cloned ranking data, the
' same data source, usage type and caption, cloned pivot properties and styles, and cloned
' sparklines for each rank or data view the source shows. From the quadrant and other graphs only
' their Settings objects are taken, not the graphs themselves.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Connectors.Olap

Imports Cydalio.BIAnalysis.RankStability

Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Public Shared Function CreateInstance(ByVal MySource As RankTrendTable) As RankTrendTable
        Dim rtnValue As RankTrendTable
        Dim mvarRankTrendTable As AdomdRankTrendTable
        Dim mvarRSData As RSData
        Dim mvarPivotProperty As PivotProperty
        Dim mvarPivotStyle As PivotStyle
        Dim mvarRankQuadrantGraph As RankQuadrantGraph
        Dim mvarPivotGraph As PivotGraph
        Dim anyItems As Boolean

        mvarRSData = CType(MySource.RSData.Clone, RSData)

        mvarRankTrendTable = New AdomdRankTrendTable(CType(MySource.DataSource, Cydalio.Solutions.DataSource), mvarRSData)
        mvarRankTrendTable.QueryUsageType = MySource.QueryUsageType
        mvarRankTrendTable.Caption = MySource.Caption

        ' Properties are appended without clearing first, so they follow any the constructor
        ' already put in the list.
        anyItems = (MySource.PivotProperties.Count > 0)
        If anyItems Then
            For Each mvarPivotProperty In MySource.PivotProperties
                mvarRankTrendTable.PivotProperties.Add(mvarPivotProperty.Clone)
            Next
        End If

        ' Styles are cleared before copying only when the source has any. A source with no styles
        ' leaves the new table's own styles in place.
        anyItems = (MySource.PivotStyles.Count > 0)
        If anyItems Then
            mvarRankTrendTable.PivotStyles.Clear()
            For Each mvarPivotStyle In MySource.PivotStyles
                mvarRankTrendTable.PivotStyles.Add(mvarPivotStyle.Clone)
            Next
        End If

        With mvarRankTrendTable
            ' Each sparkline is cloned and its Show flag set only when the source shows it. A
            ' hidden one leaves the new table's sparkline field and flag as the constructor set
            ' them.
            If MySource.ShowRankBehaviour Then
                .mvarSparklineRankBehaviour = CType(MySource.Sparkline(SparklinePosition.RankBehaviour).Clone, SparklineInfo)
                .ShowRankBehaviour = True
            End If

            If MySource.ShowRankTrend Then
                .mvarSparklineRankTrend = CType(MySource.Sparkline(SparklinePosition.RankTrend).Clone, SparklineInfo)
                .ShowRankTrend = True
            End If

            If MySource.ShowDataBehaviour Then
                .mvarSparklineDataBehaviour = CType(MySource.Sparkline(SparklinePosition.DataBehaviour).Clone, SparklineInfo)
                .ShowDataBehaviour = True
            End If

            If MySource.ShowDataTrend Then
                .mvarSparklineDataTrend = CType(MySource.Sparkline(SparklinePosition.DataTrend).Clone, SparklineInfo)
                .ShowDataTrend = True
            End If
        End With

        ' Quadrant graph settings go in as the same objects, without Clone, and Settings that are
        ' Nothing are skipped. As with the styles, the list is cleared only when the source has
        ' graphs.
        anyItems = (MySource.RankQuadrantGraphs.Count > 0)
        If anyItems Then
            mvarRankTrendTable.RankQuadrantGraphSettings.Clear()
            For Each mvarRankQuadrantGraph In MySource.RankQuadrantGraphs
                If Not mvarRankQuadrantGraph.Settings Is Nothing Then
                    mvarRankTrendTable.RankQuadrantGraphSettings.Add(mvarRankQuadrantGraph.Settings)
                End If
            Next
        End If

        ' The other graphs follow the same rule: their non-Nothing Settings go in uncloned, and
        ' the list is replaced only when the source holds at least one graph.
        anyItems = (MySource.Graphs.Count > 0)
        If anyItems Then
            mvarRankTrendTable.GraphSettings.Clear()
            For Each mvarPivotGraph In MySource.Graphs
                If Not mvarPivotGraph.Settings Is Nothing Then
                    mvarRankTrendTable.GraphSettings.Add(mvarPivotGraph.Settings)
                End If
            Next
        End If

        rtnValue = mvarRankTrendTable
        Return rtnValue
    End Function

End Class
