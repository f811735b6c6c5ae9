' Builds the ribbon drop-down menus that chart a pivot table's measures in 2D or 3D, and syncs the
' pivot option controls with a table's current settings. Both Prepare methods rebuild their split
' button from scratch. Each adds one entry per measure, and the entry's Tag is a query naming the
' measure and the ID of the SmartPanel hosting the table; every entry's click goes to
' OnAddGraphToPanel. Each split button's own Tag holds a query over the whole measure collection,
' which OnRSBPivotGraph2D hands to the current report sheet when the 2D button itself is pressed.
' The option items are kept in fields, so InitialisePivotOptionsMenus only has to refresh their
' state.
#If Not CLIENTPORTAL Then

#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report.ReportView
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Imports C1.Util

Imports Lormetro.Core
Imports Lormetro.Core.DBServerEx
Imports Lormetro.Core.CodeCommon
Imports Lormetro.Core.EnumsCommon
Imports Lormetro.Core.ClientServerCommon
Imports Lormetro.Client.ClientCore
Imports Lormetro.Client.ClientUtil

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.ControlUtils
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.BIAnalysis.Segmentation

Imports CVEnumsCommon = Cydalio.Solutions.CVEnumsCommon
Imports CVClientServerCommon = Cydalio.Solutions.CVClientServerCommon
Imports CVDataCore = Cydalio.Solutions.CVDataCore
Imports CVClientUtils = Cydalio.Solutions.CVClientUtils
Imports CVClientCore = Cydalio.Solutions.CVClientCore
Imports Cydalio.Win.Controls.ControlUtils.ControlUtility

#End Region

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, _
    IDistributionAnalysisEvents, _
    IDAXTableEvents, _
    IRankTrendTableEvents, _
    IPowerPanel, _
    ISegmentationControlEvents, _
    ISQLTableEvents
    
#Region " Pivot Popup Menus "

    ''' <summary>
    ''' Held as fields so that every call to InitialisePivotOptionsMenus updates the pressed and
    ''' checked state of the same ribbon items instead of recreating them.
    ''' </summary>
    Private MenuPivotDisplaySimple As RibbonToggleButton
    Private MenuPivotDisplayPivot As RibbonToggleButton
    Private MenuPivotDisplayTable As RibbonToggleButton
    Private MenuPivotShowHideHeaders As RibbonCheckBox
    Private MenuPivotShowHideRows As RibbonCheckBox
    Private MenuPivotShowHideColumns As RibbonCheckBox
    Private MenuAutoResizeRows As RibbonCheckBox
    Private MenuAutoResizeColumns As RibbonCheckBox

#End Region

    Private Sub PreparePivotGraph2dMenus(ByVal MyPivotTable As PivotTable)

        Dim PivotGraphPanel As SmartPanel
        Dim PivotGraphMeasures As PivotMeasures
        Dim PivotGraphMeasure As PivotMeasure

        Dim GraphMenu As RibbonButton
        Dim GraphMenuQuery As PivotGraphQuery
        Dim AddGraphMenu As RibbonButton
        Dim AddGraphQuery As PivotGraphQuery
        Dim MenuQuery As PivotGraphQuery

        ' Clearing the items and Tag first means each early exit below leaves an empty menu with
        ' no Tag, so a later click on the 2D button does nothing.
        Me.RSBPivotGraph2D.Items.Clear()
        Me.RSBPivotGraph2D.Tag = Nothing

        ' The graph is tied to the panel that hosts the table, so a table whose parent is not a
        ' SmartPanel gets no graph entries at all.
        PivotGraphPanel = TryCast(MyPivotTable.Parent, SmartPanel)
        If PivotGraphPanel Is Nothing Then Exit Sub

        PivotGraphMeasures = MyPivotTable.PivotData.PivotMeasures
        If PivotGraphMeasures Is Nothing Then Exit Sub
        If PivotGraphMeasures.Count <= 0 Then Exit Sub

        For Each PivotGraphMeasure In PivotGraphMeasures

            ' The per-measure query carries only its own measure in Tag. The "..." entry and the
            ' split button instead carry the whole PivotMeasures collection, with an empty Caption
            ' and UniqueName.
            GraphMenu = New RibbonButton(CType(PivotGraphMeasure, PivotMeasure).Caption)
            ' Every measure entry uses the same icon from the 16-pixel image list.
            GraphMenu.SmallImage = Me.ImageList16.Images(77)

            GraphMenuQuery = New PivotGraphQuery
            GraphMenuQuery.Caption = PivotGraphMeasure.Caption
            GraphMenuQuery.UniqueName = PivotGraphMeasure.Name
            GraphMenuQuery.PanelID = CType(PivotGraphPanel, SmartPanel).ID
            GraphMenuQuery.Tag = PivotGraphMeasure

            GraphMenu.Tag = GraphMenuQuery

            AddHandler GraphMenu.Click, AddressOf OnAddGraphToPanel
            Me.RSBPivotGraph2D.Items.Add(GraphMenu)

        Next

        ' The separator and "..." entry appear only for two or more measures. With three measures
        ' the menu holds three buttons, a separator and "...", five items in all, while a single
        ' measure gives just its one button.
        If Me.RSBPivotGraph2D.Items.Count > 1 Then

            Me.RSBPivotGraph2D.Items.Add(New RibbonSeparator)

            AddGraphMenu = New RibbonButton("...")

            AddGraphQuery = New PivotGraphQuery
            AddGraphQuery.Caption = String.Empty
            AddGraphQuery.UniqueName = String.Empty
            AddGraphQuery.PanelID = CType(PivotGraphPanel, SmartPanel).ID
            AddGraphQuery.Tag = PivotGraphMeasures

            AddGraphMenu.Tag = AddGraphQuery

            AddHandler AddGraphMenu.Click, AddressOf OnAddGraphToPanel
            Me.RSBPivotGraph2D.Items.Add(AddGraphMenu)

        End If

        ' The measure count is above zero by this point and each measure added a button, so this
        ' holds whenever the loop ran. The split button then gets a query over all measures.
        If Me.RSBPivotGraph2D.Items.Count > 0 Then

            MenuQuery = New PivotGraphQuery
            MenuQuery.Caption = String.Empty
            MenuQuery.UniqueName = String.Empty
            MenuQuery.PanelID = CType(PivotGraphPanel, SmartPanel).ID
            MenuQuery.Tag = PivotGraphMeasures

            Me.RSBPivotGraph2D.Tag = MenuQuery

        End If

    End Sub

    Private Sub OnRSBPivotGraph2D(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim tMyPivotTable As CVReportSheet

        ' Only PreparePivotGraph2dMenus sets this Tag. The Is test on GetType needs the exact
        ' PivotGraphQuery type, so an object of a derived type would be ignored.
        If Me.RSBPivotGraph2D.Tag Is Nothing Then Exit Sub

        If Not (Me.RSBPivotGraph2D.Tag.GetType Is GetType(PivotGraphQuery)) Then Exit Sub

        tMyPivotTable = CType(Me.CurrentSheet, CVReportSheet)
        If tMyPivotTable Is Nothing Then Exit Sub

        ' The query sent holds the measure collection and panel ID captured when the menu was last
        ' prepared, not as they stand at click time.
        tMyPivotTable.AddPivotGraph2dMore(CType(Me.RSBPivotGraph2D.Tag, PivotGraphQuery), True)

    End Sub

    ''' <summary>
    ''' Mirrors the 2D builder but uses PivotGraph3DQuery objects and adds no separator or "..."
    ''' entry.
    ''' </summary>
    Private Sub PreparePivotGraph3DMenus(ByVal MyPivotTable As PivotTable)

        Dim PivotGraph3DPanel As SmartPanel
        Dim PivotGraphMeasures As PivotMeasures
        Dim PivotGraphMeasure As PivotMeasure
        Dim GraphMenu As RibbonButton
        Dim GraphMenuQuery As PivotGraph3DQuery
        Dim AddGraphQuery As PivotGraph3DQuery

        Me.RSBPivotGraph3D.Items.Clear()
        Me.RSBPivotGraph3D.Tag = Nothing

        PivotGraph3DPanel = TryCast(MyPivotTable.Parent, SmartPanel)
        If PivotGraph3DPanel Is Nothing Then Exit Sub

        PivotGraphMeasures = MyPivotTable.PivotData.PivotMeasures
        If PivotGraphMeasures Is Nothing Then Exit Sub
        If PivotGraphMeasures.Count <= 0 Then Exit Sub

        For Each PivotGraphMeasure In PivotGraphMeasures

            GraphMenu = New RibbonButton(PivotGraphMeasure.Caption)
            GraphMenu.SmallImage = Me.ImageList16.Images(77)

            GraphMenuQuery = New PivotGraph3DQuery
            GraphMenuQuery.Caption = PivotGraphMeasure.Caption
            GraphMenuQuery.UniqueName = PivotGraphMeasure.Name
            GraphMenuQuery.PanelID = CType(PivotGraph3DPanel, SmartPanel).ID
            GraphMenuQuery.Tag = PivotGraphMeasure

            GraphMenu.Tag = GraphMenuQuery

            AddHandler GraphMenu.Click, AddressOf OnAddGraphToPanel
            Me.RSBPivotGraph3D.Items.Add(GraphMenu)

        Next

        ' Because there is no extra entry, a single measure is enough for the split button to get
        ' its all-measures query.
        If Me.RSBPivotGraph3D.Items.Count > 0 Then

            AddGraphQuery = New PivotGraph3DQuery
            AddGraphQuery.Caption = String.Empty
            AddGraphQuery.UniqueName = String.Empty
            AddGraphQuery.PanelID = CType(PivotGraph3DPanel, SmartPanel).ID
            AddGraphQuery.Tag = PivotGraphMeasures

            Me.RSBPivotGraph3D.Tag = AddGraphQuery

        End If

    End Sub

    Private Sub InitialisePivotOptionsMenus(ByVal MyPivotTable As PivotTable)

        If MyPivotTable Is Nothing Then Exit Sub

        ' The option items are created only while the ribbon menu is empty, and later calls
        ' only refresh their state. PreparePivotOptionsMenus must assign the fields used below,
        ' or they stay Nothing.
        If Me.RGPivotOptionsShowHide.Items.Count = 0 Then

            Me.PreparePivotOptionsMenus()

        End If

        ' A toggle is pressed only when DisplayMode equals its own mode, so at most one of the
        ' three display toggles shows as pressed.
        Me.MenuPivotDisplaySimple.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Simple
        Me.MenuPivotDisplayPivot.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Pivot
        Me.MenuPivotDisplayTable.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Table

        ' The checkboxes are set from the table's current flags each time, so switching tables
        ' shows that table's settings rather than those of the one shown before.
        Me.MenuPivotShowHideHeaders.Checked = MyPivotTable.ShowHeaders
        Me.MenuPivotShowHideRows.Checked = MyPivotTable.ShowFixedRows
        Me.MenuPivotShowHideColumns.Checked = MyPivotTable.ShowFixedColumns

        Me.MenuAutoResizeRows.Checked = MyPivotTable.AutoResizeRows
        Me.MenuAutoResizeColumns.Checked = MyPivotTable.AutoResizeColumns

    End Sub

End Class

#End If
