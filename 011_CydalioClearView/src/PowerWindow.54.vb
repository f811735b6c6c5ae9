' Builds the context-menu entries offered when a copied panel can be pasted. It resolves the panel
' held on the panel clipboard back to a live panel in the current multi-report, then inspects that
' panel's first hosted control. Depending on whether that control's direct base class is
' RankTrendTable, SegmentationControl or PivotTable, it fills MenuCurrentMemberGraph,
' MenuAddToPanel or MenuCombinedGraph. Each item's Tag carries a graph query naming the measure
' and the source panel ID, and that query is what the click handlers receive. Nothing is built
' unless MenuPastePanel is already visible, so its visibility must be set before this runs.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

#Region "Panels..."

    ''' <summary>
    ''' Prepare Menu options for Panel shortcut menu 'PastePanel'
    ''' </summary>
    Private Sub PreparePastePanelMenus()
        Dim currentPanel As SmartPanel = Me.CurrentPanel
        Dim repSheet As CVReportSheet = Me.CurrentSheet
        If currentPanel Is Nothing Then
            Return
        End If
        If repSheet Is Nothing Then
            Return
        End If
        ' CType throws rather than returning Nothing when the sheet's parent is some other type;
        ' the Nothing check below only covers a sheet with no parent.
        Dim repMResSheet As CVMultiReport = CType(repSheet.Parent, CVMultiReport)
        If repMResSheet Is Nothing Then
            Return
        End If

        ' The whole build, including the visibility updates at the end of the method, runs only
        ' while the paste menu is showing.
        If Me.MenuPastePanel.Visible Then
            Dim panel As SmartPanel = Nothing
            If Me.PanelClipboard.CopyPanel Is Nothing Then
                Return
            End If
            ' This is an exact type comparison, so a subclass of PPCopyPanel on the clipboard is
            ' rejected just like an unrelated type.
            If Not Me.PanelClipboard.CopyPanel.GetType() Is GetType(PPCopyPanel) Then
                Return
            End If
            Dim filePanel As PPCopyPanel = Nothing
            filePanel = CType(Me.PanelClipboard.CopyPanel, PPCopyPanel)
            If filePanel Is Nothing Then
                Return
            End If
            If String.IsNullOrEmpty(filePanel.PanelID) Then
                Return
            End If
            ' The clipboard holds only an ID, which is resolved against the current sheet's
            ' multi-report; if no panel comes back, the Select is skipped and only the final
            ' visibility updates run.
            panel = CType(repMResSheet.GetPanelByID(filePanel.PanelID), SmartPanel)

            If panel IsNot Nothing AndAlso panel.Controls.Count > 0 Then
                ' Select Case True runs the first case whose test holds. Each test compares the
                ' direct base class of the panel's first control, so a control whose type is
                ' exactly RankTrendTable, or sits two levels below it, matches no case.
                Select Case True
                    Case panel.Controls(0).GetType().BaseType Is GetType(RankTrendTable)
                        Dim rankTrendTable As RankTrendTable = CType(panel.Controls(0), RankTrendTable)
                        Dim rankData As RSData = CType(rankTrendTable.Data, RSData)
                        ' The quadrant graph is enabled only when the rank data exists, has at
                        ' least one row and has a measure.
                        If rankData IsNot Nothing AndAlso rankData.Rows.Count > 0 AndAlso rankData.Measure IsNot Nothing Then
                            MenuRankQuadrantGraph.Visible = True
                        End If
                        ' Returning here also skips the MenuAddToPanel and MenuCombinedGraph
                        ' visibility updates at the end of the method.
                        If Not MenuRankQuadrantGraph.Visible Then
                            Return
                        End If

                        ' The quadrant query is attached to the menu itself rather than to a
                        ' sub-item, carrying the rank measure and the source panel ID.
                        Dim quadrantQuery As New RankQuadrantGraphQuery
                        quadrantQuery.Caption = rankData.Measure.Caption
                        quadrantQuery.UniqueName = rankData.Measure.UniqueName
                        quadrantQuery.PanelID = panel.ID
                        MenuRankQuadrantGraph.Tag = quadrantQuery

                        ' Six sub-items follow, three rank-based and then three data-based with a
                        ' separator between them. All share caption, unique name and panel ID, and
                        ' differ only in the graph Type they pass to OnPanelHeaderMenuClick.
                        Dim mi As New ToolStripMenuItem("Actual (Rank)")
                        Dim g_query As New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphRankData
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        ' A fresh query object is created for every item so that each Tag keeps
                        ' its own Type instead of sharing one instance.
                        mi = New ToolStripMenuItem("Trend (Rank)")
                        g_query = New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphRankTrend
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        mi = New ToolStripMenuItem("Actual and Trend (Rank)")
                        g_query = New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphRankBoth
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        ' The separator divides the rank-based entries above from the data-based
                        ' entries below.
                        MenuCurrentMemberGraph.DropDownItems.Add(New ToolStripSeparator())

                        mi = New ToolStripMenuItem("Actual (Data)")
                        g_query = New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphData
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        mi = New ToolStripMenuItem("Trend (Data)")
                        g_query = New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphTrend
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        mi = New ToolStripMenuItem("Actual and Trend (Data)")
                        g_query = New PivotGraphQuery
                        g_query.Caption = rankData.Measure.Caption
                        g_query.UniqueName = rankData.Measure.UniqueName
                        g_query.PanelID = panel.ID
                        g_query.Type = CurrentMemberGraphType.GraphBoth
                        mi.Tag = g_query
                        AddHandler mi.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(mi)

                        ' The menu is captioned for member graphs here, while the segmentation
                        ' branch gives it a different caption.
                        MenuCurrentMemberGraph.Visible = True
                        MenuCurrentMemberGraph.Text = "Selected Member Graph"

                    Case panel.Controls(0).GetType().BaseType Is GetType(SegmentationControl)
                        ' The menu is hidden up front, so a segmentation control without a query
                        ' or without segmentation leaves it hidden when Exit Select jumps to the
                        ' final visibility updates.
                        MenuCurrentMemberGraph.Visible = False
                        Dim segControl As SegmentationControl = CType(panel.Controls(0), SegmentationControl)
                        If segControl.Query Is Nothing Then
                            Exit Select
                        End If
                        Dim hasSegments As Boolean = segControl.HasSegmentation
                        If Not hasSegments Then
                            Exit Select
                        End If
                        ' CType requires the query's segmentation to be a
                        ' Cydalio.Olap.Data.Segmentation.
                        Dim segmentation As Cydalio.Olap.Data.Segmentation = CType(segControl.Query.Segmentation, Cydalio.Olap.Data.Segmentation)
                        ' A segmentation dimension and at least one segment are both required;
                        ' otherwise the menu stays hidden and the method returns before the final
                        ' visibility updates.
                        hasSegments = Not segmentation.Dimension Is Nothing
                        hasSegments = hasSegments AndAlso segmentation.Segments.Count > 0
                        MenuCurrentMemberGraph.Visible = hasSegments
                        If Not MenuCurrentMemberGraph.Visible Then
                            Return
                        End If

                        ' Two items, Pareto and Segments, are built from the segmentation's own
                        ' measure and differ only in graph Type.
                        Dim segp As New ToolStripMenuItem("Pareto")
                        Dim seg_query As New PivotGraphQuery
                        seg_query.Caption = segmentation.Measure.Caption
                        seg_query.UniqueName = segmentation.Measure.UniqueName
                        seg_query.PanelID = panel.ID
                        seg_query.Type = CurrentMemberGraphType.GraphPareto
                        segp.Tag = seg_query
                        AddHandler segp.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(segp)

                        segp = New ToolStripMenuItem("Segments")
                        seg_query = New PivotGraphQuery
                        seg_query.Caption = segmentation.Measure.Caption
                        seg_query.UniqueName = segmentation.Measure.UniqueName
                        seg_query.PanelID = panel.ID
                        seg_query.Type = CurrentMemberGraphType.GraphSegments
                        segp.Tag = seg_query
                        AddHandler segp.Click, AddressOf OnPanelHeaderMenuClick
                        MenuCurrentMemberGraph.DropDownItems.Add(segp)

                        MenuCurrentMemberGraph.Text = "Pareto/Segments Graph"

                    Case panel.Controls(0).GetType().BaseType Is GetType(PivotTable)
                        Dim pt As PivotTable = CType(panel.Controls(0), PivotTable)
                        ' A missing or empty measure collection returns at once, which also skips
                        ' the visibility updates at the end.
                        Dim Data As PivotMeasures = CType(pt.Query.Measures, PivotMeasures)
                        If Data Is Nothing Then
                            Return
                        End If
                        If Data.Count <= 0 Then
                            Return
                        End If

                        ' One MenuAddToPanel item is added per measure. UniqueName takes the
                        ' measure's Name, and the measure object itself goes along in the query
                        ' Tag for OnAddGraphToPanel.
                        For Each m As PivotMeasure In Data
                            Dim gmi As New ToolStripMenuItem(m.Caption)
                            gmi.Image = Me.ImageList16.Images(77)
                            Dim gq As New PivotGraphQuery
                            gq.Caption = m.Caption
                            gq.UniqueName = m.Name
                            gq.PanelID = panel.ID
                            gq.Tag = m
                            gmi.Tag = gq
                            AddHandler gmi.Click, AddressOf OnAddGraphToPanel
                            Me.MenuAddToPanel.DropDownItems.Add(gmi)
                        Next

                        ' The count includes any items already in the drop-down, not only those
                        ' just added. For example, two measures and an empty menu give 2, so a
                        ' separator and a series entry are appended, while a single measure gives
                        ' 1 and no series entry.
                        If Me.MenuAddToPanel.DropDownItems.Count > 1 Then
                            Me.MenuAddToPanel.DropDownItems.Add(New ToolStripSeparator())
                            Dim gSeries As New ToolStripMenuItem(CV_DimSeries() & "...")
                            Dim cpse_query As New PivotGraphQuery
                            cpse_query.Caption = String.Empty
                            cpse_query.UniqueName = String.Empty
                            cpse_query.PanelID = panel.ID
                            ' For the series entry, the Tag holds the whole measure collection
                            ' instead of one measure, and caption and unique name are left empty.
                            cpse_query.Tag = Data
                            gSeries.Tag = cpse_query
                            AddHandler gSeries.Click, AddressOf OnAddGraphToPanel
                            Me.MenuAddToPanel.DropDownItems.Add(gSeries)
                        End If

                        ' The same per-measure loop runs again for MenuCombinedGraph, but with
                        ' PivotGraph3DQuery, so OnAddGraphToPanel receives a 3D query type from
                        ' these items.
                        For Each m As PivotMeasure In Data
                            Dim cg_mi As New ToolStripMenuItem(m.Caption)
                            cg_mi.Image = Me.ImageList16.Images(77)
                            Dim cg_query As New PivotGraph3DQuery
                            cg_query.Caption = m.Caption
                            cg_query.UniqueName = m.Name
                            cg_query.PanelID = panel.ID
                            cg_query.Tag = m
                            cg_mi.Tag = cg_query
                            AddHandler cg_mi.Click, AddressOf OnAddGraphToPanel
                            Me.MenuCombinedGraph.DropDownItems.Add(cg_mi)
                        Next

                        ' This uses the same count rule as MenuAddToPanel: a series entry, tagged
                        ' with the whole measure collection, appears only when the drop-down holds
                        ' more than one item.
                        If Me.MenuCombinedGraph.DropDownItems.Count > 1 Then
                            Me.MenuCombinedGraph.DropDownItems.Add(New ToolStripSeparator())
                            Dim cgSeries As New ToolStripMenuItem(CV_DimSeries() & "...")
                            Dim cgse_query As New PivotGraph3DQuery
                            cgse_query.Caption = String.Empty
                            cgse_query.UniqueName = String.Empty
                            cgse_query.PanelID = panel.ID
                            cgse_query.Tag = Data
                            cgSeries.Tag = cgse_query
                            AddHandler cgSeries.Click, AddressOf OnAddGraphToPanel
                            Me.MenuCombinedGraph.DropDownItems.Add(cgSeries)
                        End If
                End Select
            End If

            ' Each menu is shown only when its drop-down has entries. Separators count toward
            ' this, but one is only ever added together with a series item.
            Me.MenuAddToPanel.Visible = (Me.MenuAddToPanel.DropDownItems.Count > 0)
            Me.MenuCombinedGraph.Visible = (Me.MenuCombinedGraph.DropDownItems.Count > 0)
        End If
    End Sub
#End Region

End Class
