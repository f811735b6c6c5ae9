' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.110.vb.

Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage
Imports System.ComponentModel
Imports C1.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.Common.Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Common.GUI
Imports Cydalio.Common.Diagnostics
Imports Cydalio.Common.Configuration
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Shapefile
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Utils
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds the segmentation or distribution toolbar lazily, when its tab is selected. A sender
    ''' of Nothing, or any other tab, does nothing.
    ''' </summary>
    Private Sub OnRibbonTabSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Select Case True
            ' Select Case True runs the first case whose expression is True. Selecting the rank
            ' trend tab matches here and does nothing, and the later cases are not tested.
            Case MySender Is TabRankTrend
            Case MySender Is tabSegmentation
                ' The build runs only while IntegrationType is empty and the group is still empty.
                ' Once SegmentationToolBar has filled the group, later selections of the tab skip
                ' it.
                If String.IsNullOrEmpty(IntegrationType) AndAlso grpSegmentation.Items.Count = 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The wait cursor and progress text are set before the build and cleared after
                    ' it.
                    Call SetPanelProgress("Initialising Segementation menus...", True)
                    Call SegmentationToolBar()
                    Call SetPanelProgress(String.Empty, False)
                    Me.Cursor = Cursors.Default
                End If
            Case MySender Is tabDistribution
                ' This is the same lazy rule as for segmentation: it needs an empty
                ' IntegrationType and an empty distribution group.
                If String.IsNullOrEmpty(IntegrationType) AndAlso grpDistribution.Items.Count = 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    Call SetPanelProgress("Initialising Distribution menus...", True)
                    Call DistributionToolBar(False)
                    Call SetPanelProgress(String.Empty, False)
                    Me.Cursor = Cursors.Default
                End If
        End Select
    End Sub

    ''' <summary>
    ''' All four history commands are disabled first, then each is re-enabled from the matching
    ''' Can-Move flag of one query history source.
    ''' </summary>
    Private Sub SetHistoryIcons(ByVal MyCurrentDocument As IBaseDocument)

        Call EnableRibbonCommand(cmdHistoryPrevious, False)
        Call EnableRibbonCommand(cmdHistoryNext, False)
        Call EnableRibbonCommand(cmdHistoryFirst, False)
        Call EnableRibbonCommand(cmdHistoryLast, False)

        Dim objQueryHistory As IQueryHistory = Nothing
        ' Priority runs from the task bar window, to the current rank trend analysis, to the
        ' current data query. The first one that is not Nothing is used, even when a later one
        ' also exists.
        Select Case True
            Case Me.TaskBarWindow IsNot Nothing
                objQueryHistory = Me.TaskBarWindow
            Case Me.CurrentRankTrendAnalysis IsNot Nothing
                objQueryHistory = Me.CurrentRankTrendAnalysis
            Case Me.CurrentDataQuery IsNot Nothing
                objQueryHistory = Me.CurrentDataQuery
        End Select

        ' With no source, all four commands stay disabled. For example, a task bar window with
        ' CanMovePrevious True and CanMoveNext False enables Previous and leaves Next disabled.
        If objQueryHistory IsNot Nothing Then
            Call EnableRibbonCommand(cmdHistoryPrevious, objQueryHistory.CanMovePrevious)
            Call EnableRibbonCommand(cmdHistoryNext, objQueryHistory.CanMoveNext)
            Call EnableRibbonCommand(cmdHistoryFirst, objQueryHistory.CanMoveFirst)
            Call EnableRibbonCommand(cmdHistoryLast, objQueryHistory.CanMoveLast)
        End If

    End Sub

End Class
