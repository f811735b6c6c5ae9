' Handles the main form's docking tab events and keeps the ribbon, status bar and recent-document
' menu in step with the active document. Selection changes in the fill dock go through
' ShowFirstVisibleTab and then to InitialiseRibbon and SetStatusBarMenus. The start page cannot be
' closed. Closing a tab whose type implements IBaseDocument calls CloseDocument first. Right-dock
' tabs are hidden instead of removed. InitializeRecentDocumentList builds the recent list over
' My.Settings.RecentDocuments and the application menu's right pane, passing LoadRecentDocument as
' its callback. Until it runs, UpdateRecentDocumentList and SaveRecentDocumentList do nothing.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Member Variables"

#End Region

#Region "Event Handlers"
    Private Sub DockingTabFill_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Ignore selection changes raised while the form shuts down, so tabs torn down during
        ' close do not rebuild the ribbon or status bar.
        If Me.mvarIsApplicationClosing Then Exit Sub

        If Me.DockingTabFill.SelectedTab IsNot Nothing Then
            ' The start page is matched by exact type, so a subclass of DockStartPage would count
            ' as closable.
            Dim IsStartPage As Boolean = (Me.DockingTabFill.SelectedTab.GetType Is GetType(DockStartPage))
            If IsStartPage Then
                Me.DockingTabFill.CanCloseTabs = False
            Else
                Me.DockingTabFill.CanCloseTabs = True
            End If
        Else
            Me.DockingTabFill.CanCloseTabs = True
        End If

        ' When tabs remain but none is selected, the first visible one is selected so that a shown
        ' tab stays active.
        If Me.DockingTabFill.Tabs.Count > 0 AndAlso Me.DockingTabFill.SelectedTab Is Nothing Then
            Me.ShowFirstVisibleTab(Me.DockingTabFill)
        End If

        ' Still nothing selected (no tabs, or none visible): reset ribbon and status bar to the
        ' no-document state and clear the progress indicator.
        If Me.DockingTabFill.SelectedTab Is Nothing Then
            Me.ShowToolbars()
            Me.ClearDocumentStatus()
            Me.SetPanelProgress("", False)
            Exit Sub
        End If

        ' With no current document the no-document reset runs. When IsDocumentChanged is True
        ' neither branch runs, and the ribbon and status bar keep their present state.
        Dim MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument = Me.CurrentDocument
        If MyDocument Is Nothing Then
            Me.ShowToolbars()
            Me.ClearDocumentStatus()
            Me.SetPanelProgress("", False)
        ElseIf Not Me.IsDocumentChanged Then
            Me.ShowToolbars()
            Me.UpdateProgressStatus()
        End If
    End Sub

    Private Sub DockingTabFill_TabPageClosing(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
        ' Cancelling here keeps the start page open even if CanCloseTabs was left True.
        Dim IsStartPage As Boolean = (e.TabPage.GetType Is GetType(DockStartPage))
        If IsStartPage Then
            e.Cancel = True
            Exit Sub
        End If

        ' The interface is looked up by its simple name on the tab's type. Matching tabs are
        ' closed as CVMultiReport documents, and other tabs close without this step.
        Dim IDocument As Type = e.TabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).Name)
        If IDocument IsNot Nothing AndAlso IDocument.IsInterface Then
            CType(e.TabPage, Cydalio.Win.OLAP.Source.CVMultiReport).CloseDocument()
        End If
    End Sub

    Public Property MainTabAlignment As System.Windows.Forms.TabAlignment Implements IPowerPanel.MainTabAlignment
        Get
            Return Me.DockingTabFill.Alignment
        End Get
        Set(value As System.Windows.Forms.TabAlignment)
            ' Writes only on change, so setting the same alignment again leaves the docking tab
            ' untouched.
            If Me.DockingTabFill.Alignment <> value Then
                Me.DockingTabFill.Alignment = value
            End If
        End Set
    End Property

    Public Property ShowTabs As Boolean Implements IPowerPanel.ShowTabs
        Get
            Return Me.DockingTabFill.ShowCaption
        End Get
        Set(value As Boolean)
            ' ShowTabs maps to the fill dock's caption visibility.
            If Me.DockingTabFill.ShowCaption <> value Then
                Me.DockingTabFill.ShowCaption = value
            End If
        End Set
    End Property

    Public Property SaveAsExcel() As Boolean Implements IPowerPanel.SaveAsExcel
        Get
            ' The Save-as-Excel option has no separate field; the menu item's check state is the
            ' value.
            Return Me.mnuSaveAsExcel.Checked
        End Get
        Set(ByVal MyValue As Boolean)
            Me.mnuSaveAsExcel.Checked = MyValue
        End Set
    End Property

    Private Sub DockingTabRight_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Same recovery as the fill dock: select the first visible tab when tabs remain but none
        ' is selected.
        If Me.DockingTabRight.Tabs.Count > 0 AndAlso Me.DockingTabRight.SelectedTab Is Nothing Then
            Me.ShowFirstVisibleTab(Me.DockingTabRight)
        End If
    End Sub

    Private Sub DockingTabRight_TabPageClosed(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageEventArgs)
        ' Sets SelectedTab directly to the first visible right tab in collection order; if none is
        ' visible, the selection is left unchanged.
        If Me.DockingTabRight.Tabs.Count > 0 Then
            Dim Tab As C1.Win.C1Command.C1DockingTabPage
            For Each Tab In Me.DockingTabRight.Tabs
                If Tab.Visible Then
                    Me.DockingTabRight.SelectedTab = Tab
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub DockingTabRight_TabPageClosing(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
        ' Right-dock tabs are never removed. The page is hidden first so that ShowFirstVisibleTab
        ' skips it, and the cancel keeps it in Tabs so it can be shown again.
        e.TabPage.Visible = False
        Me.ShowFirstVisibleTab(Me.DockingTabRight)
        e.Cancel = True
    End Sub

#End Region

    Private Sub ShowFirstVisibleTab(ByVal MyDockingTab As C1.Win.C1Command.C1DockingTab)
        ' Tabs are scanned in collection order. If none is visible, nothing is selected and
        ' SelectedTab may stay Nothing, which the fill-dock handler treats as having no document.
        If MyDockingTab.Tabs.Count > 0 Then
            Dim Tab As C1.Win.C1Command.C1DockingTabPage
            For Each Tab In MyDockingTab.Tabs
                If Tab.Visible Then
                    Tab.Select()
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub RBAppOptions_Click(sender As Object, e As EventArgs)
        ' The dialog gets this form as argument and owner; Using disposes it once ShowDialog
        ' returns.
        Using f As DialogOptions = New DialogOptions(Me)
            f.ShowDialog(Me)
        End Using
    End Sub

#Region "Recent Document List"
    Friend Sub UpdateRecentDocumentList(ByVal MyFilename As String)
        ' Before InitializeRecentDocumentList runs, the list is Nothing and the update is skipped
        ' without notice.
        If Me.mvarRecentDocumentList IsNot Nothing Then
            Me.mvarRecentDocumentList.Update(MyFilename)
        End If
    End Sub

    Private Sub SaveRecentDocumentList()
        If Me.mvarRecentDocumentList IsNot Nothing Then
            Me.mvarRecentDocumentList.SaveRecentDocumentList()
        End If
    End Sub

    Private Sub InitializeRecentDocumentList()
        ' When settings hold no collection, an empty one is created so RecentDocumentList always
        ' receives a list to fill and save.
        If My.Settings.RecentDocuments Is Nothing Then
            My.Settings.RecentDocuments = New Collections.Specialized.StringCollection
        End If
        ' Clearing the right pane first stops a repeat call from leaving old entries beside the
        ' new list.
        Me.CPRibbon.ApplicationMenu.RightPaneItems.Clear()
        mvarRecentDocumentList = New RecentDocumentList(Me.CPRibbon.ApplicationMenu.RightPaneItems, My.Settings.RecentDocuments, AddressOf LoadRecentDocument)
    End Sub

    Private Sub LoadRecentDocument(ByVal MyFilename As String)
        Dim sfile As Cydalio.Solutions.SolutionFile = Nothing

        ' Empty names are ignored; a missing file gets a message box and nothing else happens.
        If String.IsNullOrEmpty(MyFilename) Then Exit Sub

        If Not System.IO.File.Exists(MyFilename) Then
            MsgBox("File does not exist: " & MyFilename)
            Exit Sub
        End If

        ' SelectedNode is cleared first, so a non-Nothing value after FindSolutionFileNode means
        ' the file was found, not that an earlier selection was left over.
        Me.SolutionSource.SelectedNode = Nothing
        Me.SolutionSource.FindSolutionFileNode(MyFilename, Nothing)
        If Me.SolutionSource.SelectedNode IsNot Nothing Then
            ' A file not in the solution tree, or a node whose Tag is not a SolutionFile, is
            ' ignored.
            sfile = TryCast(Me.SolutionSource.SelectedNode.Tag, Cydalio.Solutions.SolutionFile)
            If sfile IsNot Nothing Then
                ' Files that cannot be opened or are already open are skipped; only the rest go to
                ' SolutionSource.Execute.
                If Not sfile.CanOpen Then Exit Sub
                If Not Me.IsSolutionFileOpened(sfile) Then
                    Me.SolutionSource.Execute(sfile)
                End If
            End If
        End If
    End Sub


#End Region

    ''' <summary>
    ''' The ribbon's tabs and groups follow the active document (InitialiseRibbon).
    ''' </summary>
    Private Sub ShowToolbars()
        Me.InitialiseRibbon()
    End Sub

    ''' <summary>
    ''' With no active document the status bar shows its placeholders, which SetStatusBarMenus
    ''' puts back before it looks for a document.
    ''' </summary>
    Private Sub ClearDocumentStatus()
        Me.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' The status bar shows the active document's server, database, cube and cell counts.
    ''' </summary>
    Private Sub UpdateProgressStatus()
        Me.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' The ribbon follows the active document: the table, chart and analysis tabs show while
    ''' their object is current (the analysis tabs also with a pivot table, whose measures an
    ''' exception or distribution analysis starts from), and the save, print and close commands
    ''' need a document; the Pivot Data Filter Axis group and the filter explorer, while shown, list
    ''' the current table's filters, the Pivot Data Subcube group its subcube's hierarchies, and the Report Filters group the filters of its document's tables.
    ''' PowerPanels.124 holds the ribbon update of another designer's tabs and stays out of the
    ''' build (README).
    ''' </summary>
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        ' Nothing is updated during startup.
        If mvarIsStartup Then Return
        Dim MyHasDocument As Boolean = Me.CurrentDocument IsNot Nothing
        Dim MyHasTable As Boolean = Me.PivotTable IsNot Nothing
        Me.RCTTable.Visible = MyHasTable
        ' Style, row/column, filter and subcube menus are prepared even when PivotTable is
        ' Nothing. The axis and subcube groups are emptied before refilling so items do not pile
        ' up across calls.
        Me.PreparePivotTableStyleMenus()
        Me.InitialiseRowColDimensions(Me.PivotTable)
        Me.RGPivotDataFilterAxis.Items.Clear()
        Me.InitialiseFilterMenus(Me.PivotTable)
        Me.RGPivotDataSubcube.Items.Clear()
        Me.InitialiseSubcubeMenus(Me.PivotTable)
        ' Graph menus are prepared only when a table exists.
        If MyHasTable Then Me.PreparePivotGraph2dMenus(Me.PivotTable)
        If MyHasTable Then Me.PreparePivotGraph3DMenus(Me.PivotTable)
        Me.RCTFilters.Visible = MyHasTable
        If MyHasTable AndAlso Me.FilterExplorer.Visible Then Me.FilterExplorer.AddPivotFilterSource(Me.PivotTable)
        Me.InitialiseReportFilters()
        Me.RCTSnapshot.Visible = MyHasTable
        Me.InitialiseSnapshotMenus()
        Me.RCTSparkline.Visible = MyHasTable
        ' The chart tab shows for either a 2D or a 3D graph, but header/footer menus are prepared
        ' only for the 2D graph.
        Me.RCTChart.Visible = Me.PivotGraph IsNot Nothing OrElse Me.PivotGraph3D IsNot Nothing
        If Me.PivotGraph IsNot Nothing Then Me.InitialiseHeaderFooterMenus()
        Me.RCTAnalysis.Visible = MyHasTable OrElse Me.SegmentationControl IsNot Nothing OrElse Me.DistributionAnalysis IsNot Nothing
        Me.RTRankTrend.Visible = Me.RankTrendTable IsNot Nothing
        If Me.SegmentationControl IsNot Nothing Then Me.PrepareSegAnalysisMenus()
        If Me.RankTrendTable IsNot Nothing Then Me.InitialiseRankTrendMenus(Me.RankTrendTable)
        Me.RBSave.Enabled = MyHasDocument
        Me.RBSaveAs.Enabled = MyHasDocument
        Me.RMPrint.Enabled = MyHasDocument
        Me.RMSend.Enabled = MyHasDocument
        Me.RMClose.Enabled = MyHasDocument
        ' History icons follow CurrentDocument, which is passed even when it is Nothing.
        Me.SetHistoryIcons(Me.CurrentDocument)
    End Sub
End Class
