' Left out (README): written for another document model (SheetController, TabMain pages as SheetSource, SaveMultiReport, PanelGrouper...: names no part holds); the plain version of the member is in DockMultiReport.Gaps.vb.
Imports C1.C1Excel
Imports System.IO
Imports Cydalio.Common.Utility
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Input

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport


    ''' <summary>
    ''' Exports dashboard panel contents to an .xls workbook in a freshly emptied report folder and
    ''' then opens it. With MySelectedPanel set, only the first control of the active sheet source's
    ''' menu panel is exported. Otherwise every panel of every viewer in every dashboard sheet
    ''' source is walked and written into one CVExcel. Pivot-table controls go through
    ''' ImportDataFromFlexGrid, plus the results and distribution grids when those panels are
    ''' visible; other IQuery controls that are C1FlexGrids are saved as a sheet each. Both branches
    ''' build the same path and show exception messages in a message box rather than rethrowing.
    ''' </summary>
    Private Sub ExportToExcelDirect(Optional ByVal MySelectedPanel As Boolean = False)

        If MySelectedPanel Then
            Try
                Dim OutputDir As DirectoryInfo
                Dim ExcelDir As String
                Dim FileName As String
                Dim DashboardPanel As Cydalio.Win.Controls.SmartPanel
                Dim CVE As CVExcel
                Dim QueryInterface As Type

                ' The output path is built by plain concatenation with "\": a data directory of
                ' D:\Data, a report folder name of R and a SolutionName of Sales give
                ' D:\Data\R\Sales.xls.
                ExcelDir = GetDataDirectory()
                ExcelDir = ExcelDir & "\" & GetReportDirectoryName(False, True)

                ' The report folder is deleted with all its contents and recreated before each
                ' export, so every file an earlier export left there is lost, not just the
                ' workbook about to be written.
                OutputDir = New DirectoryInfo(ExcelDir)
                If OutputDir.Exists Then
                    OutputDir.Delete(True)
                End If
                OutputDir.Create()

                FileName = ExcelDir & "\" & Me.SolutionName & ".xls"
                ' Export goes ahead only when CheckFile returns False for the target path; when it
                ' returns True the method ends with no workbook and no message.
                If Not CheckFile(FileName) Then
                    ' With no active sheet source the export ends silently; a null MDIMenu ends it
                    ' at the next check, while a menu of another type fails the CType and is
                    ' reported by the outer handler.
                    If Me.ActiveSheetSource Is Nothing Then
                        Exit Sub
                    End If
                    DashboardPanel = CType(Me.ActiveSheetSource.MDIMenu, Cydalio.Win.Controls.SmartPanel)
                    If DashboardPanel Is Nothing Then
                        Exit Sub
                    End If
                    ' Only the first child control of the panel is considered; any further
                    ' controls in it are not exported.
                    If DashboardPanel.Controls.Count > 0 Then
                        CVE = New CVExcel
                        ' GetInterface looks the interface up by its full name, so only controls
                        ' whose type implements IQuery go on to export, and IsInterface confirms
                        ' the found type is an interface.
                        QueryInterface = DashboardPanel.Controls(0).GetType().GetInterface(GetType(Cydalio.Solutions.IQuery).FullName)
                        If Not QueryInterface Is Nothing AndAlso QueryInterface.IsInterface Then
                            ' This compares the immediate base type only, so a class that derives
                            ' from PivotTable through an intermediate class takes the flex-grid
                            ' branch instead.
                            If DashboardPanel.Controls(0).GetType.BaseType Is GetType(Cydalio.Win.OLAP.PivotTable) Then
                                Try
                                    CVE.ImportDataFromFlexGrid(CType(DashboardPanel.Controls(0), Cydalio.Win.OLAP.PivotTable))
                                    ' Results grids are appended only while the results panel
                                    ' exists and is visible, and the Selected sheet only when it
                                    ' reports a selection; the distribution grids follow the same
                                    ' visibility rule.
                                    If Not Me.ResultsPanel Is Nothing AndAlso Me.ResultsPanel.Visible Then
                                        CVE.SaveSheet(Me.ResultsPanel.DefaultGrid, "Default")
                                        CVE.SaveSheet(Me.ResultsPanel.ExpectedGrid, "Expected")
                                        CVE.SaveSheet(Me.ResultsPanel.FoundGrid, "Found")
                                        If Me.ResultsPanel.HasSelection Then
                                            CVE.SaveSheet(Me.ResultsPanel.SelectedGrid, "Selected")
                                        End If
                                    End If
                                    If Not Me.DistributionExplorer Is Nothing AndAlso Me.DistributionExplorer.Visible Then
                                        CVE.SaveSheet(Me.DistributionExplorer.RangesGrid, "Ranges")
                                        CVE.SaveSheet(Me.DistributionExplorer.RangeDataGrid, "Range data")
                                    End If
                                    ' Saving and opening sit in the same Try as the sheet steps,
                                    ' so a failure in any of them prevents saving and shows the
                                    ' exception text instead.
                                    CVE.SaveAs(FileName)
                                    OpenFile(FileName)
                                Catch exp As Exception
                                    MessageBox.Show(exp.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End Try
                            Else
                                Try
                                    Dim ReportGrid As C1.Win.C1FlexGrid.C1FlexGrid

                                    ' TryCast yields Nothing for a control that is not a
                                    ' C1FlexGrid; the workbook is then still saved and opened,
                                    ' without a sheet from this panel.
                                    ReportGrid = TryCast(DashboardPanel.Controls(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                    If Not ReportGrid Is Nothing Then
                                        CVE.SaveSheet(ReportGrid, "Sheet ")
                                    End If
                                    CVE.SaveAs(FileName)
                                    OpenFile(FileName)
                                Catch exp As Exception
                                    MessageBox.Show(exp.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End Try
                            End If
                        End If
                    End If
                End If
            Catch exp As Exception
                ' Catches failures outside the inner Try blocks, such as deleting or creating the
                ' folder or converting the menu to a panel.
                MessageBox.Show(exp.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Else
            Try
                Dim OutputDir As DirectoryInfo
                Dim ExcelDir As String
                Dim FileName As String

                ' Same folder reset and file naming as the selected-panel branch; here the whole
                ' dashboard goes into one workbook at that path.
                ExcelDir = GetDataDirectory()
                ExcelDir = ExcelDir & "\" & GetReportDirectoryName(False, True)

                OutputDir = New DirectoryInfo(ExcelDir)
                If OutputDir.Exists Then
                    OutputDir.Delete(True)
                End If
                OutputDir.Create()

                FileName = ExcelDir & "\" & Me.SolutionName & ".xls"
                If Not CheckFile(FileName) Then
                    Dim CVExcel As CVExcel

                    CVExcel = New CVExcel
                    'Save data
                    If Me.Dashboard.SmartPanels.Count > 0 Then
                        ' Three nested loops walk sheet source, layout viewer and viewer panel; a
                        ' null or empty collection at any level is skipped rather than treated as
                        ' an error.
                        For Each SheetSource As SheetSource In Me.Dashboard.SmartPanels
                            If Not SheetSource.Layout.SmartPanelViewers Is Nothing AndAlso SheetSource.Layout.SmartPanelViewers.Count > 0 Then
                                For Each PanelViewer As Cydalio.Win.Controls.SmartPanelViewer In SheetSource.Layout.SmartPanelViewers
                                    If Not PanelViewer.SmartPanels Is Nothing AndAlso PanelViewer.SmartPanels.Count > 0 Then
                                        For Each DashboardPanel As Cydalio.Win.Controls.SmartPanel In PanelViewer.SmartPanels
                                            If DashboardPanel.Controls.Count > 0 Then
                                                Dim QueryInterface As Type

                                                QueryInterface = DashboardPanel.Controls(0).GetType().GetInterface(GetType(Cydalio.Solutions.IQuery).FullName)
                                                If Not QueryInterface Is Nothing AndAlso QueryInterface.IsInterface Then
                                                    If DashboardPanel.Controls(0).GetType.BaseType Is GetType(Cydalio.Win.OLAP.PivotTable) Then
                                                        Try
                                                            CVExcel.ImportDataFromFlexGrid(CType(DashboardPanel.Controls(0), Cydalio.Win.OLAP.PivotTable))
                                                            ' A reference comparison with the sheet source's
                                                            ' MDIMenu limits the results and distribution sheets
                                                            ' to that menu panel, so they are added once per
                                                            ' sheet source whose menu holds a pivot table, not
                                                            ' once per pivot panel.
                                                            If DashboardPanel Is SheetSource.MDIMenu Then
                                                                If Not Me.ResultsPanel Is Nothing AndAlso Me.ResultsPanel.Visible Then
                                                                    CVExcel.SaveSheet(Me.ResultsPanel.DefaultGrid, "Default")
                                                                    CVExcel.SaveSheet(Me.ResultsPanel.ExpectedGrid, "Expected")
                                                                    CVExcel.SaveSheet(Me.ResultsPanel.FoundGrid, "Found")
                                                                    If Me.ResultsPanel.HasSelection Then
                                                                        CVExcel.SaveSheet(Me.ResultsPanel.SelectedGrid, "Selected")
                                                                    End If
                                                                End If
                                                                If Not Me.DistributionExplorer Is Nothing AndAlso Me.DistributionExplorer.Visible Then
                                                                    CVExcel.SaveSheet(Me.DistributionExplorer.RangesGrid, "Ranges")
                                                                    CVExcel.SaveSheet(Me.DistributionExplorer.RangeDataGrid, "Range data")
                                                                End If
                                                            End If
                                                        Catch exp As Exception
                                                            ' A failing pivot panel shows its message and the
                                                            ' loop moves on to the next panel, so the workbook
                                                            ' can still be saved with the sheets already
                                                            ' gathered.
                                                            MessageBox.Show(exp.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                        End Try
                                                    Else
                                                        Try
                                                            Dim ReportGrid As C1.Win.C1FlexGrid.C1FlexGrid

                                                            ' Every grid panel passes the same sheet name "Sheet
                                                            ' "; errors here are caught without any message, so
                                                            ' a failing grid is just absent from the workbook.
                                                            ReportGrid = TryCast(DashboardPanel.Controls(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                                            If Not ReportGrid Is Nothing Then
                                                                CVExcel.SaveSheet(ReportGrid, "Sheet ")
                                                            End If
                                                        Catch exp As Exception
                                                        End Try
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ' The sheet count decides between saving and a warning, so a dashboard where
                    ' no panel produced a sheet writes no file, although the folder has already
                    ' been recreated empty.
                    If CVExcel.Worksheets.Count > 0 Then
                        CVExcel.SaveAs(FileName)
                        OpenFile(FileName)
                    Else
                        MessageBox.Show("The book does not have any sheets to save.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Catch exp As Exception
                ' Catches failures outside the per-panel Try blocks, such as folder handling, the
                ' sheet-source loop casts or saving and opening the finished workbook.
                MessageBox.Show(exp.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub
End Class
