' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports PowerPanels.PowerDesigner.Panels
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Win.OLAP.IPivotTableEvents, IDesignOlapReport, ISuperToolTip, IQueryHistory, IColorSchema, Common.IImageList

#Region " Declarations "

#End Region


#Region " Design Layout Popup "

    ''' <summary>
    ''' Shared handler for the pivot option menu items and the swap button. The sender's identity
    ''' picks which setting changes, and the grid is refreshed through UpdateData(True) at the end.
    ''' </summary>
    Private Sub OnPivotOptions(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mvarPivotTarget As Win.OLAP.PivotTable
        Dim mvarGridColumns As System.Collections.Generic.List(Of Object)
        Dim mvarGridRows As System.Collections.Generic.List(Of Object)
        Dim mvarRowItem As ListViewItem
        Dim mvarColumnItem As ListViewItem
        Dim mvarRow As Object
        Dim mvarColumn As Object

        ' With no sender, or no active view below, the handler returns before UpdateData, so
        ' nothing is refreshed.
        If MySender Is Nothing Then
            Return
        End If

        mvarPivotTarget = CType(Me.ActiveDataView, Win.OLAP.PivotTable)
        If mvarPivotTarget Is Nothing Then
            Return
        End If

        ' Select Case True runs only the first case whose test is True. Each test compares the
        ' sender by reference to one control.
        Select Case True

            Case MySender Is Me.MenuEmptyValuesRow

                ' These check-style items copy their current Checked state into the shared
                ' PivotOptions. The menu is expected to have toggled it already.
                Me.PivotOptions.Rows.ShowEmptyValues = Me.MenuEmptyValuesRow.Checked

            Case MySender Is Me.MenuEmptyValuesColumn

                Me.PivotOptions.Columns.ShowEmptyValues = Me.MenuEmptyValuesColumn.Checked

            Case MySender Is Me.MenuDistinctRows

                Me.PivotOptions.Rows.Distinct = Me.MenuDistinctRows.Checked

            Case MySender Is Me.MenuDistinctColumns

                Me.PivotOptions.Columns.Distinct = Me.MenuDistinctColumns.Checked

            Case MySender Is Me.MenuGenerateRows

                Me.PivotOptions.Rows.Generate = Me.MenuGenerateRows.Checked

            Case MySender Is Me.MenuGenerateColumns

                Me.PivotOptions.Columns.Generate = Me.MenuGenerateColumns.Checked

            Case MySender Is Me.MenuShowServerFormatting

                ' Unlike the other items, this one flips its own Checked state here and does not
                ' touch PivotOptions.
                Me.MenuShowServerFormatting.Checked = Not Me.MenuShowServerFormatting.Checked

            Case MySender Is Me.ButtonSwapRowsColumns

                ' Rows and columns are swapped only when both lists hold items. If either is
                ' empty, nothing moves, but UpdateData still runs.
                If Me.ListViewGridRows.Items.Count > 0 AndAlso Me.ListViewGridColumns.Items.Count > 0 Then

                    ' Items are cloned before the lists are cleared because a ListViewItem can
                    ' belong to only one ListView. For example, rows A,B and columns C become rows
                    ' C and columns A,B.
                    mvarGridRows = New List(Of Object)
                    mvarGridColumns = New List(Of Object)

                    If Me.ListViewGridRows.Items.Count > 0 Then
                        For Each mvarRowItem In Me.ListViewGridRows.Items
                            mvarGridRows.Add(mvarRowItem.Clone())
                        Next
                    End If

                    If Me.ListViewGridColumns.Items.Count > 0 Then
                        For Each mvarColumnItem In Me.ListViewGridColumns.Items
                            mvarGridColumns.Add(mvarColumnItem.Clone())
                        Next
                    End If

                    Me.ListViewGridRows.Items.Clear()
                    Me.ListViewGridColumns.Items.Clear()

                    If mvarGridRows IsNot Nothing AndAlso mvarGridRows.Count > 0 Then
                        For Each mvarRow In mvarGridRows
                            Me.ListViewGridColumns.Items.Add(CType(mvarRow, ListViewItem))
                        Next
                    End If

                    If mvarGridColumns IsNot Nothing AndAlso mvarGridColumns.Count > 0 Then
                        For Each mvarColumn In mvarGridColumns
                            Me.ListViewGridRows.Items.Add(CType(mvarColumn, ListViewItem))
                        Next
                    End If

                End If

        End Select

        ' Runs for every sender that gets past the guards, including one that matches no case.
        Me.UpdateData(True)

    End Sub

    ''' <summary>
    ''' Shared clear handler: MenuClearAll empties all five design lists, and each other item
    ''' empties only its own list.
    ''' </summary>
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As EventArgs)

        Select Case True

            Case MySender Is Me.MenuClearAll

                Me.ListViewGridRows.Items.Clear()
                Me.ListViewGridColumns.Items.Clear()
                Me.ListViewFilters.Items.Clear()
                Me.ListViewMeasures.Items.Clear()
                Me.ListViewValues.Items.Clear()

            Case MySender Is Me.MenuClearRows

                Me.ListViewGridRows.Items.Clear()

            Case MySender Is Me.MenuClearColumns

                Me.ListViewGridColumns.Items.Clear()

            Case MySender Is Me.MenuClearFilters

                Me.ListViewFilters.Items.Clear()

            Case MySender Is Me.MenuClearMeasures

                Me.ListViewMeasures.Items.Clear()

            Case MySender Is Me.MenuClearValues

                Me.ListViewValues.Items.Clear()

        End Select

        ' The data is refreshed after any clear, even when the sender matched no case.
        Me.UpdateData(True)

    End Sub

    ''' <summary>
    ''' The checked radio option decides which of DimensionFor or DimensionOn receives the combo box
    ''' selection. The other one, or both when "none" is checked, is set to an empty string.
    ''' </summary>
    Private Sub MenuExecute_Click(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarDimensionOn As String
        Dim mvarDimensionFor As String

        mvarDimensionFor = String.Empty
        mvarDimensionOn = String.Empty

        Select Case True

            Case Me.OptionDimensionNone.Checked

            Case Me.OptionDimensionFor.Checked

                ' DirectCast needs SelectedItem to be a String or Nothing, otherwise an
                ' InvalidCastException is thrown.
                mvarDimensionFor = DirectCast(Me.ComboBoxDimension.SelectedItem, String)

            Case Me.OptionDimensionOn.Checked

                mvarDimensionOn = DirectCast(Me.ComboBoxDimension.SelectedItem, String)

        End Select

        ' When a report is loaded, its layout is applied first and then the shared PivotOptions.
        ' Without a report, the view just executes, and PivotOptions is not applied.
        If Me.OlapReport IsNot Nothing Then

            Me.ApplyReportLayout()

            Me.ActiveDataView.DimensionFor = mvarDimensionFor
            Me.ActiveDataView.DimensionOn = mvarDimensionOn
            Me.ActiveDataView.ApplyOptions(Me.PivotOptions)

        Else

            Me.ActiveDataView.DimensionFor = mvarDimensionFor
            Me.ActiveDataView.DimensionOn = mvarDimensionOn
            Me.ActiveDataView.Execute()

        End If

    End Sub

    ''' <summary>
    ''' Saves the loaded report through the save dialog. It fills in the first sheet, group and
    ''' panel type of the solution's spreadsheet layout, saves them, and then links the report to
    ''' the saved panel's ID.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarSolutionFile As Solutions.SolutionFile
        Dim mvarDialogSave As DialogSave
        Dim mvarReportGroup As ReportGroup
        Dim mvarReportGroupType As ReportGroupType
        Dim mvarReportPanel As ReportPanel
        Dim mvarReportPanelType As ReportPanelType
        Dim mvarReportSheetType As ReportSheetType
        Dim mvarReportSheet As ReportSheet
        Dim mvarPowerPanel As IPowerPanel

        ' Each guard stops the save silently. A solution must be reachable from the data source's
        ' connection.
        If Me.OlapReport Is Nothing Then
            Return
        End If
        If Me.DataSource Is Nothing Then
            Return
        End If
        If Me.DataSource.Connection Is Nothing Then
            Return
        End If
        If Me.DataSource.Connection.Solution Is Nothing Then
            Return
        End If

        mvarSolutionFile = Nothing

        mvarPowerPanel = CType(Me.LoadedPowerPanel, IPowerPanel)

        mvarDialogSave = New DialogSave(mvarPowerPanel, CType(Me.DataSource.Connection.Solution, Solutions.Solution))

        Using mvarDialogSave

            mvarDialogSave.ShowDialog(Me)

            ' The chosen file is read after the dialog closes. If the dialog yields no file, the
            ' method stops after the Using block.
            mvarSolutionFile = CType(mvarDialogSave.SolutionFile, Solutions.SolutionFile)

            If mvarSolutionFile IsNot Nothing Then
                ' The chosen file becomes the loaded solution file before anything is written to
                ' it.
                Me.LoadedPowerPanel.SolutionFiles.LoadedSolutionFile = mvarSolutionFile
            End If

        End Using

        If mvarSolutionFile Is Nothing Then
            Return
        End If

        Try

            Dim mvarReportSheetTypes As ReportSheetTypes
            ' Only the spreadsheet layout's sheet types are fetched. The method stops if none
            ' exist.
            mvarReportSheetTypes = CType(GetReportSheetTypes(Win.OLAP.Source.CVDashboardLayoutEnum.Spreadsheet, mvarDataSource.Connection.Solution), ReportSheetTypes)

            If mvarReportSheetTypes Is Nothing Then
                Return
            End If
            If mvarReportSheetTypes.Count <= 0 Then
                Return
            End If

            ' The first sheet type is the save target, and it is stamped with the chosen file's
            ' ID.
            mvarReportSheetType = mvarReportSheetTypes(0)
            mvarReportSheetType.SolutionFileID = mvarSolutionFile.ID

            If mvarReportSheetType.ReportGroupTypes.Count <= 0 Then
                Return
            End If

            mvarReportGroupType = mvarReportSheetType.ReportGroupTypes(0)

            If mvarReportGroupType.ReportPanelTypes.Count <= 0 Then
                Return
            End If

            ' The first panel type of the first group receives the file ID and the report's name,
            ' description and definition, which is what gets saved.
            mvarReportPanelType = mvarReportGroupType.ReportPanelTypes(0)
            mvarReportPanelType.SolutionFileID = mvarSolutionFile.ID
            mvarReportPanelType.Name = Me.OlapReport.Name
            mvarReportPanelType.Description = Me.OlapReport.Description
            mvarReportPanelType.Definition = Me.OlapReport.Definition

            ' Saved with a new LinkedParameters object, an empty string and False.
            mvarSolutionFile.Save(mvarReportSheetTypes, New Solutions.LinkedParameters(), String.Empty, False)

            ' After saving, the first sheet, group and panel are read back from the file to obtain
            ' the stored panel ID.
            mvarReportSheet = mvarSolutionFile.ReportSheets(0)
            mvarReportGroup = mvarReportSheet.ReportGroups(0)
            mvarReportPanel = mvarReportGroup.ReportPanels(0)

            ' Without an ID the report is left unlinked.
            If mvarReportPanel.ID Is Nothing Then
                Return
            End If

            ' Ties the report to the panel just saved.
            Me.OlapReport.ReportPanelID = mvarReportPanel.ID

        Catch oException As Exception
            ' Any exception inside the try block is shown in an error box titled with the form's
            ' text, and the report keeps its previous panel ID.
            MessageBox.Show(Me, oException.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


#End Region


End Class
