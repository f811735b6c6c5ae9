Imports Cydalio.Common
Imports Cydalio.BIAnalysis.Segmentation

' PowerSegmentation: members its own code uses and no file of the first commit holds.

Partial Public Class PowerSegmentation

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents C1RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents C1SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents HeaderFilterData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderMeasureData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderRowData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderTable As Cydalio.Win.Controls.CPHeader


    ' The segmentation control: 008's AdomdSegmentationControl on the editor's data source and analysis, shown in the table panel.
    Public ReadOnly Property SegmentationControl As BIAnalysis.Segmentation.SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
        Get
            If Me.mvarSegmentationControl Is Nothing AndAlso mvarDataSource IsNot Nothing Then
                Me.mvarSegmentationControl = BIAnalysis.Segmentation.AdomdSegmentationControl.CreateInstance(mvarDataSource, Me.SAData)
                Me.mvarSegmentationControl.ColorSchema = Me.ColorSchema
                Me.mvarSegmentationControl.Dock = DockStyle.Fill
                Me.SPTable.Controls.Add(Me.mvarSegmentationControl)
            End If
            Return Me.mvarSegmentationControl
        End Get
    End Property

    ''' <summary>The cube browsers of the designer's pages (the first commit's, left out in .3.Other, set names of another design).</summary>
    Public ReadOnly Property DimensionsSource As DimOlapReport
        Get
            If mvarDimensionsSource Is Nothing Then
                mvarDimensionsSource = New DimOlapReport(Me.Cube, Win.OLAP.DimensionDisplayMode.Dimensions, Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Win.OLAP.DimensionUsage.Default)
                mvarDimensionsSource.Dock = DockStyle.Fill
            End If
            Return mvarDimensionsSource
        End Get
    End Property

    Public ReadOnly Property MeasureSource As DimOlapReport
        Get
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New DimOlapReport(Me.Cube, Win.OLAP.DimensionDisplayMode.Measures, Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Win.OLAP.DimensionUsage.Default)
                mvarMeasureSource.Dock = DockStyle.Fill
            End If
            Return mvarMeasureSource
        End Get
    End Property

    Public ReadOnly Property NamedSetSource As DimOlapReport
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New DimOlapReport(Me.Cube, Win.OLAP.DimensionDisplayMode.NamedSets, Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Win.OLAP.DimensionUsage.Default)
                mvarNamedSetSource.Dock = DockStyle.Fill
            End If
            Return mvarNamedSetSource
        End Get
    End Property

    ''' <summary>
    ''' Places the cube browsers on their pages (their trees are built again there, under the designer's licence) and the
    ''' rows, measure and filter lists in their panels, each taking a drop of what its add-to menu offers.
    ''' </summary>
    Private Sub PlaceExplorers()
        Me.PageDimensions.Controls.Add(Me.DimensionsSource)
        Me.PageMeasures.Controls.Add(Me.MeasureSource)
        Me.PageSets.Controls.Add(Me.NamedSetSource)
        For Each MySource As DimOlapReport In {Me.DimensionsSource, Me.MeasureSource, Me.NamedSetSource}
            MySource.RefreshCube()
            AddHandler MySource.AfterSelect, AddressOf OnSourceAfterSelect
            AddHandler MySource.NodeMouseClick, Sub(s, e) e.Node.TreeView.SelectedNode = e.Node
            AddHandler MySource.ItemDrag, AddressOf OnSourceItemDrag
        Next
        PlaceData(Me.SPRowData, Me.RowData)
        PlaceData(Me.SPMeasureData, Me.MeasureData)
        PlaceData(Me.SPFilterData, Me.FilterData)
    End Sub

    Private Shared Sub PlaceData(ByVal MyPanel As Cydalio.Win.Controls.SmartPanel, ByVal MyData As DataRankAnalysis)
        MyData.Dock = DockStyle.Fill
        AddHandler MyData.DragEnter, Sub(s, e) e.Effect = If(MyData.AllowDrop, DragDropEffects.Copy, DragDropEffects.None)
        AddHandler MyData.DragDrop, Sub(s, e) MyData.AddItem(e.Data.GetData(e.Data.GetFormats()(0)))
        MyPanel.Controls.Add(MyData)
    End Sub

    ''' <summary>
    ''' A node picked in a browser: its add-to menus offer what the lists take of its object (the first commit's
    ''' OnDimPropertyChanged, left out in .5.Other, answers a popup event no source raises), and those lists take its drop.
    ''' A member goes to the filter, or only to the filter once its dimension is filtered, and to the rows while they are
    ''' empty; a level (its members are segmented) to the rows while they are empty; a measure while none is chosen.
    ''' </summary>
    Private Sub OnSourceAfterSelect(ByVal MySender As Object, ByVal e As TreeViewEventArgs)
        Dim MySource As DimOlapReport = CType(MySender, DimOlapReport)
        Dim MyData As Object = e.Node.Tag
        MySource.PrepareContextMenuForRankAnalysis(MyData)
        MySource.PopupMenu.Items.Clear()
        MySource.PopupMenu.Items.AddRange({MySource.MenuAddToRows, MySource.MenuAddToMeasureArea, MySource.MenuAddToFilter})
        For Each MyMenu As ToolStripMenuItem In {MySource.MenuAddToRows, MySource.MenuAddToMeasureArea, MySource.MenuAddToFilter}
            MyMenu.DropDownItems.Clear()
        Next
        Dim MyDimension As String = Nothing
        If TypeOf MyData Is Cydalio.Connectors.Olap.Member Then
            MyDimension = CType(MyData, Cydalio.Connectors.Olap.Member).Dimension.UniqueName
        ElseIf TypeOf MyData Is Cydalio.Connectors.Olap.Level Then
            MyDimension = CType(MyData, Cydalio.Connectors.Olap.Level).Dimension.UniqueName
        End If
        If MyData Is Nothing Then
        ElseIf MyData.GetType Is GetType(Cydalio.Connectors.Olap.Member) AndAlso Not Me.FilterData.Contains(CType(MyData, Cydalio.Connectors.Olap.Member).UniqueName) Then
            If ContainsDimension(Me.FilterData, MyDimension) OrElse Not ContainsDimension(Me.RowData, MyDimension) Then
                AddMenu(MySource.MenuAddToFilter, MyData, AddressOf OnMenuAddToFilter)
            End If
            If Not ContainsDimension(Me.FilterData, MyDimension) AndAlso Me.RowData.Items.Count = 0 Then AddMenu(MySource.MenuAddToRows, MyData, AddressOf OnMenuAddToRow)
        ElseIf MyData.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
            If Not ContainsDimension(Me.FilterData, MyDimension) AndAlso Me.RowData.Items.Count = 0 Then AddMenu(MySource.MenuAddToRows, MyData, AddressOf OnMenuAddToRow)
        ElseIf MyData.GetType Is GetType(Cydalio.Connectors.Olap.Measure) AndAlso Me.MeasureData.Items.Count = 0 Then
            AddMenu(MySource.MenuAddToMeasureArea, MyData, AddressOf OnMenuAddToMeasure)
        End If
        MySource.MenuAddToRows.Enabled = MySource.MenuAddToRows.DropDownItems.Count > 0
        MySource.MenuAddToMeasureArea.Enabled = MySource.MenuAddToMeasureArea.DropDownItems.Count > 0
        MySource.MenuAddToFilter.Enabled = MySource.MenuAddToFilter.DropDownItems.Count > 0
        Me.RowData.AllowDrop = MySource.MenuAddToRows.Enabled
        Me.MeasureData.AllowDrop = MySource.MenuAddToMeasureArea.Enabled
        Me.FilterData.AllowDrop = MySource.MenuAddToFilter.Enabled
    End Sub

    Private Shared Sub AddMenu(ByVal MyMenu As ToolStripMenuItem, ByVal MyData As Object, ByVal MyHandler As EventHandler)
        MyMenu.DropDownItems.Add(New ToolStripMenuItem(CType(MyData, Cydalio.Connectors.Olap.BaseObject).Caption, Nothing, MyHandler) With {.Tag = MyData})
    End Sub

    Private Shared Function ContainsDimension(ByVal MyData As DataRankAnalysis, ByVal MyDimension As String) As Boolean
        Dim MyDimensions As String() = Nothing
        Dim MyHierarchies As String() = Nothing
        MyData.GetDimensions(MyDimensions, MyHierarchies)
        Return MyDimensions IsNot Nothing AndAlso MyDimensions.Contains(MyDimension)
    End Function

    Private Sub OnMenuAddToRow(ByVal MySender As Object, ByVal e As EventArgs)
        Me.RowData.AddItem(CType(MySender, ToolStripMenuItem).Tag)
    End Sub

    Private Sub OnMenuAddToMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Me.MeasureData.AddItem(CType(MySender, ToolStripMenuItem).Tag)
    End Sub

    Private Sub OnMenuAddToFilter(ByVal MySender As Object, ByVal e As EventArgs)
        Me.FilterData.AddItem(CType(MySender, ToolStripMenuItem).Tag)
    End Sub

    ''' <summary>A node dragged from a browser is picked first, so that the lists that take it allow its drop.</summary>
    Private Sub OnSourceItemDrag(ByVal MySender As Object, ByVal e As ItemDragEventArgs)
        Dim MyNode As TreeNode = CType(e.Item, TreeNode)
        If MyNode.Tag Is Nothing Then Exit Sub
        MyNode.TreeView.SelectedNode = MyNode
        MyNode.TreeView.DoDragDrop(New DataObject(MyNode.Tag.GetType().FullName, MyNode.Tag), DragDropEffects.Copy)
    End Sub

    ''' <summary>Execute runs the designed segmentation in the designer's table panel (the first commit's handler, left out in .6, runs another editor's query).</summary>
    Private Sub OnMenuExecuteClick(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuExecute.Click
        Me.UpdateData()
        Me.SAData.DataSource = mvarDataSource
        Me.SegmentationControl.ExecuteQuery(Me.SAData)
    End Sub

    ' The editor keeps its designer's captions: no language text table holds others.
    Public Sub ResetLanguage() Implements ILocalization.ResetLanguage
    End Sub

End Class
