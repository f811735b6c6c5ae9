' PowerMDXDesigner: plain versions of the members the built form needs. The first commit's bodies of these
' members were written for another design of the form (list views, viewers, history module and ribbon groups its
' designer does not hold) and rest in Left out. The designer lays out the cube tabs (PageDimensions, PageMeasures,
' PageSets), the data panels (SPRowData, SPColumnData, SPFilterData, SPSubcube), the function panels (SPRowFunctions,
' SPColumnFunctions), the results table panel (SPTable) and the MDX text (MdxEditor); these members fill them and build
' the query from what the user drops on them.

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXDesigner

    Private mvarControlsReady As Boolean

#Region "Constructors"

    ' Opens on a data source: its cube and an empty query builder on it.
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As DataSource)
        MyBase.New()
        InitializeComponent()
        Me.mvarCaller = MyCaller
        Me.KeyPreview = True
        mvarDataSource = MyDataSource
        If MyDataSource IsNot Nothing Then mvarCube = MyDataSource.Cube
        If mvarCube IsNot Nothing Then mvarParserBuilder = New ParserBuilder(mvarCube)
        mvarFirstPass = False
        Me.SetStatusBarMenus()
    End Sub

    ' Opens on a saved pivot query and its data source.
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyPivotQuery As PivotQuery)
        Me.New(MyCaller, MyPivotQuery.DataSource)
        mvarPivotQuery = MyPivotQuery
    End Sub

#End Region

#Region "Controls"

    ' Places the cube browsers, the data and function lists and the results table in the designer's panels (once; the
    ' window calls it before InitialisePivotTable, and the form calls it when first shown).
    Friend Sub InitialiseControls()
        If mvarControlsReady OrElse mvarCube Is Nothing Then Exit Sub
        mvarControlsReady = True
        mvarDimensionsSource = PlaceCubeObjects(Me.PageDimensions, DimensionDisplayMode.Dimensions)
        mvarMeasureSource = PlaceCubeObjects(Me.PageMeasures, DimensionDisplayMode.Measures)
        mvarNamedSetSource = PlaceCubeObjects(Me.PageSets, DimensionDisplayMode.NamedSets)
        mvarRowData = PlaceData(Me.SPRowData, DataOlapReportEnum.RowData)
        mvarColumnData = PlaceData(Me.SPColumnData, DataOlapReportEnum.ColumnData)
        mvarFilterData = PlaceData(Me.SPFilterData, DataOlapReportEnum.FilterData)
        mvarSubcubeData = PlaceData(Me.SPSubcube, DataOlapReportEnum.SubcubeData)
        mvarRowFunctionOlapReport = PlaceFunctions(Me.SPRowFunctions, DataOlapReportEnum.RowData)
        mvarColumnFunctionOlapReport = PlaceFunctions(Me.SPColumnFunctions, DataOlapReportEnum.ColumnData)
        If Me.PivotTable IsNot Nothing Then
            Me.PivotTable.Dock = DockStyle.Fill
            Me.SPTable.Controls.Add(Me.PivotTable)
        End If
        Me.UpdateData()
    End Sub

    Private Function PlaceCubeObjects(ByVal MyPage As CPTabPage, ByVal MyMode As DimensionDisplayMode) As DimOlapReport
        Dim MySource As New DimOlapReport(mvarCube, MyMode, DimensionDisplayDepth.LevelsAndMembers, DimensionUsage.Default)
        MySource.Dock = DockStyle.Fill
        If mvarCaller IsNot Nothing Then MySource.ImageList = mvarCaller.ImageList16
        ' On the designer first: the browser shows the cube under the designer's licence.
        MyPage.Controls.Add(MySource)
        MySource.InitialiseControlState()
        AddHandler MySource.AfterSelect, AddressOf OnSourceAfterSelect
        AddHandler MySource.NodeMouseClick, AddressOf OnSourceNodeMouseClick
        AddHandler MySource.ItemDrag, AddressOf OnSourceItemDrag
        AddHandler MySource.PropertyChanged, AddressOf OnSourcePropertyChanged
        Return MySource
    End Function

    ' A node picked in a cube browser gets the browser's add-to menus for the query (PrepareContextMenu), and the data
    ' lists take its drop (their Tag names the kind of cube object they take).
    Private Sub OnSourceAfterSelect(ByVal MySender As Object, ByVal e As TreeViewEventArgs)
        CType(MySender, DimOlapReport).PrepareContextMenu(Me.ParserBuilder, e.Node.Tag)
        For Each MyData As DataOlapReport In {mvarRowData, mvarColumnData, mvarFilterData, mvarSubcubeData}
            If MyData IsNot Nothing Then MyData.Tag = If(e.Node.Tag Is Nothing, Nothing, e.Node.Tag.GetType.FullName)
        Next
    End Sub

    ' A click of either button picks its node first, so that the browser's menu is the clicked node's.
    Private Sub OnSourceNodeMouseClick(ByVal MySender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        e.Node.TreeView.SelectedNode = e.Node
    End Sub

    ' A dragged node is picked first, then dragged as the report builder takes it.
    Private Sub OnSourceItemDrag(ByVal MySender As Object, ByVal e As ItemDragEventArgs)
        CType(e.Item, TreeNode).TreeView.SelectedNode = CType(e.Item, TreeNode)
        CType(MySender, DimOlapReport).DragForOlapReportBuilder(e)
    End Sub

    ' The browser's add-to menu items add their object to the rows, columns, filter or sub-cube list.
    Private Sub OnSourcePropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
        Select Case MyProperty
            Case CubeObjectsSourceEnum.eAddToRows : mvarRowData.AddPivotItem(MyData)
            Case CubeObjectsSourceEnum.eAddToColumns : mvarColumnData.AddPivotItem(MyData)
            Case CubeObjectsSourceEnum.eAddToFilter : mvarFilterData.AddPivotItem(MyData)
            Case CubeObjectsSourceEnum.eAddToSubcube : mvarSubcubeData.AddPivotItem(MyData)
        End Select
    End Sub

    Private Function PlaceData(ByVal MyPanel As SmartPanel, ByVal MyType As DataOlapReportEnum) As DataOlapReport
        Dim MyData As New DataOlapReport(Me, MyType)
        MyData.Dock = DockStyle.Fill
        MyPanel.Controls.Add(MyData)
        Return MyData
    End Function

    Private Function PlaceFunctions(ByVal MyPanel As SmartPanel, ByVal MyType As DataOlapReportEnum) As FunctionOlapReport
        Dim MyFunctions As New FunctionOlapReport(Me, MyType)
        MyFunctions.Dock = DockStyle.Fill
        MyPanel.Controls.Add(MyFunctions)
        Return MyFunctions
    End Function

    ' The results table: one made on the data source and the designer's query builder (008's AdomdPivotTable).
    Public ReadOnly Property PivotTable() As PivotTable Implements IPivotTableEvents.PivotTable
        Get
            If mvarPivotTable Is Nothing AndAlso mvarDataSource IsNot Nothing AndAlso Me.ParserBuilder IsNot Nothing Then
                mvarPivotTable = AdomdPivotTable.CreateInstance(mvarDataSource, Me.ParserBuilder)
                If mvarPivotTable IsNot Nothing Then mvarPivotTable.ColorSchema = Me.ColorSchema
            End If
            Return mvarPivotTable
        End Get
    End Property

    ' Opens the designer on a table's query: its rows, columns, filters, sub-cube and functions fill the lists.
    Friend Sub InitialisePivotTable(ByRef MyPivotTable As PivotTable)
        If MyPivotTable Is Nothing OrElse MyPivotTable.ParserBuilder Is Nothing Then Exit Sub
        Me.InitialiseControls()
        mvarParserBuilder = MyPivotTable.ParserBuilder.Clone(False)
        FillData(mvarRowData, mvarParserBuilder.RowParser.ParserObjects)
        FillData(mvarColumnData, mvarParserBuilder.ColumnParser.ParserObjects)
        FillData(mvarFilterData, mvarParserBuilder.FilterParser.ParserObjects)
        FillData(mvarSubcubeData, mvarParserBuilder.SubcubeParser.ParserObjects)
        FillFunctions(mvarRowFunctionOlapReport, mvarParserBuilder.RowParser.ParserFunctions)
        FillFunctions(mvarColumnFunctionOlapReport, mvarParserBuilder.ColumnParser.ParserFunctions)
        Me.UpdateData(True)
    End Sub

    Private Shared Sub FillData(ByVal MyData As DataOlapReport, ByVal MyObjects As ParserObjects)
        If MyData Is Nothing OrElse MyObjects Is Nothing Then Exit Sub
        MyData.Items.Clear()
        For Each MyObject As ParserObject In MyObjects
            MyData.AddParserObject(MyObject)
        Next
    End Sub

    Private Shared Sub FillFunctions(ByVal MyList As FunctionOlapReport, ByVal MyFunctions As ParserFunctions)
        If MyList Is Nothing OrElse MyFunctions Is Nothing Then Exit Sub
        MyList.Items.Clear()
        For Each MyFunction As ParserFunction In MyFunctions
            MyList.AddParserFunction(MyFunction)
        Next
    End Sub

#End Region

#Region "Query"

    ' Rebuilds the query from the lists: each data list's items go to their axis of the builder, each function list's
    ' functions to theirs; the MDX text shows the result, and with MyRecord the step is kept in the history.
    Public Sub UpdateData(Optional ByVal Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData
        Dim MyMdx As String = String.Empty
        If mvarParserBuilder IsNot Nothing Then
            mvarParserBuilder.Clear()
            AddObjects(mvarParserBuilder.RowParser, mvarRowData)
            AddObjects(mvarParserBuilder.ColumnParser, mvarColumnData)
            AddObjects(mvarParserBuilder.FilterParser, mvarFilterData)
            AddObjects(mvarParserBuilder.SubcubeParser, mvarSubcubeData)
            AddFunctions(mvarParserBuilder.RowParser.ParserFunctions, mvarRowFunctionOlapReport)
            AddFunctions(mvarParserBuilder.ColumnParser.ParserFunctions, mvarColumnFunctionOlapReport)
            ' The axes are prepared as ParserBuilder.Clone(True) prepares them.
            mvarParserBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, False)
            mvarParserBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow, False)
            mvarParserBuilder.SubcubeParser.PrepareMdxForSubcube(mvarParserBuilder.Cube, True)
            mvarParserBuilder.FilterParser.PrepareWhereMdx(True)
            MyMdx = mvarParserBuilder.DefaultMdx
        End If
        Me.MdxEditor.Text = MyMdx
        Me.MenuExecute.Enabled = Not String.IsNullOrEmpty(MyMdx)
        Me.MenuSave.Enabled = Me.MenuExecute.Enabled
        If Myrecord AndAlso mvarHistoryOn AndAlso mvarParserBuilder IsNot Nothing Then
            Dim MyHistory As New Cydalio.Olap.Data.PivotHistory
            MyHistory.Tag = mvarParserBuilder.Clone(False)
            MyHistory.DataSource = mvarDataSource
            Me.PivotHistories.Add(MyHistory)
            MyHistory.Index = Me.PivotHistories.Count
            mvarCurrentHistoryIndex = Me.PivotHistories.Count
        End If
        mvarHistoryOn = True
        Me.SetStatusBarMenus()
    End Sub

    Private Shared Sub AddObjects(ByVal MyParser As Object, ByVal MyData As DataOlapReport)
        If MyData Is Nothing Then Exit Sub
        For Each MyItem As ListViewItem In MyData.Items
            If MyItem.Tag IsNot Nothing Then CType(MyParser, Cydalio.OlapParser.Parser).AddParserObject(New ParserObject(MyItem.Tag))
        Next
    End Sub

    Private Shared Sub AddFunctions(ByVal MyTarget As ParserFunctions, ByVal MyList As FunctionOlapReport)
        If MyList Is Nothing Then Exit Sub
        MyList.PrepareSelectedMembers()
        For Each MyFunction As ParserFunction In MyList.ParserFunctions
            MyTarget.Add(MyFunction)
        Next
    End Sub

    ' A history step puts its query back in the builder and the lists (Move* of IQueryHistory).
    Private Sub UpdateParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        If MyParserBuilder Is Nothing Then Exit Sub
        mvarParserBuilder = MyParserBuilder.Clone(False)
        FillData(mvarRowData, mvarParserBuilder.RowParser.ParserObjects)
        FillData(mvarColumnData, mvarParserBuilder.ColumnParser.ParserObjects)
        FillData(mvarFilterData, mvarParserBuilder.FilterParser.ParserObjects)
        FillData(mvarSubcubeData, mvarParserBuilder.SubcubeParser.ParserObjects)
        FillFunctions(mvarRowFunctionOlapReport, mvarParserBuilder.RowParser.ParserFunctions)
        FillFunctions(mvarColumnFunctionOlapReport, mvarParserBuilder.ColumnParser.ParserFunctions)
        Me.UpdateData(False)
    End Sub

#End Region

#Region "Menus and buttons"

    ' Clear all, or the one list the menu item names; the query follows.
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Select Case True
            Case MySender Is MenuClearAll
                ClearList(mvarRowData) : ClearList(mvarColumnData) : ClearList(mvarFilterData) : ClearList(mvarSubcubeData)
                ClearList(mvarRowFunctionOlapReport) : ClearList(mvarColumnFunctionOlapReport)
            Case MySender Is MenuClearRowData : ClearList(mvarRowData)
            Case MySender Is MenuClearColumnData : ClearList(mvarColumnData)
            Case MySender Is MenuClearFilterData : ClearList(mvarFilterData)
            Case MySender Is MenuClearSubcube : ClearList(mvarSubcubeData)
            Case MySender Is MenuClearRowFunctions : ClearList(mvarRowFunctionOlapReport)
            Case MySender Is MenuClearColumnFunctions : ClearList(mvarColumnFunctionOlapReport)
        End Select
        UpdateData(True)
    End Sub

    Private Shared Sub ClearList(ByVal MyList As ListView)
        If MyList IsNot Nothing Then MyList.Items.Clear()
    End Sub

    ' Runs the query in the results table.
    Private Sub MenuExecute_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.UpdateData(False)
        If Me.PivotTable Is Nothing OrElse Me.ParserBuilder Is Nothing Then Exit Sub
        Me.PivotTable.ExecuteQuery(Me.ParserBuilder)
    End Sub

    ' Saves the query as a new report file of the data source's solution: the save dialog makes the file, and the
    ' window opens it on one sheet, one group and one OLAP panel holding the query.
    Private Sub MenuSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MySolutionFile As SolutionFile = Nothing
        If Me.ParserBuilder Is Nothing OrElse mvarDataSource Is Nothing OrElse mvarDataSource.DataSourceClient Is Nothing Then Exit Sub
        Using MyDialog As New DialogSave(mvarCaller, mvarDataSource.DataSourceClient.Solution)
            MyDialog.ShowDialog(Me)
            MySolutionFile = MyDialog.SolutionFile
        End Using
        If MySolutionFile Is Nothing Then Exit Sub
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", mvarDataSource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, Me.ParserBuilder.Clone(False), MySolutionFile.Name)
        MyPanel.DataSource = mvarDataSource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        CType(mvarCaller, IExecuteDocuments).Execute(MySheets, MySolutionFile.Name, True)
    End Sub

    ' OK hands the query to the caller (DialogOk, ParserBuilder).
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.UpdateData(False)
        mvarDialogOk = True
        Me.Hide()
    End Sub

    Private Sub PivotTableWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not mvarIsShown Then
            mvarIsShown = True
            Me.InitialiseControls()
        End If
    End Sub

#End Region

#Region "Status bar"

    ' The status bar follows the results table's work.
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
        Select Case MyProperty
            Case PivotTableEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)
            Case PivotTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case PivotTableEvents.DisplayingCellset
                SetPanelProgress("Displaying...", True)
            Case PivotTableEvents.ExecutionCancelled
                SetPanelProgress("Cancelling query...", True)
            Case PivotTableEvents.ExecutionError
                Dim MyError As ApplicationError = TryCast(MyData, ApplicationError)
                If MyError IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyError.Description) Then
                    MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
                SetPanelProgress(String.Empty, False)
            Case PivotTableEvents.DisplayedCellset, PivotTableEvents.ExecutionCompleted, PivotTableEvents.ViewStateFailed
                SetPanelProgress(String.Empty, False)
        End Select
    End Sub

    ' Server, database and cube of the designer's cube; the history buttons as the history allows.
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Me.SBPanelServer.Text = "(" & My.Resources.NoServer & ")"
        Me.SBPanelDatabase.Text = "(" & My.Resources.NoDatabase & ")"
        Me.SBPanelCube.Text = "(" & My.Resources.NoCube & ")"
        If mvarCube IsNot Nothing Then
            Me.SBPanelServer.Text = mvarCube.Server.Name
            Me.SBPanelDatabase.Text = mvarCube.Database.Name
            Me.SBPanelCube.Text = mvarCube.Name
        End If
        Me.RBHistoryFirst.Enabled = Me.IsMoveFirstEnabled
        Me.RBHistoryPrevious.Enabled = Me.IsMovePreviousEnabled
        Me.RBHistoryNext.Enabled = Me.IsMoveNextEnabled
        Me.RBHistoryLast.Enabled = Me.IsMoveLastEnabled
    End Sub

#End Region

End Class
