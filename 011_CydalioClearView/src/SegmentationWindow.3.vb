' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Init Analysis Tab"

    ''' <summary>
    ''' Brings the Analysis tab in line with the current Segmentation: node-size toggles, pivot
    ''' limits, graph and connect items, and the output filters submenu, in that order; when
    ''' Segmentation is Nothing it returns and changes nothing.
    ''' </summary>
    Private Sub InitialiseSegAnalysisMenus()
        Dim CurrentSegmentation As Global.Cydalio.Olap.Data.Segmentation
        Dim FilterToolBar As RibbonToolBar
        Dim CurrentSheet As String
        Dim lblFilter As RibbonLabel
        Dim btn As RibbonButton

        If Me.Segmentation Is Nothing Then
            Exit Sub
        End If

        ' Graph and connect items start disabled, so they stay off unless a result with cells is
        ' found below.
        Me.RTBSegmentationCellsGraph.Enabled = False
        Me.RTBSegmentationLevelsGraph.Enabled = False
        Me.RMSegmentationConnectToSheets.Enabled = False
        Me.RMSegmentationConnectToDashboard.Enabled = False

        'Set Nodes Size Menu Options
        Me.RTBSegAnalysisNodeSizeSmall.Checked = False
        Me.RTBSegAnalysisNodeSizeMedium.Checked = False
        Me.RTBSegAnalysisNodeSizeLarge.Checked = False

        Select Case Me.Segmentation.SANodeSize
            Case SANodeSizeEnum.Small
                Me.RTBSegAnalysisNodeSizeSmall.Checked = True

            Case SANodeSizeEnum.Medium
                Me.RTBSegAnalysisNodeSizeMedium.Checked = True

            Case SANodeSizeEnum.Large
                Me.RTBSegAnalysisNodeSizeLarge.Checked = True

        End Select

        'Set Max Nodes & Members On UI
        RBSegmentationMaxNodes.Value = CDec(Me.Segmentation.PivotSettings.PivotMaxNodes)
        ' Both pivot limits go through CDec because the ribbon value controls take Decimal values.
        RBSegmentationmaxMembers.Value = CDec(Me.Segmentation.PivotSettings.MaxPivotMembers)

        'Graph and Connect to Sheets/Dashboard Menu Options
        Dim ReportEnabled As Boolean = False
        ' Reports need three things: stored results, a cells summary that is not Nothing, and at
        ' least one cell; AndAlso skips the Count check when the summary is missing.
        ReportEnabled = Me.Segmentation.Results.HasResults
        If ReportEnabled Then
            CurrentSegmentation = CType(Me.Segmentation.Results.Result, Global.Cydalio.Olap.Data.Segmentation)
            ReportEnabled = Not (CurrentSegmentation.SegmentationCellsSummary Is Nothing)
            ReportEnabled = ReportEnabled AndAlso CurrentSegmentation.SegmentationCells.Count > 0

            Me.RTBSegmentationCellsGraph.Enabled = ReportEnabled
            Me.RTBSegmentationLevelsGraph.Enabled = ReportEnabled
            Me.RMSegmentationConnectToSheets.Enabled = ReportEnabled
            Me.RMSegmentationConnectToDashboard.Enabled = ReportEnabled

            ' A graph is prepared only when its explorer is visible, so hidden explorers are not
            ' rebuilt here.
            If Me.RTBSegmentationCellsGraph.Enabled AndAlso Me.SegmentationCellsGraphExplorer.Visible Then
                CType(Me.SegmentationCellsGraphExplorer, SegementationAnalysisGraphExplorer).PrepareGraph(CType(CurrentSegmentation.SegmentationCells, SegmentationCells), CType(CurrentSegmentation.SegmentationCellsSummary, SegementationSummary))
            End If

            If Me.RTBSegmentationLevelsGraph.Enabled AndAlso Me.SegmentationLevelsGraphExplorer.Visible Then
                ' The levels graph is built from the last entry of the segmentation's
                ' SegmentationLevels together with the result's summary.
                CType(Me.SegmentationLevelsGraphExplorer, SegementationAnalysisGraphExplorer).PrepareGraph(CType(Me.Segmentation.SegmentationLevels(Me.Segmentation.SegmentationLevels.Count - 1), SegmentationLevel), CType(CurrentSegmentation.SegmentationCellsSummary, SegementationSummary))
            End If
        End If

        'Re-Build the Output Filters Sub Menu
        Me.RMSegmentationOutputFilters.Items.Clear()
        Me.Segmentation.LoadPivotFilters()

        If Me.Segmentation.PivotFilters.Count > 0 Then
            For Each CurrentFilter As PivotFilter In Me.Segmentation.PivotFilters
                FilterToolBar = New RibbonToolBar
                lblFilter = New RibbonLabel
                btn = New RibbonButton

                CurrentSheet = CurrentFilter.PivotTableSheetName
                ' A missing or empty sheet name is shown as "Unknown".
                If CurrentSheet Is Nothing OrElse CurrentSheet.Length = 0 Then
                    CurrentSheet = "Unknown"
                End If
                lblFilter.Text = CurrentSheet
                lblFilter.ToolTip = CurrentSheet
                ' Names longer than 20 characters are cut, e.g. a 25-character name shows its
                ' first 20 characters plus "...", while the tooltip keeps the full name.
                If CurrentSheet.Length > 20 Then
                    lblFilter.Text = CurrentSheet.Substring(0, Math.Min(20, CurrentSheet.Length)) & "..."
                End If

                btn.SmallImage = Me.ImageLibrary.SmallImageList.Images(43)
                btn.ToolTip = "Organize Measures"
                ' The tooltip depends on whether the filter's pivot field is a measure.
                If Not CurrentFilter.PivotField.IsMeasure Then
                    btn.ToolTip = "Organize Members"
                End If
                ' The Tag ties each button to the PivotFilter it was built for.
                btn.Tag = CurrentFilter

                FilterToolBar.Items.Add(lblFilter)
                FilterToolBar.Items.Add(btn)
                Me.RMSegmentationOutputFilters.Items.Add(FilterToolBar)
            Next
        End If
    End Sub

#End Region

End Class
