' Builds the popup menu shown on a panel header of the current report sheet, deciding which paste,
' copy, link, graph, new-window and insert entries appear and which are enabled.
' PreparePanelHeaderMenus recreates the per-header items and checks that a current panel, sheet,
' owning document and header exist. It then resets the shared menu fields and fills the popup in a
' fixed order. PreparePanelLinkMenus runs in the middle of that sequence and may enable the links
' entry, which the caller then reads to decide whether the links and actions group is shown.
' PanelCount counts the sheet's panels and gates the copy-members entry and most insert entries.
Imports Cydalio.Win.Controls
Imports Lormetro.Client
Imports C1.Win.C1InputPanel.Input
Imports C1.Win.C1InputPanel
Imports Cydalio.OLAPServer
Imports Cydalio.Win.OLAP.Association
Imports Cydalio.Solutions.CV
Imports Cydalio.Solutions.VW
Imports Cydalio.Win.OLAP.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Association.Trend

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Declared WithEvents, so any Handles clause on these items stays bound to whatever item the
    ''' field holds.
    ''' </summary>
    Friend WithEvents MenuRankQuadrantGraph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCurrentMemberGraph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertOlapReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertOlapEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertSegmentation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertRankTrend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertSqlQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertDAXQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertWebUrl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInsertRSReport As System.Windows.Forms.ToolStripMenuItem

    Friend Sub PreparePanelHeaderMenus(ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs) Implements ISmartPanel.PreparePanelHeaderMenus
        Dim smartPanel As Cydalio.Win.Controls.SmartPanel
        Dim report As CVReportSheet
        Dim multiReport As CVMultiReport
        Dim pivotTable As Cydalio.Win.OLAP.PivotTable

        ' The form's own context menu is emptied before the header items are rebuilt.
        Me.ContextMenuStrip.Items.Clear()
        Me.CreatePanelHeaderMenus()
        ' As New Window and Insert, each header's menu gets items of its own: Mono keeps drawing an
        ' item moved to another menu in the menu it was first shown in.
        Me.MenuPastePanel = New ToolStripMenuItem(Nothing, Nothing, Nothing, "MenuPastePanel")
        Me.MenuPastePanelMembers = New ToolStripMenuItem(Nothing, Nothing, Nothing, "MenuPastePanelMembers")
        Me.MenuPanelLinks = New ToolStripMenuItem(Nothing, Nothing, Nothing, "MenuPanelLinks")
        Me.MenuPanelActions = New ToolStripMenuItem(Nothing, Nothing, Nothing, "MenuPanelActions")
        ' Only the two copy items are wired to a click handler in this method; the links item gets
        ' its entries in PreparePanelLinkMenus.
        Me.MenuCopyPanel = New ToolStripMenuItem(Nothing, Nothing, AddressOf Me.OnRBCopyPanel, "MenuCopyPanel")
        Me.MenuCopyPanelMembers = New ToolStripMenuItem(Nothing, Nothing, AddressOf Me.OnRBCopyPanelMembers, "MenuCopyPanelMembers")

        Me.MenuPastePanel.Text = My.Resources.PastePanel
        Me.MenuPastePanelMembers.Text = My.Resources.PastePanelMembers
        Me.MenuPanelLinks.Text = My.Resources.PanelLinks
        Me.MenuPanelActions.Text = My.Resources.PanelActions
        MenuRankQuadrantGraph.Text = My.Resources.RankQuadrantGraph
        MenuCurrentMemberGraph.Text = My.Resources.CurrentMemberGraph
        MenuNewWindow.Text = My.Resources.NewWindow
        Me.MenuRenamePanel.Text = My.Resources.RenamePanel
        Me.MenuClosePanel.Text = My.Resources.ClosePanel
        Me.MenuMaximizePanel.Text = My.Resources.MaximizePanel
        Me.MenuCopyPanel.Text = My.Resources.CopyPanel
        Me.MenuCopyPanelMembers.Text = My.Resources.CopyPanelMembers
        MenuNewWindow.Text = My.Resources.NewWindow
        MenuInsert.Text = My.Resources.Insert

        ' Items are recreated and their texts set before any of the early returns below. After a
        ' return the fields hold fresh items and the header popup is left as it was.
        smartPanel = Me.CurrentPanel
        report = Me.CurrentSheet

        If smartPanel Is Nothing Then
            Return
        End If

        If report Is Nothing Then
            Return
        End If

        multiReport = report.OwnerDocument
        If multiReport Is Nothing Then
            Return
        End If

        If e.Header Is Nothing Then
            Return
        End If

        ' The popup is emptied because the fields now refer to new items, and the old ones must
        ' not stay listed.
        e.Header.PopupMenu.Items.Clear()

        ' These flags are reset so that only the calls below can turn them on. The checks that
        ' decide whether the links, actions and graph groups are added read them afterwards.
        Me.MenuPanelLinks.Enabled = False
        Me.MenuPanelLinks.DropDownItems.Clear()
        Me.MenuPanelActions.Enabled = False
        Me.MenuPanelActions.DropDownItems.Clear()
        MenuInsert.DropDownItems.Clear()
        MenuRankQuadrantGraph.Enabled = False
        MenuCurrentMemberGraph.DropDownItems.Clear()
        MenuCurrentMemberGraph.Enabled = False

        Me.MenuPastePanel.Enabled = Me.IsCopyPanelPresent()
        Me.MenuPastePanelMembers.Enabled = Me.IsCopyPanelMembersPresent()
        Me.MenuCopyPanel.Enabled = smartPanel.Controls.Count > 0
        ' New Window is offered exactly when a copied panel can be pasted.
        MenuNewWindow.Enabled = Me.MenuPastePanel.Enabled

        e.Header.PopupMenu.Items.Add(Me.MenuPastePanel)
        e.Header.PopupMenu.Items.Add(Me.MenuPastePanelMembers)

        If smartPanel.Controls.Count > 0 AndAlso Me.PanelCount > 2 Then
            ' BaseType matches only a direct subclass of PivotTable. A control whose type is
            ' PivotTable itself, or a subclass two levels down, does not get the copy-members
            ' entry.
            If smartPanel.Controls(0).GetType().BaseType Is GetType(Cydalio.Win.OLAP.PivotTable) Then
                pivotTable = CType(smartPanel.Controls(0), Cydalio.Win.OLAP.PivotTable)
                If pivotTable.PivotCommand IsNot Nothing Then
                    e.Header.PopupMenu.Items.Add(Me.MenuCopyPanelMembers)
                End If
            End If
        End If

        ' Pasting members is allowed only into an empty panel. For example, with copied members
        ' present but a control already in the panel, the entry stays visible but disabled.
        Me.MenuPastePanelMembers.Enabled = Me.MenuPastePanelMembers.Enabled AndAlso smartPanel.Controls.Count = 0

        Me.PreparePanelLinkMenus()

        ' Links and actions are shown together, behind one separator, when either of them is
        ' enabled.
        If Me.MenuPanelLinks.Enabled OrElse Me.MenuPanelActions.Enabled Then
            e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            e.Header.PopupMenu.Items.Add(Me.MenuPanelLinks)
            e.Header.PopupMenu.Items.Add(Me.MenuPanelActions)
        End If

        ' A single separator precedes the graph entries whichever of them is enabled. The
        ' current-member graph is added after the rank quadrant graph when both are on.
        If MenuRankQuadrantGraph.Enabled Then
            e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            e.Header.PopupMenu.Items.Add(MenuRankQuadrantGraph)
            If MenuCurrentMemberGraph.Enabled Then
                e.Header.PopupMenu.Items.Add(MenuCurrentMemberGraph)
            End If
        ElseIf MenuCurrentMemberGraph.Enabled Then
            e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            e.Header.PopupMenu.Items.Add(MenuCurrentMemberGraph)
        End If

        e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
        e.Header.PopupMenu.Items.Add(MenuNewWindow)
        e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
        e.Header.PopupMenu.Items.Add(MenuInsert)
        e.Header.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
        e.Header.PopupMenu.Items.Add(Me.MenuCopyPanel)

        Me.MenuPastePanelMembers.Enabled = Me.MenuPastePanelMembers.Enabled AndAlso smartPanel.Controls.Count = 0
        ' Insert is enabled only for an empty panel. Otherwise its drop-down stays empty, as
        ' cleared earlier in this method.
        MenuInsert.Enabled = smartPanel.Controls.Count = 0

        If MenuInsert.Enabled Then
            ' These entries need more than two panels across the sheet's groups. With PanelCount 2
            ' all six are disabled, while the web URL and RS report entries keep whatever Enabled
            ' state they already had.
            MenuInsertOlapReport.Enabled = Me.PanelCount > 2
            MenuInsertOlapEditor.Enabled = Me.PanelCount > 2
            MenuInsertSegmentation.Enabled = Me.PanelCount > 2
            MenuInsertRankTrend.Enabled = Me.PanelCount > 2
            MenuInsertSqlQuery.Enabled = Me.PanelCount > 2
            MenuInsertDAXQuery.Enabled = Me.PanelCount > 2

            MenuInsert.DropDownItems.Add(MenuInsertOlapReport)
            MenuInsert.DropDownItems.Add(MenuInsertOlapEditor)
            MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator())
            MenuInsert.DropDownItems.Add(MenuInsertSegmentation)
            MenuInsert.DropDownItems.Add(MenuInsertRankTrend)
            MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator())
            MenuInsert.DropDownItems.Add(MenuInsertSqlQuery)
            MenuInsert.DropDownItems.Add(MenuInsertDAXQuery)
            MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator())
            MenuInsert.DropDownItems.Add(MenuInsertWebUrl)
            MenuInsert.DropDownItems.Add(MenuInsertRSReport)
        End If
    End Sub

    ''' <summary>
    ''' The number of panels of the current sheet, in all its groups (0 without one).
    ''' </summary>
    Private ReadOnly Property PanelCount() As Integer
        Get
            If Me.CurrentSheet Is Nothing Then Return 0
            ' Cast throws if a group is not a SmartPanelViewer. For example, groups holding 2 and
            ' 1 panels give 3, which passes the "> 2" checks above.
            Return Me.CurrentSheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().Sum(Function(MyViewer) MyViewer.SmartPanels.Count)
        End Get
    End Property

    ''' <summary>
    ''' Fills the panel menu's links with the panels that follow the current panel in its sheet's
    ''' cascade (a click selects that panel) and enables the menu when there is one; the paste
    ''' menus first offer the graphs of the copied panel.
    ''' </summary>
    Private Sub PreparePanelLinkMenus()
        ' Runs before the sheet and panel checks, so it is called even when no links are built.
        Me.PreparePastePanelMenus()
        Dim MySheet As CVReportSheet = Me.CurrentSheet
        Dim MyPanel As SmartPanel = Me.CurrentPanel
        If MySheet Is Nothing OrElse MyPanel Is Nothing Then Return
        ' A Nothing result, or a missing sheet or panel, leaves the links entry disabled, as the
        ' caller set it.
        Dim MyLinks As CascadePanels = MySheet.NextCascadePanels(MyPanel)
        If MyLinks Is Nothing Then Return
        For Each MyLink As SmartPanel In MyLinks
            ' The entry takes its text from the linked panel's first header, so each linked panel
            ' needs at least one header.
            Dim MyItem As New System.Windows.Forms.ToolStripMenuItem(MyLink.CPHeaders(0).Text)
            MyItem.Tag = MyLink
            ' The handler reads the panel back from the clicked item's Tag, so one lambda serves
            ' every entry.
            AddHandler MyItem.Click, Sub(MySender, e) CType(CType(MySender, ToolStripItem).Tag, SmartPanel).Focus()
            Me.MenuPanelLinks.DropDownItems.Add(MyItem)
        Next
        ' The entry is enabled only if at least one linked panel was listed.
        Me.MenuPanelLinks.Enabled = Me.MenuPanelLinks.DropDownItems.Count > 0
    End Sub
End Class
