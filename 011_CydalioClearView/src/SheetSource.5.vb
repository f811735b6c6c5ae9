' Adds a chart to the sheet, built from the control held in a panel that a graph query names. The
' owner document finds that panel by ID, and the panel's first control decides the path. For a
' pivot table, a rank-trend table or a segmentation control, that control builds a PivotGraph from
' a copy of a stored graph setting. In every path the chart then gets the sheet's image list, is
' initialised, is attached to and added to the current panel, is refreshed, and the report layout
' is set to free. Only the pivot-table path also runs the chart's query and raises the results
' event.
Option Strict Off
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.DirectoryServices

Imports Cydalio.Solutions
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Olap
Imports Cydalio.Common.Storage.Security
Imports Cydalio.Common.Storage.FileSystem
Imports Cydalio.Common.Utility.Compress

Imports Cydalio.Win.Connection

Imports Cydalio.DBServer

Imports Cydalio.ReportingServices
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls

Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon

Imports C1Chart = C1.Win.C1Chart


Imports Cydalio.Win.SQL

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class SheetSource
    Inherits CVReportSheet


    ''' <summary>
    ''' The source panel is looked up from the query, but the new chart always goes into
    ''' mvarCurrentPanel, not the source panel. A missing owner document, query, panel ID, unique
    ''' name or panel ends the method without a chart.
    ''' </summary>
    Public Overloads Overrides Sub AddPivotGraph2d(ByVal MyPivotGraphQuery As PivotGraphQuery)

        Dim MyPanel As SmartPanel
        Dim MyPivotGraph As PivotGraph
        Dim MyPivotGraphSetting As PivotGraphSetting
        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotTable As PivotTable
        Dim MyPivotMeasures1 As PivotMeasures
        Dim MyPivotMeasures2 As PivotMeasures
        Dim MyRankTrendTable As RankTrendTable

        Dim MyRankTrendTableGraph As PivotGraph
        Dim MyRankTrendTableGraphSetting As PivotGraphSetting
        Dim MySegmentationControl As SegmentationControl
        Dim MyFrequencyDistributionChart As PivotGraph
        Dim MyFrequencyDistributionChartSetting As PivotGraphSetting

        If mvarOwnerDocument Is Nothing Then

            Exit Sub

        End If

        If MyPivotGraphQuery Is Nothing Then

            Exit Sub

        End If

        If String.IsNullOrEmpty(MyPivotGraphQuery.PanelID) = True Then

            Exit Sub

        End If

        If String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName) = True Then

            Exit Sub

        End If

        MyPanel = mvarOwnerDocument.GetPanelByID(MyPivotGraphQuery.PanelID)

        If MyPanel Is Nothing Then

            Exit Sub

        End If

        ' Only Controls(0) is inspected below, so a panel with no controls is rejected here before
        ' that index is read.
        If MyPanel.Controls.Count <= 0 Then

            Exit Sub

        End If

        ' Select Case True runs the first Case whose test is True. Each test matches the exact
        ' type or a class whose direct base is that type. A class two levels down, or any other
        ' control, matches no Case, so no chart is added.
        Select Case True

            Case MyPanel.Controls(0).GetType() Is GetType(PivotTable) OrElse _
                 MyPanel.Controls(0).GetType().BaseType Is GetType(PivotTable)

                MyPivotTable = CType(MyPanel.Controls(0), PivotTable)

                ' The unique name picks the primary measure from the pivot table; if it is not
                ' found, no chart is made.
                MyPivotMeasure = GetMeasure(MyPivotTable, MyPivotGraphQuery.UniqueName)

                If MyPivotMeasure Is Nothing Then

                    Exit Sub

                End If

                ' This path always uses the PowerGraph setting; the query's Type is ignored here.
                MyPivotGraphSetting = GetPivotGraphSetting(CurrentMemberGraphType.PowerGraph)

                If MyPivotGraphSetting Is Nothing Then

                    Exit Sub

                End If

                ' If Clone yields Nothing, the stored setting is fetched again and used as it is.
                MyPivotGraphSetting = MyPivotGraphSetting.Clone()

                If MyPivotGraphSetting Is Nothing Then

                    MyPivotGraphSetting = GetPivotGraphSetting(CurrentMemberGraphType.PowerGraph)

                End If

                ' The first collection holds the primary measure. The second stays empty unless
                ' UniqueName2 is set and found, and an empty second collection does not stop the
                ' chart.
                MyPivotMeasures1 = New PivotMeasures

                MyPivotMeasures2 = New PivotMeasures

                MyPivotMeasures1.Add(MyPivotMeasure)

                ' This reset matters. If UniqueName2 is empty or unknown, the check below sees
                ' Nothing. Without it, the primary measure would be added to the second collection
                ' as well.
                MyPivotMeasure = Nothing

                If String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName2) = False Then

                    MyPivotMeasure = GetMeasure(MyPivotTable, MyPivotGraphQuery.UniqueName2)

                End If

                If MyPivotMeasure Is Nothing = False Then

                    MyPivotMeasures2.Add(MyPivotMeasure)

                End If

                MyPivotGraph = MyPivotTable.GetPivotGraph(MyPivotGraphSetting, MyPivotMeasures1, MyPivotMeasures2)

                If MyPivotGraph Is Nothing = False Then

                    MyPivotGraph.ImageList16 = Me.ImageList16

                    MyPivotGraph.Initialise()

                    MyPivotGraph.SetOwnerPanel(mvarCurrentPanel)

                    mvarCurrentPanel.Controls.Add(MyPivotGraph)

                    ' Only the pivot-table chart runs its query before refreshing; the other two
                    ' paths only refresh.
                    MyPivotGraph.ExecuteQuery()

                    MyPivotGraph.Refresh()

                    SetReportLayout_Free()

                    ' The chart's panel shows its results: the status bar and ribbon follow it.
                    OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.CVOLAPResults, Nothing)

                End If

            Case MyPanel.Controls(0).GetType() Is GetType(RankTrendTable) OrElse _
                 MyPanel.Controls(0).GetType().BaseType Is GetType(RankTrendTable)

                MyRankTrendTable = CType(MyPanel.Controls(0), RankTrendTable)

                ' Rank-trend charts take their type from the query. The table receives the whole
                ' query rather than measure collections.
                MyRankTrendTableGraphSetting = GetPivotGraphSetting(MyPivotGraphQuery.Type)

                If MyRankTrendTableGraphSetting Is Nothing Then

                    Exit Sub

                End If

                MyRankTrendTableGraphSetting = MyRankTrendTableGraphSetting.Clone()

                ' As above, a Nothing from Clone falls back to the stored setting.
                If MyRankTrendTableGraphSetting Is Nothing Then

                    MyRankTrendTableGraphSetting = GetPivotGraphSetting(MyPivotGraphQuery.Type)

                End If

                ' If the table returns no graph, nothing is added and the layout is left
                ' unchanged.
                MyRankTrendTableGraph = MyRankTrendTable.GetPivotGraph(MyRankTrendTableGraphSetting, MyPivotGraphQuery)

                If MyRankTrendTableGraph Is Nothing = False Then

                    MyRankTrendTableGraph.ImageList16 = Me.ImageList16

                    MyRankTrendTableGraph.Initialise()

                    MyRankTrendTableGraph.SetOwnerPanel(mvarCurrentPanel)

                    mvarCurrentPanel.Controls.Add(MyRankTrendTableGraph)

                    MyRankTrendTableGraph.Refresh()

                    ' Unlike the pivot-table path, no results event is raised here, so the status
                    ' bar and ribbon are not told about this chart.
                    SetReportLayout_Free()

                End If

            Case MyPanel.Controls(0).GetType() Is GetType(SegmentationControl) OrElse _
                 MyPanel.Controls(0).GetType().BaseType Is GetType(SegmentationControl)

                MySegmentationControl = CType(MyPanel.Controls(0), SegmentationControl)

                ' The segmentation control's chart also uses the query's Type and receives the
                ' whole query.
                MyFrequencyDistributionChartSetting = GetPivotGraphSetting(MyPivotGraphQuery.Type)

                If MyFrequencyDistributionChartSetting Is Nothing Then

                    Exit Sub

                End If

                MyFrequencyDistributionChartSetting = MyFrequencyDistributionChartSetting.Clone()

                If MyFrequencyDistributionChartSetting Is Nothing Then

                    MyFrequencyDistributionChartSetting = GetPivotGraphSetting(MyPivotGraphQuery.Type)

                End If

                ' A Nothing result leaves the current panel and layout as they were.
                MyFrequencyDistributionChart = MySegmentationControl.GetPivotGraph(MyFrequencyDistributionChartSetting, MyPivotGraphQuery)

                If MyFrequencyDistributionChart Is Nothing = False Then

                    MyFrequencyDistributionChart.ImageList16 = Me.ImageList16

                    MyFrequencyDistributionChart.Initialise()

                    MyFrequencyDistributionChart.SetOwnerPanel(mvarCurrentPanel)

                    mvarCurrentPanel.Controls.Add(MyFrequencyDistributionChart)

                    MyFrequencyDistributionChart.Refresh()

                    ' No event is raised here either; adding the chart and setting the free layout
                    ' end this path.
                    SetReportLayout_Free()

                End If

        End Select

    End Sub

End Class
