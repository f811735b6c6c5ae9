' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Text
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Manager.Service
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Drawing.Drawing2D
Imports Cydalio.Win.controls
Imports Cydalio.Win
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.c1ribbon

Imports Cydalio.Win.OLAP

Partial Public Class PivotTableWindow
    Inherits C1.Win.c1ribbon.C1RibbonForm
    Implements IStatusBar, ISegmentationControlEvents, IDistributionAnalysisEvents, IPivotTableEvents, IColorSchema, ILocalization, ISuperToolTip, IImageList

#Region "Distribution Methods"





    ''' <summary>
    ''' Keeps the distribution-analysis ribbon buttons in step with the pivot table's selected data
    ''' measure, opens the modal distribution explorer, and reruns the analysis when that dialog
    ''' raises its PerformDistributionAnalysis event. UpdateDistribution enables
    ''' rbDistributionExplorer and rbReferencePoint only when the selected measure has an analysis
    ''' that is not locked. The click handler disables both buttons, prepares the explorer's grids,
    ''' shows it, and re-enables the buttons once ShowDialog returns. OnDistributionRun computes the
    ''' analysis, passes its descriptive statistics to the statistics panel and refreshes the data.
    ''' The background-colour handler copies the picked colour onto several panels.
    ''' </summary>
    Private Sub UpdateDistribution()

        ' Captured before the buttons are changed below, so the later checks use the enabled state
        ' on entry.
        Dim rbkl As Boolean = Me.rbDistributionExplorer.Enabled

        ' A disabled explorer button together with a pressed report type stops here with a
        ' message, changing nothing.
        If rbkl = False AndAlso Me.rbReportType.Pressed Then
            MsgBox("Distribution analysis for marginal analysis not available", MsgBoxStyle.Information, ResourceController.Instance.GetString("lipa_msg_information"))
            Exit Sub
        End If


        If Me.PivotTable IsNot Nothing Then
            Dim mdt As PivotMeasure = Me.PivotTable.SelectedDataMeasure
            Dim adis As IDistributionAnalysis = Nothing
            If mdt IsNot Nothing Then
                adis = mdt.DistributionAnalysis
                InitialiseDistibutionMenus(mdt.DistributionAnalysis, True)
            Else
                Me.rbDistributionExplorer.Enabled = False
            End If

            ' With no selected measure, or a measure without an analysis, both buttons end up
            ' disabled.
            If adis Is Nothing Then
                Me.rbDistributionExplorer.Enabled = False
                Me.rbReferencePoint.Enabled = False
                Exit Sub
            Else

            End If

            'now check if Distribution Analysis is not locked
            Me.rbDistributionExplorer.Enabled = Not adis.DistributionLocked
            Me.rbReferencePoint.Enabled = Not adis.DistributionLocked

            ' The cursor is reset only on this path. Otherwise the method ends with the cursor
            ' unchanged.
            If adis.DistributionLocked OrElse Not rbkl Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

        End If

    End Sub
#End Region

#Region "Distribution Analysis Explorer"

    Private Sub OnRBDistributionExplorer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDistributionExplorer.Click

        ' Both buttons stay disabled while the dialog is open. The early exit below leaves them
        ' disabled.
        Me.rbDistributionExplorer.Enabled = False
        Me.rbReferencePoint.Enabled = False
        Me.rbReportType.Pressed = False
        Me.Cursor = Cursors.Default

        If Me.PivotTable.SelectedDataMeasure Is Nothing Then
            MsgBox("Distribution analysis not available", MsgBoxStyle.Information, ResourceController.Instance.GetString("lipa_msg_information"))
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The distribution grid is initialised before the explorer's range grids are prepared and
        ' every row is checked.
        Me.InitialiseDistributionGrid()

        'shows the dialog
        Me.DistributionExplorer.PrepareRangeGrid()
        Me.DistributionExplorer.PrepareRangeAnalysisGrid()

        Me.DistributionExplorer.OnRBCheckAll()

        ' ShowDialog blocks until the dialog closes. OnDistributionRun can run meanwhile through
        ' the dialog's event.
        Me.DistributionExplorer.ShowDialog(Me)
        Me.rbDistributionExplorer.Enabled = True
        Me.rbReferencePoint.Enabled = True
    End Sub

    Private Sub OnDistributionRun(ByVal sender As Object, ByVal e As System.EventArgs) Handles DistributionExplorer.PerformDistributionAnalysis

        ' The explorer's rows are unchecked before the analysis is computed.
        Me.DistributionExplorer.OnRBUncheckAll()

        Dim da As Cydalio.Olap.Data.PivotMeasure = Me.PivotTable.SelectedDataMeasure
        If da Is Nothing Then
            MsgBox("Distribution analysis not available, no data measure selected", MsgBoxStyle.Information, ResourceController.Instance.GetString("lipa_msg_information"))
            Exit Sub
        End If

        'compute
        Me.PivotTable.PopulateDistributionAnalysisForDataMeasure(da)

        ' Runs after the computation, so the panel shows statistics from this run.
        Me.SPStatistics.PopulateSmartPanel(da.DescriptiveStatistics)

        'rewrite selected data measure button
        If da.IsDistributionDefined Then
            ' The buttons are reset only when a distribution is defined. Otherwise they keep their
            ' current state.
            Me.rbDistributionExplorer.Enabled = Not (da.DistributionAnalysis.DistributionLocked)
            Me.rbReferencePoint.Enabled = Me.rbDistributionExplorer.Enabled
        End If

        ' PerformClick runs the refresh handler as if the user had clicked the button.
        Me.rbRefreshData.PerformClick()

    End Sub

#End Region

#Region "[Backgrounds]"

    ''' <summary>
    ''' Occurs when the background color changes
    ''' </summary>
    Private Sub OnBackgroundback_colorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rcbBackgroundColor.SelectedColorChanged
        Me.TabMain.ActiveTabStyle.TabBackColor = rcbBackgroundColor.Color
        Me.SPTable.BackColor = rcbBackgroundColor.Color
        'setup panels
        Me.pvtChartSetting.RouteMax.RouteBackgroundColor = rcbBackgroundColor.Color
        Me.pvtChartSetting.RouteMin.RouteBackgroundColor = rcbBackgroundColor.Color
        Me.CPHeader1.BackColor = rcbBackgroundColor.Color
        ' The included-data panel takes the picker's ColorSchema, not its single colour.
        Me.SPIncludedData.ColorSchema = rcbBackgroundColor.ColorSchema
    End Sub

#End Region

End Class
