' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

#Region "Variables and Properties"

#End Region

#Region "Event handling"

    ''' <summary>
    ''' Shown can fire more than once over the form's life, so the mvarIsShown flag makes the active
    ''' panel's Initialize run only on the first showing.
    ''' </summary>
    Private Sub PivotTableWindow_Shown(ByVal sender As Object, ByVal e As EventArgs)

        If Not mvarIsShown Then

            mvarIsShown = True

            Me.ActivePanel().Initialize()

        End If

    End Sub

    ''' <summary>
    ''' Saves the active child as a report in a solution file. DialogSave picks the file, and the
    ''' background data source is saved into it. A report sheet is then built from the first sheet,
    ''' group and panel types of the default layout, stamped with the file's ID and the child's
    ''' panel type, caption and settings. The new report panel's ID is written back to the child.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mSolutionFile As Cydalio.Solutions.SolutionFile
        Dim mReportGroup As Cydalio.Solutions.ReportGroup
        Dim mReportGroupType As Cydalio.Solutions.ReportGroupType
        Dim mReportPanel As Cydalio.Solutions.ReportPanel
        Dim mReportPanelType As Cydalio.Solutions.ReportPanelType
        Dim mReportSheetType As Cydalio.Solutions.ReportSheetType
        Dim mReportSheet As Cydalio.Solutions.ReportSheet
        Dim mPowerPanel As IPowerPanel

        ' Each guard exits without a message; together they protect the later cast of Solution and
        ' the reads through DataSourceOptions.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        If Me.DataSource Is Nothing Then Exit Sub

        If Me.DataSource.DataSourceOptions Is Nothing Then Exit Sub

        If Me.DataSource.DataSourceOptions.Solution Is Nothing Then Exit Sub

        mSolutionFile = Nothing

        mPowerPanel = CType(Me.ActivePowerPanel(), IPowerPanel)

        ' get solution file
        Using mSave As New DialogSave(mPowerPanel, CType(Me.DataSource.DataSourceOptions.Solution, Cydalio.Solutions.Solution))

            mSave.ShowDialog(Me)

            ' The file is read after the dialog closes; Nothing here means no file was chosen, so
            ' no data source is saved.
            mSolutionFile = mSave.SolutionFile

            ' if a solution exists
            If mSolutionFile IsNot Nothing Then

                ' save data source
                Me.ActivePowerPanel().mnuDataSource.SaveBackgroundDataSource(mSolutionFile)

            End If

        End Using

        ' Without a solution file there is no ID to stamp on the types, so the method ends here.
        If mSolutionFile Is Nothing Then Exit Sub

        Try

            Dim mReportSheetTypes As Cydalio.Solutions.ReportSheetTypes = CType(PPCommonRoutines.GetReportSheetTypes(Cydalio.Win.OLAP.Source.CVDashboardLayoutEnum.Default, mvarDataSource.DataSourceOptions.Solution), Cydalio.Solutions.ReportSheetTypes)

            If mReportSheetTypes IsNot Nothing Then

                If mReportSheetTypes.Count > 0 Then

                    ' Only the first entry at each level (sheet type, group type, panel type) is
                    ' used. If any level is empty, the method ends with no report added and no
                    ' message.
                    mReportSheetType = mReportSheetTypes(0)

                    mReportSheetType.SolutionFileID = mSolutionFile.ID

                    If mReportSheetType.ReportGroupTypes.Count > 0 Then

                        mReportGroupType = mReportSheetType.ReportGroupTypes(0)

                        If mReportGroupType.ReportPanelTypes.Count > 0 Then

                            mReportPanelType = mReportGroupType.ReportPanelTypes(0)

                            mReportPanelType.SolutionFileID = mSolutionFile.ID

                            mReportPanelType.PowerPanelType = Me.ActiveMdiChild.PowerPanelType

                            mReportPanelType.Caption = Me.ActiveMdiChild.Caption

                            mReportPanelType.Settings = Me.ActiveMdiChild.Settings

                            ' After adding, index 0 is read at sheet, group and panel level, so
                            ' the code relies on the new sheet being first in ReportSheets.
                            mSolutionFile.AddReportSheet(mReportSheetTypes, New Cydalio.Solutions.LinkedParameters, String.Empty, False)

                            mReportSheet = mSolutionFile.ReportSheets(0)

                            mReportGroup = mReportSheet.ReportGroups(0)

                            mReportPanel = mReportGroup.ReportPanels(0)

                            ' When the new panel has no ID, the child keeps whatever ReportPanelID
                            ' it already had.
                            If mReportPanel.ReportPanelID IsNot Nothing Then

                                Me.ActiveMdiChild.ReportPanelID = CStr(mReportPanel.ReportPanelID)

                            End If

                        End If

                    End If

                End If

            End If

        Catch myException As System.Exception

            ' Failures while building the report are shown rather than rethrown; the data source
            ' saved earlier stays in the file.
            System.Windows.Forms.MessageBox.Show(myException.Message, "Save", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Exports the pivot control's Default, Expected and Found grids, with a header for the active
    ''' child, to a workbook and then opens it.
    ''' </summary>
    Private Sub OnMenuSaveasExcel(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        Using mSaveFileDialog As New SaveFileDialog

            With mSaveFileDialog

                .DefaultExt = ".xls"

                .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"

            End With

            ' The dialog's result isn't checked; the empty FileName test below is what decides
            ' whether to export.
            mSaveFileDialog.ShowDialog(Me)

            If Not String.IsNullOrEmpty(mSaveFileDialog.FileName) Then

                Dim mExcel As New CVExcel

                ' The extension picks the format. "report.xlsx" switches to Excel 2007 mode and
                ' saves as OpenXml, while "report.xls" keeps the default mode and uses the plain
                ' Save overload.
                If mSaveFileDialog.FileName.EndsWith(".xlsx") Then

                    mExcel.FileFormat = C1.C1Excel.CompatibilityMode.Excel2007
                End If

                Try

                    mExcel.AddHeader(Me.ActiveMdiChild)

                    ' Grids are written only when the pivot control exists and is visible;
                    ' otherwise the workbook holds only the header.
                    If Me.PivotTableControl IsNot Nothing AndAlso Me.PivotTableControl.Visible Then

                        mExcel.SaveSheet(Me.PivotTableControl.gridDefault, "Default")

                        mExcel.SaveSheet(Me.PivotTableControl.gridExpected, "Expected")

                        mExcel.SaveSheet(Me.PivotTableControl.gridFound, "Found")

                    End If

                    If mSaveFileDialog.FileName.EndsWith(".xlsx") Then

                        mExcel.Save(mSaveFileDialog.FileName, C1.C1Excel.FileFormat.OpenXml)

                    Else

                        mExcel.Save(mSaveFileDialog.FileName)

                    End If

                    ' Process.Start opens the saved file with whatever program the shell
                    ' associates with its extension.
                    System.Diagnostics.Process.Start(mSaveFileDialog.FileName)

                Catch myException As System.Exception

                    System.Windows.Forms.MessageBox.Show(myException.Message, "Export to excel", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Try

            End If

        End Using

    End Sub

    ''' <summary>
    ''' Builds the Segmentation and Distribution menus lazily, the first time their tab is selected
    ''' while the ribbon is enabled. Selecting the Home tab does nothing.
    ''' </summary>
    Private Sub OnRibbonTabSelected(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub

        Select Case True

            Case MySender Is Me.ribbonTabHome

            Case MySender Is Me.ribbonMenuSegmentation

                If Me.ribbon.Enabled Then

                    ' An empty group is the sign that its menus haven't been built yet; once
                    ' filled, later selections skip the build.
                    If Me.ribbonGroupSegmentation.Items.Count = 0 Then

                        Me.Cursor = Cursors.WaitCursor

                        Me.SetPanelProgress("Initialising Segementation menus...")

                        Me.SetActivePanelSegmentation()

                        ' Passing False shows "Ready" and resets the progress bar to 0.
                        Me.SetPanelProgress("Ready", False)

                        Me.Cursor = Cursors.Default

                    End If

                End If

            Case MySender Is Me.ribbonMenuDistribution

                If Me.ribbon.Enabled Then

                    If Me.ribbonGroupDistribution.Items.Count = 0 Then

                        Me.Cursor = Cursors.WaitCursor

                        Me.SetPanelProgress("Initialising Distribution menus...")

                        Me.SetActivePanelDataSource(False)

                        Me.SetPanelProgress("Ready", False)

                        Me.Cursor = Cursors.Default

                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Moves through the active pivot table's history. A sender matches one of the four navigation
    ''' buttons directly, or any other RibbonButton whose Tag equals one of their Tags, so other
    ''' buttons can share this handler.
    ''' </summary>
    Private Sub OnHistoryClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mPivotTable As Cydalio.Win.OLAP.PivotTable

        If MySender Is Nothing Then Exit Sub

        mPivotTable = CType(Me.ActivePanel(), Cydalio.Win.OLAP.PivotTable)

        ' Nothing happens without an active pivot table and its History, so navigation calls
        ' always have history to work on.
        If mPivotTable Is Nothing Then Exit Sub

        If mPivotTable.History Is Nothing Then Exit Sub

        Select Case True

            Case MySender Is Me.btnHome

                mPivotTable.FirstPivot()

            Case MySender Is Me.btnPrev

                mPivotTable.PreviousPivot()

            Case MySender Is Me.btnNext

                mPivotTable.NextPivot()

            Case MySender Is Me.btnEnd

                mPivotTable.LastPivot()

            ' GetType Is compares exact types, so a class derived from RibbonButton falls through
            ' to no case.
            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton)

                Dim mTag As String = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag

                Select Case mTag

                    Case btnHome.Tag

                        mPivotTable.FirstPivot()

                    Case btnPrev.Tag

                        mPivotTable.PreviousPivot()

                    Case btnNext.Tag

                        mPivotTable.NextPivot()

                    Case btnEnd.Tag

                        mPivotTable.LastPivot()

                End Select

        End Select

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shows MyText in the status area and sets the progress bar to 50 when there is text and
    ''' MySetProgressBar is True, else to 0. For example, SetPanelProgress("Loading") gives 50,
    ''' SetPanelProgress() gives 0, and SetPanelProgress("Ready", False) shows the text with 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)

        Me.mdiDocument.Text = MyText

        If MySetProgressBar Then

            If Me.mdiDocument.Text = "" Then

                Me.ProgressBar.Value = 0

            Else

                Me.ProgressBar.Value = 50

            End If

        Else

            Me.ProgressBar.Value = 0

        End If

        ' Refresh repaints the status bar at once, so the text and bar show before long work that
        ' follows on the same thread.
        Me.StatusBar.Refresh()

    End Sub

#End Region

End Class
