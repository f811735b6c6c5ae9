' Left out (README): ribbon handlers written for another window design (DoActivePivotTable, DoHideAllPanels, DoFilterExplorer/DoCubeExplorer, RBMerge, App, FormPivotCreateDataSource, PivotTable.DroppedDataSource: names no part holds); their plain versions are in PowerWindow.Gaps.vb.
Imports System.Data.SqlClient
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports PowerPanels
Imports PowerPanels.Repositories
Imports Cydalio.Common.Generic
Imports Cydalio.Common
Imports Cydalio.Common.sSecurity
Imports Cydalio.Common.Utilities
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.MDXBuilder
Imports Cydalio.ReportingServices
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Imports C1.C1Excel

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports Lormetro.Client
Imports Lormetro.Client.net2
Imports C1.Win.C1Input
Imports Cydalio

Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports PowerPanels.sApp


Partial Public Class PowerWindow
    Inherits C1RibbonForm

#Region "Ribbon"
    ''' <summary>
    ''' Acts on the pivot returned by DoActivePivotTable and returns at once when there is none. A
    ''' pivot with no dropped data source that is not in OLAPSQL mode takes the create branch; every
    ''' other pivot goes through the change dialog.
    ''' </summary>
    Private Sub OnChangeDataSource(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mPivot As PivotTable = DoActivePivotTable()

        If mPivot Is Nothing Then Exit Sub

        Dim mDataSource As DataSource = mPivot.DroppedDataSource

        ' Both parts must hold, so an OLAPSQL pivot with no dropped source still reaches the
        ' change dialog below.
        If (mDataSource Is Nothing) AndAlso (mPivot.QueryUsageMode <> QueryUsageMode.OLAPSQL) Then
            Using mDialog As New FormPivotCreateDataSource(App)
            End Using
            InitialisePivotTable(mPivot, mDataSource)
            Exit Sub
        End If

        Dim mNewDataSource As DataSource = Nothing
        Using mDialog As New FormPivotChangeDataSource(App, mDataSource)
            mDialog.ShowDialog(Me)
            ' A copy of the edited source is taken only when the dialog reports ProcessDataSource,
            ' and it is read inside the Using block, before the dialog is disposed.
            If mDialog.ProcessDataSource = True Then
                mNewDataSource = mDialog.EditDataSource.Copy
            End If
        End Using

        ' When the dialog does not set ProcessDataSource, mNewDataSource stays Nothing and the
        ' pivot keeps its current source.
        If mNewDataSource Is Nothing Then Exit Sub
        InitialisePivotTable(mPivot, mNewDataSource)

    End Sub

    ''' <summary>
    ''' Only pivots in OLAPMDX mode open the MDX designer; any other mode returns with no message.
    ''' </summary>
    Private Sub OnRBMDXBuilder(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mPivot As PivotTable = DoActivePivotTable()

        If mPivot Is Nothing Then Exit Sub
        If mPivot.QueryUsageMode <> QueryUsageMode.OLAPMDX Then Exit Sub

        Using MDXBuilder As New PowerMDXDesigner(App,
                                                 mPivot.DroppedDataSource)
            MDXBuilder.InitialisePivotTable(mPivot)
            MDXBuilder.ShowDialog(Me)
            ' The pivot receives the designer's data source only when the designer sets
            ' ProcessDataSource.
            If MDXBuilder.ProcessDataSource = True Then
                mPivot.UpdateDataSource(MDXBuilder.DataSource)
            End If
        End Using

    End Sub

    Private Sub OnFilterExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mPivot As PivotTable = DoActivePivotTable()
        If mPivot Is Nothing Then Exit Sub
        ' With RBMerge unchecked, the explorer is not populated: a checked RBFilterExplorer goes
        ' only to DoHideAllPanels, and an unchecked one returns.
        If RBMerge.Checked = False Then
            If Not RBFilterExplorer.Checked Then Exit Sub
            DoHideAllPanels(DoFilterExplorer)
            Exit Sub
        End If
        ' The progress text is shown while IntializeDataExplorer runs and cleared once the panel
        ' work is done.
        Me.SetPanelProgress("Populating " & DoPivotCaption2 & "...", True)

        DoFilterExplorer.IntializeDataExplorer(mPivot)

        If mvarFirstPass = True Then
            DoHideAllPanels(DoFilterExplorer)
        End If
        Me.SetPanelProgress("", False)

    End Sub

    Private Sub OnCubeExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mPivot As PivotTable = DoActivePivotTable()
        If mPivot Is Nothing Then Exit Sub

        ' Unlike the filter handler, the button's checked state is tested before RBMerge, so an
        ' unchecked RBCubeExplorer returns in either mode.
        If Not RBCubeExplorer.Checked Then Exit Sub
        If RBMerge.Checked = False Then
            DoHideAllPanels(DoCubeExplorer)
            Exit Sub
        End If
        Me.SetPanelProgress("Populating " & DoPivotCaption2 & "...", True)
        DoCubeExplorer.IntializeDataExplorer(mPivot, False)
        ' Progress is cleared before the first-pass panel call here, while the filter handler
        ' clears it after that call.
        Me.SetPanelProgress("", False)
        If mvarFirstPass = True Then
            DoHideAllPanels(DoCubeExplorer)
        End If

    End Sub

#End Region


End Class
