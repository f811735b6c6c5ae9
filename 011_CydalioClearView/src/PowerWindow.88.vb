' Ribbon event handlers on the PowerWindow form for segmentation work. They switch the
' segmentation viewer between its panels, open the segment-source panel for one of ten segment
' cells, push the max-nodes and max-members options into the current SegmentationControl's
' settings, and open a dashboard bound to a calculated segmentation. Several buttons share one
' handler, and each handler tells them apart by comparing the sender's reference against the
' ribbon items. The viewer handlers call OnShowSegmentationViewer first and only then set
' Panels.SelectedIndex.
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap
Imports Cydalio.Olap.C1Data
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Pivot
Imports Cydalio.Pivot.C1Data
Imports Cydalio.ReportingServices.Common
Imports Cydalio.Reports.SqlClient
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.DashboardsAndSmartPanels
Imports System.Drawing

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon Event Handlers"

#Region "Segmentation"

#Region "Segment"

#Region "Ribbon"

#Region "View"

    ''' <summary>
    ''' Returns before doing anything when segmentation is inactive or the sender is Nothing. A
    ''' sender that matches none of the four buttons still shows the viewer but leaves its selected
    ''' panel unchanged.
    ''' </summary>
    Private Sub OnShowSegmentationSource(ByVal MySender As Object, ByVal e As System.EventArgs)

        'abort if segmentation is not active
        If Not IsSegmentationActive() Then Return

        'abort if no sender
        If MySender Is Nothing Then Return

        'show segmentation viewer
        OnShowSegmentationViewer(Nothing, System.EventArgs.Empty)

        ' Select Case True runs the first Case whose expression is True. Panels 0 to 3 follow the
        ' button order here, and OnShowSelectedSegment uses index 4 for the segment source.
        Select Case True
            Case MySender Is RBSegViewSimulationSource
                SegmentationViewer.Panels.SelectedIndex = 0
            Case MySender Is RBSegViewDefault
                SegmentationViewer.Panels.SelectedIndex = 1
            Case MySender Is RBSegViewContribution
                SegmentationViewer.Panels.SelectedIndex = 2
            Case MySender Is RBSegViewMembers
                SegmentationViewer.Panels.SelectedIndex = 3
        End Select

    End Sub

#End Region

#Region "Viewing"

    ''' <summary>
    ''' Maps one of ten toggle buttons to a segmentation cell and opens the segment source for that
    ''' cell.
    ''' </summary>
    Private Sub OnShowSelectedSegment(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim Segmentation As Cydalio.Olap.Data.Segmentation
        Dim SelectedCell As Cydalio.Common.Analysis.SegementationCellEnum

        'reset toggle buttons
        Me.RTBSegViewSelectedA.Pressed = False
        ' Every toggle is cleared before the guards, so an early return leaves no toggle pressed.
        Me.RTBSegViewSelectedB.Pressed = False
        Me.RTBSegViewSelectedC.Pressed = False
        Me.RTBSegViewSelectedD.Pressed = False
        Me.RTBSegViewSelectedE.Pressed = False
        Me.RTBSegViewSelectedF.Pressed = False
        Me.RTBSegViewSelectedG.Pressed = False
        Me.RTBSegViewSelectedH.Pressed = False
        Me.RTBSegViewSelectedI.Pressed = False
        Me.RTBSegViewSelectedJ.Pressed = False

        'abort if no sender
        If MySender Is Nothing Then Return

        'abort if segmentation is not active
        If Not IsSegmentationActive() Then Return

        'get Segmentation
        Segmentation = CType(SegmentationViewer.Source.Segmentation, Cydalio.Olap.Data.Segmentation)

        'abort if no segmentation
        If Segmentation Is Nothing Then Return

        Dim BlockUIUpdate As Boolean = False

        'set selected cell
        SelectedCell = SegementationCellEnum.LowRisk

        ' SelectedCell already holds LowRisk from the line above. A sender outside the ten toggles
        ' therefore falls back to cell A.
        Select Case True
            Case MySender Is RTBSegViewSelectedA
                SelectedCell = SegementationCellEnum.LowRisk
            Case MySender Is RTBSegViewSelectedB
                SelectedCell = SegementationCellEnum.MediumRisk

            Case MySender Is RTBSegViewSelectedC
                SelectedCell = SegementationCellEnum.HighRisk
            Case MySender Is RTBSegViewSelectedD
                SelectedCell = SegementationCellEnum.LowMultiples
            Case MySender Is RTBSegViewSelectedE
                SelectedCell = SegementationCellEnum.HighMultiples

            Case MySender Is RTBSegViewSelectedF
                SelectedCell = SegementationCellEnum.Negative
            Case MySender Is RTBSegViewSelectedG
                SelectedCell = SegementationCellEnum.LowEfficiency

            Case MySender Is RTBSegViewSelectedH
                SelectedCell = SegementationCellEnum.MediumEfficiency
            Case MySender Is RTBSegViewSelectedI
                SelectedCell = SegementationCellEnum.HighEfficiency
            Case MySender Is RTBSegViewSelectedJ
                SelectedCell = SegementationCellEnum.MaxOutput

        End Select

        'update toggle buttons - wont result in an ribbon command event being called
        Me.RTBSegViewSelectedA.Pressed = (SelectedCell = SegementationCellEnum.LowRisk)
        ' Each Pressed value is recomputed from SelectedCell, so exactly one toggle ends up
        ' pressed. For example, a click on RTBSegViewSelectedC gives HighRisk, and C becomes the
        ' only pressed toggle.
        Me.RTBSegViewSelectedB.Pressed = (SelectedCell = SegementationCellEnum.MediumRisk)

        Me.RTBSegViewSelectedC.Pressed = (SelectedCell = SegementationCellEnum.HighRisk)
        Me.RTBSegViewSelectedD.Pressed = (SelectedCell = SegementationCellEnum.LowMultiples)
        Me.RTBSegViewSelectedE.Pressed = (SelectedCell = SegementationCellEnum.HighMultiples)

        Me.RTBSegViewSelectedF.Pressed = (SelectedCell = SegementationCellEnum.Negative)
        Me.RTBSegViewSelectedG.Pressed = (SelectedCell = SegementationCellEnum.LowEfficiency)

        Me.RTBSegViewSelectedH.Pressed = (SelectedCell = SegementationCellEnum.MediumEfficiency)
        Me.RTBSegViewSelectedI.Pressed = (SelectedCell = SegementationCellEnum.HighEfficiency)
        Me.RTBSegViewSelectedJ.Pressed = (SelectedCell = SegementationCellEnum.MaxOutput)

        'show segment source
        OnShowSegmentationViewer(Nothing, System.EventArgs.Empty)
        ' Panel 4 is selected before Initialise runs. The cast below takes SourcePanel to be a
        ' SegmentationSegmentSource while that panel is shown.
        SegmentationViewer.Panels.SelectedIndex = 4

        '''''''''''''''''''''''''''''''
        'set segment source properties
        '''''''''''''''''''''''''''''''

        CType(SegmentationViewer.SourcePanel, SegmentationSegmentSource). _
                      Initialise(Segmentation, SelectedCell)

    End Sub

#End Region

#Region "Analysis"

#Region "Options"

    ''' <summary>
    ''' Applies one ribbon option to the current SegmentationControl. It returns while mvarFirstPass
    ''' is set, or when there is no control or no settings.
    ''' </summary>
    Private Sub OnSegmentationMaxValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim frmSegmentation As SegmentationControl

        'check for first pass
        If mvarFirstPass Then Return

        'abort if no sender
        If MySender Is Nothing Then Return

        'get Segmentation control
        frmSegmentation = CType(CurrentWorkspaceControl(), Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        'check if control exsist
        If frmSegmentation Is Nothing Then Return

        'check if settings exist
        If frmSegmentation.Settings Is Nothing Then Return

        ' The ribbon value is compared with the stored setting before it is assigned, so
        ' re-entering the same value does nothing. CInt rounds halves to even, so 10.5 becomes 10.
        ' Only a MaxNodes change triggers Recalculate. A MaxMembers change is stored without
        ' recalculating.
        If MySender Is RBSegAnalysisMaxNodes Then

            'get max number of nodes to display, if it has changed
            If CInt(RBSegAnalysisMaxNodes.Value) <> frmSegmentation.Settings.MaxNodes Then

                'update calc cube number
                frmSegmentation.Settings.MaxNodes = CInt(RBSegAnalysisMaxNodes.Value)

                'recalculate segmentation
                frmSegmentation.Recalculate()

            End If

        ElseIf MySender Is RBSegAnalysisMaxMembers Then

            'get new max members to display, if it has changed
            If CInt(RBSegAnalysisMaxMembers.Value) <> frmSegmentation.Settings.MaxMembers Then

                'update member size
                frmSegmentation.Settings.MaxMembers = CInt(RBSegAnalysisMaxMembers.Value)

            End If

        End If

    End Sub

#End Region

#Region "Show In Dashboard"

    ''' <summary>
    ''' Opens one of three dashboards bound to the current segmentation. It works only when the
    ''' workspace holds a SegmentationControl whose segmentation has been calculated.
    ''' </summary>
    Private Sub RTBSegmentConnectTo(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim Segmentation As Cydalio.Olap.Data.Segmentation
        Dim SegmentationControl As SegmentationControl

        'abort if no sender
        If MySender Is Nothing Then Return

        'get Segmentation control
        SegmentationControl = CType(CurrentWorkspaceControl(), Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        'abort if no segmentation control loaded
        If SegmentationControl Is Nothing Then Return
        ' Both the control and its Segmentation must exist before Calculated and Data can be read.
        If SegmentationControl.Segmentation Is Nothing Then Return

        'abort if segmentation is not calculated
        If Not SegmentationControl.Segmentation.Calculated Then Return

        'get linked Segmentation
        Segmentation = CType(SegmentationControl.Segmentation.Data, Cydalio.Olap.Data.Segmentation)

        'abort if no segmentation
        If Segmentation Is Nothing Then Return

        'open dashboard and connect to Segmentation
        Select Case True
            ' The Segmentation passed on is the one taken from the control's Data. A sender
            ' matching none of the three buttons opens no dashboard.
            Case MySender Is RBSegAnalysisInDashboardDefault
                CreateAndShowDashboard(Segmentation)
            Case MySender Is RBSegAnalysisInDashboardMembers
                CreateAndShowDashboardMembers(Segmentation)
            Case MySender Is RBSegAnalysisInDashboardContribution
                CreateAndShowDashboardContribution(Segmentation)
        End Select

    End Sub

#End Region

#End Region

#End Region

#End Region

#End Region

#End Region

End Class
