' Manages the start page tab in the docking area and recolours the right-hand explorer panels when
' the ribbon's visual style changes. The start page lives in DCStartPage: InitialiseStartPage
' creates it, and the ribbon handlers return early while it is Nothing. OnRBStartPage is the
' shared step that puts the page back into DockingTabFill and selects it. The other start page
' handlers call it before they act, so the user sees the change.
#Region "Imports"

Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

#End Region

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents

#Region " PowerPanel ContextMenu Events"

    ''' <summary>
    ''' The other handlers here do nothing until this has run and set DCStartPage.
    ''' </summary>
    Private Sub InitialiseStartPage()

        ' Each call creates a new start page and adds it to DockingTabFill.
        DCStartPage = New DockStartPage(Me)
        DCStartPage.Text = My.Resources.StartPageCaption
        DockingTabFill.Controls.Add(DCStartPage)
        DCStartPage.Show()

    End Sub

    Private Sub OnRBStartPage(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If DCStartPage Is Nothing Then
            Return
        End If

        ' The start page may have been removed from DockingTabFill. If it is not among its tab pages, it
        ' is added back before being selected.
        If DockingTabFill.TabPages.Count > 0 Then
            If DockingTabFill.TabPages.Contains(DCStartPage) Then
                DockingTabFill.SelectedTab = DCStartPage
            Else
                DockingTabFill.Controls.Add(DCStartPage)
                DockingTabFill.SelectedTab = DCStartPage
            End If
        Else
            DockingTabFill.Controls.Add(DCStartPage)
            DockingTabFill.SelectedTab = DCStartPage
        End If

    End Sub

    Private Sub OnRBStartPageAddReportGroup(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' OnRBStartPage ignores its sender, so the calls below pass Nothing to it. These handlers
        ' do need a real sender.
        If MySender Is Nothing Then
            Return
        End If

        If DCStartPage Is Nothing Then
            Return
        End If

        ' Brings the start page to the front first, so the new report group is added where the
        ' user can see it.
        OnRBStartPage(Nothing, EventArgs.Empty)

        DCStartPage.AddReportGroup(True)

    End Sub

    Private Sub OnRBStartPageNodeSize(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then
            Return
        End If

        If DCStartPage Is Nothing Then
            Return
        End If

        OnRBStartPage(Nothing, EventArgs.Empty)

        ' Select Case True picks the first button that is the same object as the sender. Any other
        ' sender leaves SPNodeSize as it was but still refreshes and saves.
        Select Case True
            Case MySender Is RBStartPageNodeSizeSmall
                DCStartPage.StartPageExplorer.SPNodeSize = SPNodeSizeEnum.NodeSizeSmall
            Case MySender Is RBStartPageNodeSizeMedium
                DCStartPage.StartPageExplorer.SPNodeSize = SPNodeSizeEnum.NodeSizeMedium
            Case MySender Is RBStartPageNodeSizeLarge
                DCStartPage.StartPageExplorer.SPNodeSize = SPNodeSizeEnum.NodeSizeLarge
        End Select

        ' The page is repainted at the new node size first. The setting is then saved so it
        ' persists.
        DCStartPage.Refresh()
        DCStartPage.SaveStartPage()

    End Sub

    ''' <summary>
    ''' The group's dialog launcher only brings the start page to the front.
    ''' </summary>
    Private Sub RGStartPage_DialogLauncherClick(ByVal sender As Object, ByVal e As System.EventArgs)

        If DCStartPage Is Nothing Then
            Return
        End If

        OnRBStartPage(Nothing, EventArgs.Empty)

    End Sub

#End Region

#Region " Refresh Events"

    Private Sub OnRibbonVisualStyleChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' The three Office 2010 styles get white panels and every other style gets the system
        ' control colour. A new explorer panel needs a line in both branches.
        Select Case CPRibbon.VisualStyle
            Case VisualStyle.Office2010Blue, VisualStyle.Office2010Black, VisualStyle.Office2010Silver
                DockingTabRight.BackColor = Color.White
                CubeObjectsExplorer.BackColor = Color.White
                FilterExplorer.BackColor = Color.White
                ConditionalExplorer.BackColor = Color.White
                SegmentationExplorer.BackColor = Color.White
                DistributionExplorer.BackColor = Color.White

            Case Else
                DockingTabRight.BackColor = SystemColors.Control
                CubeObjectsExplorer.BackColor = SystemColors.Control
                FilterExplorer.BackColor = SystemColors.Control
                ConditionalExplorer.BackColor = SystemColors.Control
                SegmentationExplorer.BackColor = SystemColors.Control
                DistributionExplorer.BackColor = SystemColors.Control

        End Select

    End Sub

#End Region


End Class
