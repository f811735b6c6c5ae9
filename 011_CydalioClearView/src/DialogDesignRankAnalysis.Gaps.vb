' DialogDesignRankAnalysis: members its own code uses and no file of the first commit holds.
' The designer lays out the cube tabs (PageDimensions, PageMeasures, PageSets) and the five data panels
' (SPRowData, SPStartMemberData, SPEndMemberData, SPMeasureData, SPFilterData); these members fill them
' and hand the chosen items to the rank analysis.

Imports Cydalio.OlapParser

Partial Public Class DialogDesignRankAnalysis

    ' Places the cube browsers and the data lists once the caller, data source and cube are known (called by New).
    Private Sub OnPropertiesApplied()
        If mvarCube Is Nothing Then Exit Sub
        Me.PageDimensions.Controls.Add(Me.DimensionsSource)
        Me.PageMeasures.Controls.Add(Me.MeasureSource)
        Me.PageSets.Controls.Add(Me.NamedSetSource)
        ' Their trees are built again on the dialog, whose licence they show the cube under.
        For Each MySource As DimOlapReport In {Me.DimensionsSource, Me.MeasureSource, Me.NamedSetSource}
            MySource.RefreshCube()
        Next
        PlaceData(Me.SPRowData, Me.RowData, GetType(Cydalio.Connectors.Olap.Member))
        PlaceData(Me.SPStartMemberData, Me.StartMemberData, GetType(Cydalio.Connectors.Olap.Member))
        PlaceData(Me.SPEndMemberData, Me.EndMemberData, GetType(Cydalio.Connectors.Olap.Member))
        PlaceData(Me.SPMeasureData, Me.MeasureData, GetType(Cydalio.Connectors.Olap.Measure))
        PlaceData(Me.SPFilterData, Me.FilterData, GetType(Cydalio.Connectors.Olap.Member))
        Me.UpdateData()
    End Sub

    ''' <summary>
    ''' Opens the designer on the rank analysis it was made with (New with an RSData): the cube browsers and the data lists
    ''' are placed, each list holding the analysis's chosen objects, checked.
    ''' </summary>
    Public Sub Initialise()
        OnPropertiesApplied()
        AddObjects(Me.RowData, mvarRSData.RowData)
        AddObjects(Me.StartMemberData, mvarRSData.StartMemberData)
        AddObjects(Me.EndMemberData, mvarRSData.EndMemberData)
        AddObjects(Me.MeasureData, mvarRSData.MeasureData)
        AddObjects(Me.FilterData, mvarRSData.FilterData)
    End Sub

    Private Shared Sub AddObjects(ByVal MyData As DataRankAnalysis, ByVal MyObjects As ParserObjects)
        For Each MyObject As ParserObject In MyObjects
            MyData.AddItem(MyObject.ServerObject)
        Next
    End Sub

    ' A data list fills its panel and takes the cube objects dropped on it (its Tag names the kind it holds).
    Private Shared Sub PlaceData(ByVal MyPanel As Cydalio.Win.Controls.SmartPanel, ByVal MyData As DataRankAnalysis, ByVal MyKind As Type)
        MyData.Dock = DockStyle.Fill
        MyData.AllowDrop = True
        MyData.Tag = MyKind.FullName
        MyPanel.Controls.Add(MyData)
    End Sub

    ' OK is possible once rows, start and end members and a measure are chosen; filters are optional.
    Public Sub UpdateData(Optional ByVal MyRecord As Boolean = False) Implements IDesignOlapReport.UpdateData
        ButtonOK.Enabled = mvarRowData IsNot Nothing AndAlso mvarRowData.Items.Count > 0 AndAlso
            mvarStartMemberData IsNot Nothing AndAlso mvarStartMemberData.Items.Count > 0 AndAlso
            mvarEndMemberData IsNot Nothing AndAlso mvarEndMemberData.Items.Count > 0 AndAlso
            mvarMeasureData IsNot Nothing AndAlso mvarMeasureData.Items.Count > 0
    End Sub

    ' The rank analysis takes the checked items of each list; a new one is made on the data source the first time.
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If mvarRSData Is Nothing Then mvarRSData = New Cydalio.BIAnalysis.RankStability.RSData(mvarDataSource)
        mvarRSData.RowData = CheckedObjects(mvarRowData)
        mvarRSData.StartMemberData = CheckedObjects(mvarStartMemberData)
        mvarRSData.EndMemberData = CheckedObjects(mvarEndMemberData)
        mvarRSData.MeasureData = CheckedObjects(mvarMeasureData)
        mvarRSData.FilterData = CheckedObjects(mvarFilterData)
        Me.mvarDialogOk = True
        Me.Close()
    End Sub

    Private Shared Function CheckedObjects(ByVal MyData As DataRankAnalysis) As ParserObjects
        Dim MyObjects As New ParserObjects
        If MyData Is Nothing Then Return MyObjects
        For Each MyItem As ListViewItem In MyData.Items
            If MyItem.Checked AndAlso MyItem.Tag IsNot Nothing Then MyObjects.Add(New ParserObject(MyItem.Tag))
        Next
        Return MyObjects
    End Function

    ''' <summary>
    ''' A node picked in one of the cube browsers (the first commit's OnDimPropertyChanged, left out, waits for selectors of
    ''' another design): the browser gets its rank analysis menus and OnDimensionItemSelected fills them with what the lists
    ''' take of the node's object, and lets those lists take its drop.
    ''' </summary>
    Private Sub OnSourceAfterSelect(ByVal MySender As Object, ByVal e As TreeViewEventArgs) Handles mvarDimensionsSource.AfterSelect, mvarMeasureSource.AfterSelect, mvarNamedSetSource.AfterSelect
        Dim MySource As DimOlapReport = CType(MySender, DimOlapReport)
        MySource.PrepareContextMenuForRankAnalysis(e.Node.Tag)
        Me.OnDimensionItemSelected(MySource, e.Node.Tag)
    End Sub

    ''' <summary>A click of either button picks its node first, so that the browser's menu is the clicked node's.</summary>
    Private Sub OnSourceNodeMouseClick(ByVal MySender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles mvarDimensionsSource.NodeMouseClick, mvarMeasureSource.NodeMouseClick, mvarNamedSetSource.NodeMouseClick
        e.Node.TreeView.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' A node dragged from a cube browser is picked first, so that the lists that take it allow the drop, and carries its
    ''' cube object under its type's name, which a list reads on the drop (the browser's rank analysis drag is left out in 006).
    ''' </summary>
    Private Sub OnSourceItemDrag(ByVal MySender As Object, ByVal e As ItemDragEventArgs) Handles mvarDimensionsSource.ItemDrag, mvarMeasureSource.ItemDrag, mvarNamedSetSource.ItemDrag
        Dim MyNode As TreeNode = CType(e.Item, TreeNode)
        If MyNode.Tag Is Nothing Then Exit Sub
        MyNode.TreeView.SelectedNode = MyNode
        MyNode.TreeView.DoDragDrop(New DataObject(MyNode.Tag.GetType().FullName, MyNode.Tag), DragDropEffects.Copy)
    End Sub

    ''' <summary>The rows entry of a picked level: the level itself.</summary>
    Private Sub PrepareExtendedMemberMenuExternal(ByRef MyLevel As Cydalio.Connectors.Olap.Level, ByRef MyMenu As ToolStripMenuItem)
        MyMenu.DropDownItems.Clear()
        MyMenu.DropDownItems.Add(New ToolStripMenuItem(MyLevel.Caption, Nothing, AddressOf OnMenuAddToRow) With {.Tag = MyLevel})
    End Sub

    ''' <summary>The rows entry of a picked member that has children: its children.</summary>
    Private Sub PrepareExtendedMemberMenuExternal(ByRef MyMember As Cydalio.Connectors.Olap.Member, ByRef MyMenu As ToolStripMenuItem)
        MyMenu.DropDownItems.Clear()
        If MyMember.ChildCount <= 0 Then Exit Sub
        MyMenu.DropDownItems.Add(New ToolStripMenuItem("Children", Nothing, AddressOf OnMenuAddToRow) With {.Tag = New Cydalio.Connectors.Olap.CVMember(MyMember, Cydalio.Olap.Data.MemberOption.Children)})
    End Sub

End Class
