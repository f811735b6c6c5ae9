' Left out (README): the paste menus of another design (a PanelClipboard, RankTrendTable.RSData.Items, CurrentMemberGraphType.ActualRankGraph..., SegmentationControl.SegmentationResult and the MenuAddGraph/MenuAddGraph3D menus, which nothing holds); PowerPanels.Quadrant.Gaps.vb offers the rank quadrant graph of the copied panel.
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.BIAnalysis.BIModel
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Win
Imports Cydalio.Common.Win.Controls
Imports Cydalio.OlapServer.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Relational
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Win.Collections
Imports Cydalio.CustomListBoxes
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Common
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report.Design
Imports PowerPanels.Repositories.ClearView
Imports Cydalio.ReportingServices
Imports Cydalio.Common.UI
Imports Lormetro.Core.net2
Imports Cydalio.Win.Controls.CSharp


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents

#Region " Private Functions "

    ''' <summary>
    ''' Builds the graph menus offered after a paste. It finds the panel named by the copied
    ''' PPCopyPanel in the multi-report that owns the current sheet, then looks at that panel's
    ''' first control to choose which menus to fill. Items are appended to MenuCurrentMemberGraph,
    ''' MenuAddGraph or MenuAddGraph3D, and each item's Tag holds a query object with the panel ID.
    ''' Every early Return leaves the Enabled state of MenuAddGraph and MenuAddGraph3D as it was,
    ''' because those are set only at the very end.
    ''' </summary>
    Private Sub PreparePastePanelMenus()

        Dim activePanel As SmartPanel
        Dim reportSheet As CVReportSheet
        Dim multiReport As CVMultiReport
        Dim panel As SmartPanel
        Dim copyPanel As PPCopyPanel
        Dim graphQuery As PivotGraphQuery
        Dim menuItem As ToolStripMenuItem
        Dim rankTable As RankTrendTable
        Dim rankQuadrantGraph As RankQuadrantGraphQuery
        Dim rankData As RSData
        Dim segmentGraph As PivotGraphQuery
        Dim segmentMenu As ToolStripMenuItem
        Dim segmentationData As Cydalio.Olap.Data.Segmentation
        Dim hasSegments As Boolean
        Dim segmentationTable As SegmentationControl
        Dim measures As PivotMeasures
        Dim pivot As PivotTable
        Dim measure As PivotMeasure
        Dim measureMenu As ToolStripMenuItem
        Dim measureGraph As PivotGraphQuery
        Dim allMeasuresMenu As ToolStripMenuItem
        Dim allMeasuresGraph As PivotGraphQuery
        Dim measure3D As PivotMeasure
        Dim measureMenu3D As ToolStripMenuItem
        Dim measureGraph3D As PivotGraph3DQuery
        Dim allMeasuresMenu3D As ToolStripMenuItem
        Dim allMeasuresGraph3D As PivotGraph3DQuery

        ' CType returns Nothing for a Nothing source but throws InvalidCastException when the
        ' current panel or sheet is some other type, so these casts assume a SmartPanel and a
        ' CVReportSheet are active.
        activePanel = CType(Me.CurrentPanel, SmartPanel)
        reportSheet = CType(Me.CurrentSheet, CVReportSheet)

        If activePanel Is Nothing Then Return
        If reportSheet Is Nothing Then Return

        ' The copied panel is looked up through the sheet's owning document, so only panels of
        ' that same multi-report can be resolved.
        multiReport = CType(reportSheet.OwnerDocument, CVMultiReport)
        If multiReport Is Nothing Then Return

        ' Nothing is prepared while pasting is disabled, so the graph menus stay in step with the
        ' paste command.
        If Not Me.MenuPastePanel.Enabled Then Return

        panel = Nothing

        'get the copied panel
        If Me.PanelClipboard.Data Is Nothing Then Return
        ' This is an exact type match, so an object of a class derived from PPCopyPanel is also
        ' rejected and the method returns.
        If Not Me.PanelClipboard.Data.GetType() Is GetType(PPCopyPanel) Then Return

        copyPanel = Nothing
        copyPanel = CType(Me.PanelClipboard.Data, PPCopyPanel)
        If copyPanel Is Nothing Then Return
        ' A copied panel without an ID cannot be resolved by GetPanelByID, so the method stops
        ' before the lookup.
        If String.IsNullOrEmpty(copyPanel.PanelID) Then Return

        ' If the ID no longer matches a panel, panel stays Nothing and the Select below is
        ' skipped. The method then only refreshes the MenuAddGraph and MenuAddGraph3D enabled
        ' states from the items they already hold.
        panel = CType(multiReport.GetPanelByID(copyPanel.PanelID), SmartPanel)

        ' Only the panel's first child control decides which graph menus are built, and a panel
        ' with no controls builds none.
        If panel IsNot Nothing AndAlso panel.Controls.Count > 0 Then

            ' Select Case True runs the first case whose condition is True. Each test compares the
            ' control's BaseType, so it matches a control whose class derives directly from
            ' RankTrendTable, SegmentationControl or PivotTable, not an instance of those classes
            ' themselves.
            Select Case True

                Case panel.Controls(0).GetType().BaseType Is GetType(RankTrendTable)

                    rankTable = CType(panel.Controls(0), RankTrendTable)
                    rankData = CType(rankTable.RSData, RSData)

                    ' The quadrant menu is switched on only when the rank data has at least one
                    ' item and a measure. This branch never switches it off.
                    If rankData IsNot Nothing AndAlso rankData.Items.Count > 0 AndAlso rankData.Measure IsNot Nothing Then
                        MenuRankQuadrantGraph.Enabled = True
                    End If

                    ' When the quadrant menu is still disabled, the method returns here, so no
                    ' member graphs are added and the final MenuAddGraph updates are skipped too.
                    If Not MenuRankQuadrantGraph.Enabled Then Return

                    'Rank Quadrant Graph
                    rankQuadrantGraph = New RankQuadrantGraphQuery
                    ' The quadrant query is only stored in the menu's Tag; no Click handler is
                    ' attached to it here.
                    rankQuadrantGraph.Caption = rankData.Measure.Caption
                    rankQuadrantGraph.UniqueName = rankData.Measure.UniqueName
                    rankQuadrantGraph.PanelID = panel.ID
                    MenuRankQuadrantGraph.Tag = rankQuadrantGraph

                    'Actual (Rank) Graph
                    menuItem = New ToolStripMenuItem("Actual (Rank)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.ActualRankGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    'Trend (Rank) Graph
                    menuItem = New ToolStripMenuItem("Trend (Rank)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.TrendRankGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    'Actual and Trend (Rank) Graph
                    menuItem = New ToolStripMenuItem("Actual and Trend (Rank)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.ActualAndTrendRankGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    ' The separator splits the three rank-based graphs above from the three
                    ' data-based graphs below.
                    MenuCurrentMemberGraph.DropDownItems.Add(New ToolStripSeparator())

                    'Actual (Data) Graph
                    menuItem = New ToolStripMenuItem("Actual (Data)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.ActualDataGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    'Trend (Data) Graph
                    menuItem = New ToolStripMenuItem("Trend (Data)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.TrendDataGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    'Actual and Trend (Data) Graph
                    menuItem = New ToolStripMenuItem("Actual and Trend (Data)")
                    graphQuery = New PivotGraphQuery
                    graphQuery.Caption = rankData.Measure.Caption
                    graphQuery.UniqueName = rankData.Measure.UniqueName
                    graphQuery.PanelID = panel.ID
                    graphQuery.Type = CurrentMemberGraphType.ActualAndTrendDataGraph
                    menuItem.Tag = graphQuery
                    AddHandler menuItem.Click, AddressOf Me.OnPanelHeaderMenuClick
                    MenuCurrentMemberGraph.DropDownItems.Add(menuItem)

                    MenuCurrentMemberGraph.Enabled = True
                    ' The caption is reset in each branch because MenuCurrentMemberGraph is shared
                    ' by the rank and segmentation cases, and each shows a different title.
                    MenuCurrentMemberGraph.Text = "Selected Member Graph"

                Case panel.Controls(0).GetType().BaseType Is GetType(SegmentationControl)

                    ' The menu is disabled first, so it stays off when the control has no result
                    ' or is not segmented.
                    MenuCurrentMemberGraph.Enabled = False

                    segmentationTable = CType(panel.Controls(0), SegmentationControl)

                    If Not segmentationTable.SegmentationResult Is Nothing Then

                        ' A graph needs three things: the control reports IsSegmented, the
                        ' segmentation has a Definition, and it holds at least one segment. For
                        ' example, IsSegmented True with a Definition but Segments.Count = 0
                        ' leaves hasSegments False, and the method returns below.
                        hasSegments = segmentationTable.IsSegmented

                        If hasSegments Then

                            segmentationData = CType(segmentationTable.SegmentationResult.Segmentation, Cydalio.Olap.Data.Segmentation)

                            hasSegments = Not segmentationData.Definition Is Nothing
                            hasSegments = hasSegments AndAlso segmentationData.Segments.Count > 0

                            MenuCurrentMemberGraph.Enabled = hasSegments

                            If Not MenuCurrentMemberGraph.Enabled Then Return

                            'Pareto Graph
                            segmentMenu = New ToolStripMenuItem("Pareto")
                            segmentGraph = New PivotGraphQuery
                            ' Both segment graphs take their caption and unique name from the
                            ' segmentation's own measure, not from a pivot measure.
                            segmentGraph.Caption = segmentationData.Measure.Caption
                            segmentGraph.UniqueName = segmentationData.Measure.UniqueName
                            segmentGraph.PanelID = panel.ID
                            segmentGraph.Type = CurrentMemberGraphType.ParetoGraph
                            segmentMenu.Tag = segmentGraph
                            AddHandler segmentMenu.Click, AddressOf Me.OnPanelHeaderMenuClick
                            MenuCurrentMemberGraph.DropDownItems.Add(segmentMenu)

                            'Segments Graph
                            segmentMenu = New ToolStripMenuItem("Segments")
                            segmentGraph = New PivotGraphQuery
                            segmentGraph.Caption = segmentationData.Measure.Caption
                            segmentGraph.UniqueName = segmentationData.Measure.UniqueName
                            segmentGraph.PanelID = panel.ID
                            segmentGraph.Type = CurrentMemberGraphType.SegmentsGraph
                            segmentMenu.Tag = segmentGraph
                            AddHandler segmentMenu.Click, AddressOf Me.OnPanelHeaderMenuClick
                            MenuCurrentMemberGraph.DropDownItems.Add(segmentMenu)

                            MenuCurrentMemberGraph.Text = "Pareto/Segments Graph"

                        End If

                    End If

                Case panel.Controls(0).GetType().BaseType Is GetType(PivotTable)

                    pivot = CType(panel.Controls(0), PivotTable)
                    ' Graph items come from the measures of the pivot's cube. An empty or missing
                    ' collection returns before MenuAddGraph's enabled state is refreshed.
                    measures = CType(pivot.Cube.Measures, PivotMeasures)

                    If measures Is Nothing Then Return
                    If measures.Count <= 0 Then Return

                    'add a graph menu for each measure
                    For Each measure In measures
                        measureMenu = New ToolStripMenuItem(measure.Caption)
                        ' Every measure item, 2D and 3D, uses the same image from the 16-pixel
                        ' image list.
                        measureMenu.Image = Me.ImageList16.Images(77)

                        measureGraph = New PivotGraphQuery
                        measureGraph.Caption = measure.Caption
                        ' Here UniqueName is filled from the measure's Name, and Tag keeps the
                        ' measure object itself for the OnAddGraphToPanel handler.
                        measureGraph.UniqueName = measure.Name
                        measureGraph.PanelID = panel.ID
                        measureGraph.Tag = measure

                        measureMenu.Tag = measureGraph
                        AddHandler measureMenu.Click, AddressOf Me.OnAddGraphToPanel
                        MenuAddGraph.DropDownItems.Add(measureMenu)
                    Next

                    ' The count includes any items already in the drop-down, not just those added
                    ' by this loop. With an empty menu and one measure the count is 1, so no
                    ' combined item is added. With two measures it is 2, so a separator and an
                    ' "all measures" item follow.
                    If MenuAddGraph.DropDownItems.Count > 1 Then
                        MenuAddGraph.DropDownItems.Add(New ToolStripSeparator())

                        'graph of all measures
                        allMeasuresMenu = New ToolStripMenuItem(My.Resources.AllMeasures & "...")

                        allMeasuresGraph = New PivotGraphQuery
                        allMeasuresGraph.Caption = String.Empty
                        allMeasuresGraph.UniqueName = String.Empty
                        allMeasuresGraph.PanelID = panel.ID
                        ' The combined query has empty caption and unique name and carries the
                        ' whole measures collection in Tag instead of a single measure.
                        allMeasuresGraph.Tag = measures

                        allMeasuresMenu.Tag = allMeasuresGraph
                        AddHandler allMeasuresMenu.Click, AddressOf Me.OnAddGraphToPanel
                        MenuAddGraph.DropDownItems.Add(allMeasuresMenu)
                    End If

                    'add a 3D graph menu for each measure
                    For Each measure3D In measures
                        measureMenu3D = New ToolStripMenuItem(measure3D.Caption)
                        measureMenu3D.Image = Me.ImageList16.Images(77)

                        measureGraph3D = New PivotGraph3DQuery
                        measureGraph3D.Caption = measure3D.Caption
                        measureGraph3D.UniqueName = measure3D.Name
                        measureGraph3D.PanelID = panel.ID
                        measureGraph3D.Tag = measure3D

                        measureMenu3D.Tag = measureGraph3D
                        AddHandler measureMenu3D.Click, AddressOf Me.OnAddGraphToPanel
                        MenuAddGraph3D.DropDownItems.Add(measureMenu3D)
                    Next

                    ' The same count rule applies: the 3D "all measures" item appears only once
                    ' the 3D drop-down holds more than one item.
                    If MenuAddGraph3D.DropDownItems.Count > 1 Then
                        MenuAddGraph3D.DropDownItems.Add(New ToolStripSeparator())

                        '3D graph of all measures
                        allMeasuresMenu3D = New ToolStripMenuItem(My.Resources.AllMeasures & "...")

                        allMeasuresGraph3D = New PivotGraph3DQuery
                        allMeasuresGraph3D.Caption = String.Empty
                        allMeasuresGraph3D.UniqueName = String.Empty
                        allMeasuresGraph3D.PanelID = panel.ID
                        allMeasuresGraph3D.Tag = measures

                        allMeasuresMenu3D.Tag = allMeasuresGraph3D
                        AddHandler allMeasuresMenu3D.Click, AddressOf Me.OnAddGraphToPanel
                        MenuAddGraph3D.DropDownItems.Add(allMeasuresMenu3D)
                    End If

            End Select

        End If

        ' These lines run only when no early Return was taken. Each menu is enabled exactly when
        ' its drop-down holds at least one item, including items left from earlier calls.
        MenuAddGraph.Enabled = (MenuAddGraph.DropDownItems.Count > 0)
        MenuAddGraph3D.Enabled = (MenuAddGraph3D.DropDownItems.Count > 0)

    End Sub

#End Region

End Class
