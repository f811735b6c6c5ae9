' Ribbon handlers that act on the form's current pivot table. They swap its data source through a
' dialog, rewrite its query in the MDX designer, and open the filter and cube explorer panels.
' Each handler first reads Me.PivotTable and exits quietly if it or a required part is missing.
' The modal dialogs are shown, their result is read, and they are disposed before any result is
' applied. The explorer handlers share the wait cursor and status text, and both are reset at the
' end.
Option Explicit On


Imports System.XML
Imports System.DirectoryServices

Imports Cydalio.Data
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.ReportingServices

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

#Region "ToolBars.CreateSQL SubMenu Clicks"
    ''' <summary>
    ''' Runs only for a standard-mode pivot table whose data source has a cube. The replacement
    ''' source is applied only when the dialog is accepted and the new source also has a cube.
    ''' </summary>
    Private Sub OnChangeDataSource(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim PivotTable As PivotTable
        Dim ObjectDataSource As Solutions.DataSource
        Dim dlgChangeDataSource As FormPivotChangeDataSource

        PivotTable = Me.PivotTable
        If PivotTable Is Nothing Then Exit Sub
        If PivotTable.QueryUsageMode <> Solutions.QueryUsageMode.Standard Then Exit Sub
        If PivotTable.QueryDataSource Is Nothing Then Exit Sub
        If PivotTable.QueryDataSource.Cube Is Nothing Then Exit Sub

        ' Stays Nothing when the dialog is cancelled, so the check after the Try block ends the
        ' method without changing the pivot table.
        ObjectDataSource = Nothing

        dlgChangeDataSource = New FormPivotChangeDataSource(Me, PivotTable.QueryDataSource)
        Try

            dlgChangeDataSource.ShowDialog(Me)
            If dlgChangeDataSource.DialogOk Then
                ' Read before the Finally block disposes the dialog, because the dialog is no
                ' longer usable after disposal.
                ObjectDataSource = dlgChangeDataSource.ReplaceDataSource
            End If

        Finally
            If dlgChangeDataSource IsNot Nothing Then dlgChangeDataSource.Dispose()
        End Try

        If ObjectDataSource Is Nothing Then Exit Sub
        If ObjectDataSource.Cube Is Nothing Then Exit Sub

        PivotTable.ChangeDataSource(ObjectDataSource)

    End Sub

#End Region

#Region "ToolBars.PivotTable Clicks"

    ''' <summary>
    ''' Needs a standard-mode pivot table that has a panel. The designer gets the pivot table's
    ''' current data source.
    ''' </summary>
    Private Sub OnRBMDXBuilder(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim PivotTable As PivotTable
        Dim PowerMDXDesigner As PowerMDXDesigner

        PivotTable = Me.PivotTable
        If PivotTable Is Nothing Then Exit Sub
        If PivotTable.Panel Is Nothing Then Exit Sub
        If PivotTable.QueryUsageMode <> Solutions.QueryUsageMode.Standard Then Exit Sub

        PowerMDXDesigner = New PowerMDXDesigner(Me, PivotTable.QueryDataSource)
        Try

            ' The designer is set up in two steps, controls first and then the current pivot
            ' table, before it is shown modally.
            PowerMDXDesigner.InitialiseControls()

            PowerMDXDesigner.InitialisePivotTable(PivotTable)

            PowerMDXDesigner.ShowDialog(Me)

            If PowerMDXDesigner.DialogOk Then
                ' The designed query is read before disposal, and the pivot table is re-rendered only when
                ' the designer was accepted.
                PivotTable.ExecuteQuery(PowerMDXDesigner.ParserBuilder)
            End If

        Finally
            If (PowerMDXDesigner IsNot Nothing) Then PowerMDXDesigner.Dispose()
        End Try

    End Sub
    Private Sub OnFilterExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim PivotTable As PivotTable

        ' Does nothing while mvarFirstPass is set.
        If mvarFirstPass Then Exit Sub

        PivotTable = Me.PivotTable
        If PivotTable Is Nothing Then Exit Sub
        If PivotTable.Panel Is Nothing Then Exit Sub

        SetCursor(Cursors.WaitCursor)
        SetPanelProgress(LoadingFilterExplorerMessage + "...", True)
        ' The pivot table is added as a filter source only when the explorer is first made
        ' visible. Later clicks skip this, so the same source is not added again; they only bring
        ' the panel forward and select its tab.
        If Not FilterExplorer.Visible Then
            FilterExplorer.Visible = True
            FilterExplorer.AddPivotFilterSource(PivotTable)
        End If
        FilterExplorer.BringToFront()
        DockingTabRight.SelectedTab = FilterExplorer
        SetPanelProgress(My.Resources.Ready, False)
        SetCursor(Cursors.Default)

    End Sub

    Private Sub OnCubeExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim PivotTable As PivotTable

        If mvarFirstPass Then Exit Sub

        PivotTable = Me.PivotTable
        If PivotTable Is Nothing Then Exit Sub
        If PivotTable.Panel Is Nothing Then Exit Sub

        SetCursor(Cursors.WaitCursor)
        SetPanelProgress(LoadingCubeExplorerMessage + "...", True)
        ' The cube explorer is initialised before it is shown, and only when hidden. Unlike the
        ' filter explorer, no docking tab is selected here.
        If Not CubeObjectsExplorer.Visible Then
            CubeObjectsExplorer.IntializeDataExplorer(PivotTable, False)
            CubeObjectsExplorer.Visible = True
        End If
        CubeObjectsExplorer.BringToFront()
        SetPanelProgress(My.Resources.Ready, False)
        SetCursor(Cursors.Default)

    End Sub

#End Region

    ''' <summary>
    ''' Status bar texts while the explorers load.
    ''' </summary>
    Private Const LoadingFilterExplorerMessage As String = "Loading the filter explorer"
    Private Const LoadingCubeExplorerMessage As String = "Loading the cube explorer"
End Class
