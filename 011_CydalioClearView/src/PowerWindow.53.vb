' Handles the ribbon commands that paste a copied panel into the current report sheet, and builds
' the panel header menu items. Both paste handlers read a PPCopyPanel from the ribbon button's Tag
' and take its PanelID. They then search the open docking tab pages that implement IBaseDocument
' for a panel with that ID, and paste into CurrentSheet only if that panel still exists and holds
' controls. The members variant pastes the ParserBuilder kept in the copy record, while the panel
' variant pastes the live panel. CreatePanelHeaderMenus builds its menu items once and wires part
' of them to a shared click handler.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.DataGrid
Imports Cydalio.Win.OLAP.Source.AppDates
Imports Cydalio.Win.OLAP.Source.Report
Imports Cydalio.AccessControl
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.Structure

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Private Variables "

#End Region

    ''' <summary>
    ''' Pastes the query members stored with a copied panel, not the panel itself. It needs the
    ''' button Tag to be a PPCopyPanel with a non-empty PanelID and a ParserBuilder in its own Tag.
    ''' Every failed check returns quietly, so the click does nothing.
    ''' </summary>
    Friend Sub OnRBPastePanelMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPanel As SmartPanel = Nothing
        Dim MyCopyPanel As PPCopyPanel
        Dim MySheet As CVReportSheet
        Dim MyInterface As System.Type
        Dim MyDocument As IBaseDocument

        If RBPastePanelMembers.Tag Is Nothing Then Return
        ' The GetType IsNot test matches the exact type only, so an object of a class derived from
        ' PPCopyPanel is rejected here.
        If RBPastePanelMembers.Tag.GetType IsNot GetType(PPCopyPanel) Then Return

        MyCopyPanel = Nothing
        MyCopyPanel = CType(RBPastePanelMembers.Tag, PPCopyPanel)
        If MyCopyPanel Is Nothing Then Return
        If String.IsNullOrEmpty(MyCopyPanel.PanelID) Then Return
        If MyCopyPanel.Tag Is Nothing Then Return
        ' This is also an exact type match, so a subclass of ParserBuilder stops the paste.
        If MyCopyPanel.Tag.GetType IsNot GetType(Cydalio.OlapParser.ParserBuilder) Then Return

        MyPanel = Nothing
        If DockingTabFill.TabPages.Count > 0 Then
            For Each MyTabPage As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                ' The interface is looked up by its simple name, and tab pages that do not
                ' implement IBaseDocument are skipped.
                MyInterface = MyTabPage.GetType.GetInterface(GetType(IBaseDocument).Name)
                If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                    MyDocument = CType(CObj(MyTabPage), IBaseDocument)
                    ' The loop stops at the first document that returns a non-Nothing panel for
                    ' the ID; if GetPanelByID gives Nothing, the search goes on to later tab
                    ' pages.
                    If MyDocument.IsPanelPresent(MyCopyPanel.PanelID) Then
                        MyPanel = CType(MyDocument.GetPanelByID(MyCopyPanel.PanelID), SmartPanel)
                        If MyPanel IsNot Nothing Then Exit For
                    End If
                End If
            Next
        End If

        If MyPanel Is Nothing Then Return
        ' A panel that is found but has no child controls counts as empty, and nothing is pasted.
        If MyPanel.Controls.Count <= 0 Then Return

        MySheet = CurrentSheet
        ' If no report sheet is active, the copied data stays in the button Tag and nothing
        ' happens.
        If MySheet Is Nothing Then Return

        ' The panel lookup above only confirms that the source panel is still open; the sheet
        ' receives the stored ParserBuilder.
        MySheet.Paste(MyCopyPanel.Tag)
    End Sub

    ''' <summary>
    ''' Uses the same Tag checks and panel search as OnRBPastePanelMembers, but it does not require
    ''' a ParserBuilder in the copy record.
    ''' </summary>
    Friend Sub OnRBPastePanel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPanel As SmartPanel = Nothing
        Dim MyCopyPanel As PPCopyPanel
        Dim MySheet As CVReportSheet
        Dim MyInterface As System.Type
        Dim MyDocument As IBaseDocument

        If RBPastePanel.Tag Is Nothing Then Return
        If RBPastePanel.Tag.GetType IsNot GetType(PPCopyPanel) Then Return

        MyCopyPanel = Nothing
        MyCopyPanel = CType(RBPastePanel.Tag, PPCopyPanel)
        If MyCopyPanel Is Nothing Then Return
        If String.IsNullOrEmpty(MyCopyPanel.PanelID) Then Return

        MyPanel = Nothing
        If DockingTabFill.TabPages.Count > 0 Then
            For Each MyTabPage As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                MyInterface = MyTabPage.GetType.GetInterface(GetType(IBaseDocument).Name)
                If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                    MyDocument = CType(CObj(MyTabPage), IBaseDocument)
                    If MyDocument.IsPanelPresent(MyCopyPanel.PanelID) Then
                        MyPanel = CType(MyDocument.GetPanelByID(MyCopyPanel.PanelID), SmartPanel)
                        If MyPanel IsNot Nothing Then Exit For
                    End If
                End If
            Next
        End If

        If MyPanel Is Nothing Then Return
        If MyPanel.Controls.Count <= 0 Then Return

        MySheet = CurrentSheet
        If MySheet Is Nothing Then Return

        ' The sheet receives the SmartPanel object as it is at paste time, not a snapshot taken at
        ' copy time.
        MySheet.Paste(MyPanel)
    End Sub

    ''' <summary>
    ''' MenuCopyPanel serves as a created flag, so a second call returns at once and does not
    ''' duplicate items or event handlers.
    ''' </summary>
    Private Sub CreatePanelHeaderMenus()
        If MenuCopyPanel IsNot Nothing Then Return

        ' These items are created with empty text, and no text is set for them in this method.
        MenuCopyPanel = New System.Windows.Forms.ToolStripMenuItem("")
        MenuCopyPanel.Image = My.Resources.ImageCopy
        MenuPastePanel = New System.Windows.Forms.ToolStripMenuItem("")
        MenuPastePanel.Image = My.Resources.ImagePaste
        MenuPastePanelMembers = New System.Windows.Forms.ToolStripMenuItem("")
        MenuClosePanel = New System.Windows.Forms.ToolStripMenuItem("")
        MenuRankQuadrantGraph = New System.Windows.Forms.ToolStripMenuItem("")
        MenuCurrentMemberGraph = New System.Windows.Forms.ToolStripMenuItem("")
        MenuRefreshPanel = New System.Windows.Forms.ToolStripMenuItem("")
        MenuPanelProperties = New System.Windows.Forms.ToolStripMenuItem("")

        MenuNewWindow = New System.Windows.Forms.ToolStripMenuItem("")
        MenuNewWindowTable = New System.Windows.Forms.ToolStripMenuItem("")
        MenuNewWindowGraph = New System.Windows.Forms.ToolStripMenuItem("")
        MenuNewWindowGraph3D = New System.Windows.Forms.ToolStripMenuItem("")
        ' The New Window submenu holds the table entry, a separator, and then the two graph
        ' entries, in that order.
        MenuNewWindow.DropDownItems.Add(MenuNewWindowTable)
        MenuNewWindow.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator())
        MenuNewWindow.DropDownItems.Add(MenuNewWindowGraph)
        MenuNewWindow.DropDownItems.Add(MenuNewWindowGraph3D)

        MenuInsert = New System.Windows.Forms.ToolStripMenuItem("")
        MenuInsertOlapReport = New System.Windows.Forms.ToolStripMenuItem("Olap Report (By Designer)...")
        MenuInsertOlapEditor = New System.Windows.Forms.ToolStripMenuItem("Olap Report (By Editor)...")
        MenuInsertSegmentation = New System.Windows.Forms.ToolStripMenuItem("Segmentation Analysis Report...")
        MenuInsertRankTrend = New System.Windows.Forms.ToolStripMenuItem("Rank Trend Analysis Report...")
        MenuInsertSqlQuery = New System.Windows.Forms.ToolStripMenuItem("Sql Report...")
        MenuInsertWebUrl = New System.Windows.Forms.ToolStripMenuItem("Web Page...")
        MenuInsertRSReport = New System.Windows.Forms.ToolStripMenuItem("Reporting Services Report...")
        MenuInsert.DropDownItems.AddRange(New ToolStripItem() {MenuInsertOlapReport, MenuInsertOlapEditor, MenuInsertSegmentation, MenuInsertRankTrend, MenuInsertSqlQuery, MenuInsertWebUrl, MenuInsertRSReport})

        ' All seven Insert entries and the rank quadrant graph item share one handler, which
        ' receives the clicked item as its sender. The other items created above get no click
        ' handler in this method.
        AddHandler MenuInsertOlapReport.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertOlapEditor.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertSegmentation.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertRankTrend.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertSqlQuery.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertWebUrl.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuInsertRSReport.Click, AddressOf OnPanelHeaderMenuClick
        AddHandler MenuRankQuadrantGraph.Click, AddressOf OnPanelHeaderMenuClick
    End Sub


End Class
