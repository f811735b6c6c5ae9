Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' The window's documents take its language, and the connection dialogs the thread's culture.
    ''' (PowerWindow.50 holds the captions of another designer's controls and stays out of the build.)
    ''' </summary>
    Public Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
        For Each MyPage As Object In Me.DockingTabFill.TabPages
            If TypeOf MyPage Is Cydalio.Common.ILocalization Then CType(MyPage, Cydalio.Common.ILocalization).Languages = Me.Languages
        Next
        Cydalio.Win.Connection.ConnectonCulture.ResetLanguage(System.Threading.Thread.CurrentThread.CurrentUICulture)
    End Sub

    ''' <summary>
    ''' The ribbon follows the current object: the table, sparkline, chart and analysis tabs show
    ''' while their object is current. (PowerWindow.113 updates another designer's tabs.)
    ''' </summary>
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        If mvarIsStartup Then Return
        Me.RCTTable.Visible = Me.PivotTable IsNot Nothing
        Me.RCTSparkline.Visible = Me.PivotTable IsNot Nothing
        Me.RCTChart.Visible = Me.PivotGraph IsNot Nothing OrElse Me.PivotGraph3D IsNot Nothing
        Me.RCTAnalysis.Visible = Me.SegmentationControl IsNot Nothing OrElse Me.RankTrendTable IsNot Nothing
    End Sub

    ''' <summary>
    ''' The status bar shows the server, database and cube of the current table, blank without one.
    ''' (PowerWindow.111 fills another designer's labels.)
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Me.SBPanelServer.Text = String.Empty
        Me.SBPanelDatabase.Text = String.Empty
        Me.SBPanelCube.Text = String.Empty
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing OrElse MyTable.Cube Is Nothing Then Exit Sub
        Me.SBPanelServer.Text = MyTable.Cube.Server.NetworkName
        Me.SBPanelDatabase.Text = MyTable.Cube.Database.Name
        Me.SBPanelCube.Text = MyTable.Cube.Name
    End Sub

    ''' <summary>
    ''' A table of the window reports its query: the status bar shows the step, an error is shown in a
    ''' message box, and at the end the ribbon and status bar follow the result. (PowerWindow.73, .78,
    ''' .80 and .86 handle the events of another window design.)
    ''' </summary>
    Private Sub ShowQueryEvent(ByVal MyEvent As String, ByVal MyData As Object)
        Select Case MyEvent
            Case "AnalysingQuery" : SetPanelProgress("Analyzing query...", True)
            Case "ExecutingQuery" : SetPanelProgress("Executing query...", True)
            Case "DisplayingCellset", "ExtractingCellSet", "Displaying" : SetPanelProgress("Displaying...", True)
            Case "ExecutionCancelling" : SetPanelProgress("Cancelling query...", True)
            Case "ExecutionError"
                Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                If MyError IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyError.Description) Then MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                SetPanelProgress("", False)
            Case "ExecutionCompleted", "ExecutionCancelled", "DisplayedCellset", "Displayed"
                SetPanelProgress("", False)
                Me.InitialiseRibbon()
                Me.SetStatusBarMenus()
            Case Else
                Me.InitialiseRibbon()
        End Select
    End Sub

    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
        ShowQueryEvent(MyProperty.ToString(), MyData)
    End Sub

    Public Sub OnRankTrendTableEvents(ByRef MySender As RankTrendTable, ByVal MyProperty As RankTrendTableEvents, ByRef MyData As Object) Implements IRankTrendTableEvents.OnRankTrendTableEvents
        ShowQueryEvent(MyProperty.ToString(), MyData)
    End Sub

    Public Sub OnSQLTableEvents(ByRef MySender As SQLTable, ByVal MyProperty As SQLTableEvents, ByRef MyData As Object) Implements ISQLTableEvents.OnSQLTableEvents
        ShowQueryEvent(MyProperty.ToString(), MyData)
    End Sub

    Public Sub OnSegmentationControlEvents(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnSegmentationControlEvents
        ShowQueryEvent(MyProperty.ToString(), MyData)
        ' As in the main window (PowerPanels.94), the segmentation runs on its completed query's result: the panel draws its segments.
        If MyProperty = Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCompleted AndAlso MySender.SAData IsNot Nothing Then MySender.RunSegmentation(MySender.SAData.Segmentation)
    End Sub

    ''' <summary>
    ''' The clicked header's menu, which a right-click opens, holds the panel items (copy, paste,
    ''' close, new window, insert, graphs) with the main window's captions (PowerPanels.54).
    ''' (PowerWindow.51 fills another designer's menus.)
    ''' </summary>
    Friend Sub PreparePanelHeaderMenus(ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs) Implements ISmartPanel.PreparePanelHeaderMenus
        ' Each header's menu gets items of its own (Mono keeps drawing an item moved to another menu in the first one).
        MenuCopyPanel = Nothing
        CreatePanelHeaderMenus()
        If e Is Nothing Then Exit Sub
        MenuCopyPanel.Text = My.Resources.CopyPanel
        MenuPastePanel.Text = My.Resources.PastePanel
        MenuPastePanelMembers.Text = My.Resources.PastePanelMembers
        MenuClosePanel.Text = My.Resources.ClosePanel
        MenuNewWindow.Text = My.Resources.NewWindow
        MenuInsert.Text = My.Resources.Insert
        MenuRankQuadrantGraph.Text = My.Resources.RankQuadrantGraph
        MenuCurrentMemberGraph.Text = My.Resources.CurrentMemberGraph
        e.Header.PopupMenu.Items.Clear()
        e.Header.PopupMenu.Items.AddRange(New ToolStripItem() {MenuCopyPanel, MenuPastePanel, MenuPastePanelMembers, MenuClosePanel, MenuNewWindow, MenuInsert, MenuRankQuadrantGraph, MenuCurrentMemberGraph})
    End Sub

    Private mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

    ''' <summary>
    ''' The window's colour schema, handed to each document it shows. (PowerWindow.114 also sets
    ''' another designer's stylist panes.)
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            mvarColorSchema = MyValue
            For Each MyPage As Object In Me.DockingTabFill.TabPages
                If TypeOf MyPage Is Cydalio.Common.IColorSchema Then CType(MyPage, Cydalio.Common.IColorSchema).ColorSchema = MyValue
            Next
        End Set
    End Property

    ''' <summary>
    ''' The style of the current table's selected cell; Nothing without a table or selection.
    ''' </summary>
    Private Function GetSelectedStyle() As C1.Win.C1FlexGrid.CellStyle
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing OrElse MyTable.Row < 0 OrElse MyTable.Col < 0 Then Return Nothing
        Return MyTable.GetCellStyle(MyTable.Row, MyTable.Col)
    End Function

    ''' <summary>
    ''' The edited style goes back to the selected cell of the current table.
    ''' </summary>
    Private Sub ApplyStyleIfNeeded(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyStyle Is Nothing OrElse MyTable Is Nothing OrElse MyTable.Row < 0 OrElse MyTable.Col < 0 Then Exit Sub
        MyTable.SetCellStyle(MyTable.Row, MyTable.Col, MyStyle)
        MyTable.Invalidate()
    End Sub

    ''' <summary>
    ''' A document shown in the window runs its reports.
    ''' </summary>
    Private Sub OnShowAnalytics(ByVal MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument)
        If TypeOf MyDocument Is Cydalio.Win.OLAP.Source.CVMultiReport Then CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).Execute()
    End Sub

    ''' <summary>
    ''' Another document chosen: the window's title names it, and the ribbon and status bar follow it.
    ''' </summary>
    Private Sub DockingTabFill_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If Me.DockingTabFill.SelectedTab Is Nothing Then
            Me.Text = "PowerPanels"
        Else
            Me.Text = "PowerPanels - " & Me.DockingTabFill.SelectedTab.Text
        End If
        Me.InitialiseRibbon()
        Me.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' A segmentation chosen again: the segmentation explorer lists only it, and the current
    ''' segmentation view resets when it is its measure's own segmentation.
    ''' </summary>
    Public Sub OnResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnResetSegmentation
        If MySegmentation Is Nothing Then Exit Sub
        Me.SegmentationExplorer.ActiveSegmentations.Clear()
        Me.SegmentationExplorer.FilterSegmentations.Clear()
        Me.SegmentationExplorer.HighlightSegmentations.Clear()
        Me.SegmentationExplorer.ActiveSegmentations.Add(MySegmentation)
        Me.SegmentationExplorer.FilterSegmentations.Add(MySegmentation)
        Me.SegmentationExplorer.HighlightSegmentations.Add(MySegmentation)
        If MySegmentation.PivotMeasure Is Nothing OrElse Me.SegmentationControl Is Nothing Then Exit Sub
        If MySegmentation.PivotMeasure.IsSegmentationDefined AndAlso MySegmentation.PivotMeasure.Segmentation.Name.Equals(MySegmentation.Name) Then
            Me.SegmentationControl.ResetSegmentation(MySegmentation)
        End If
    End Sub

    ''' <summary>
    ''' The current segmentation view runs the segmentation, which the explorer then lists.
    ''' </summary>
    Public Sub OnRunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnRunSegmentation
        If Me.SegmentationControl Is Nothing Then Exit Sub
        Me.SegmentationControl.RunSegmentation(MySegmentation)
        Me.SegmentationExplorer.ActiveSegmentations.Add(MySegmentation)
        Me.SegmentationExplorer.FilterSegmentations.Add(MySegmentation)
        Me.SegmentationExplorer.HighlightSegmentations.Add(MySegmentation)
    End Sub

    Private mvarGraphStylesExplorer As GraphStylesExplorer

    ''' <summary>
    ''' The graph styles explorer of the right dock, made for the main window on first use.
    ''' </summary>
    Public ReadOnly Property GraphStylesExplorer() As GraphStylesExplorer
        Get
            If mvarGraphStylesExplorer Is Nothing Then
                mvarGraphStylesExplorer = New GraphStylesExplorer(mvarCaller)
                mvarGraphStylesExplorer.Text = "Graph Styles"
                Me.DockingTabRight.TabPages.Add(mvarGraphStylesExplorer)
            End If
            Return mvarGraphStylesExplorer
        End Get
    End Property

    ''' <summary>
    ''' The current table's data source is edited in the connection dialog; the table then queries
    ''' the data source the dialog gives back.
    ''' </summary>
    Private Sub OnChangeDataSource(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing OrElse MyTable.QueryDataSource Is Nothing Then Exit Sub
        Dim MyDataSource As Cydalio.Solutions.DataSource = MyTable.QueryDataSource
        Using MyDialog As New Cydalio.Win.Connection.DialogCubeConnection(MyDataSource, Me.ImageList16, Me.ColorSchema)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then MyTable.ChangeDataSource(MyDialog.DataSource)
        End Using
    End Sub

    ''' <summary>
    ''' The current table's query is edited in the MDX designer; on OK the table queries the
    ''' designer's data source again.
    ''' </summary>
    Private Sub OnRBMDXBuilder(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing OrElse MyTable.QueryDataSource Is Nothing Then Exit Sub
        Using MyDesigner As New PowerMDXDesigner(mvarCaller, MyTable.QueryDataSource)
            MyDesigner.InitialisePivotTable(MyTable)
            If MyDesigner.ShowDialog(Me) = DialogResult.OK AndAlso MyDesigner.DataSource IsNot Nothing Then MyTable.ChangeDataSource(MyDesigner.DataSource)
        End Using
    End Sub

    ''' <summary>
    ''' The filter explorer of the right dock shows the current table's filters.
    ''' </summary>
    Private Sub OnFilterExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing Then Exit Sub
        Me.FilterExplorer.ClearAll()
        Me.FilterExplorer.AddPivotFilterSource(MyTable)
        Me.FilterExplorer.Visible = True
        Me.DockingTabRight.SelectedTab = Me.FilterExplorer
        Me.CommandDockRight.Visible = True
    End Sub

    ''' <summary>
    ''' The cube explorer of the right dock shows the current table's cube.
    ''' </summary>
    Private Sub OnCubeExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing Then Exit Sub
        Me.SetPanelProgress("Populating the cube explorer...", True)
        Me.CubeObjectsExplorer.IntializeDataExplorer(MyTable, False)
        Me.CubeObjectsExplorer.Visible = True
        Me.DockingTabRight.SelectedTab = Me.CubeObjectsExplorer
        Me.CommandDockRight.Visible = True
        Me.SetPanelProgress("", False)
    End Sub

    ''' <summary>
    ''' The ribbon's Change Data Source button: the current table's data source is edited.
    ''' </summary>
    Private Sub RBChangeDataSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnChangeDataSource(sender, e)
    End Sub

    ''' <summary>
    ''' Another panel became current: the ribbon and status bar follow it.
    ''' </summary>
    Friend Sub OnPanelchanged(ByRef MySender As Cydalio.Win.Controls.SmartPanel) Implements ISmartPanel.OnPanelchanged
        Me.InitialiseRibbon()
        Me.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' An error of a menu command is shown in a message box.
    ''' </summary>
    Private Sub NotifyErrors(ByVal MyException As Exception)
        MessageBox.Show(MyException.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The current table's options in 006's table options dialog.
    ''' </summary>
    Private Sub RSBPivotOptions_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPivot As PivotTable = Me.PivotTable
        If MySender Is Nothing OrElse MyPivot Is Nothing Then Exit Sub
        Using MyForm As New Cydalio.Win.OLAP.Source.FormTableOptions(MyPivot, Me.ColorSchema)
            MyForm.InitialiseControls()
            MyForm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' A shown cube explorer follows the current table, and hides without one.
    ''' </summary>
    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers
        If Not Me.CubeObjectsExplorer.Visible Then Exit Sub
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing Then
            Me.CubeObjectsExplorer.Visible = False
        Else
            Me.CubeObjectsExplorer.IntializeDataExplorer(MyTable, False)
        End If
    End Sub
End Class
