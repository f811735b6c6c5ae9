' Left out (README): written for another document model (SheetController, ResultsPanel, GetNext, SaveMultiReport, PanelGrouper...: names no part holds); the plain version of the member is in DockMultiReport.Gaps.vb. Moved line for line from DockMultiReport.10.vb.

Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.WebReference
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Windows
Imports Cydalio.Win.Connection.Windows.Forms
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Public Class DockMultiReport

    ''' <summary>
    ''' Writes the report's sheets to a new Excel file in a per-user mail folder and returns its
    ''' path. It returns an empty string when nothing was written or when an error escapes the inner
    ''' handlers, which the outer Catch swallows.
    ''' </summary>
    Public Overloads Overrides Function GetExcelMailFile() As String
        Try
            ' The folder is the mail folder path joined with the user name; any earlier folder is
            ' deleted with its contents and recreated, so only this call's file is left in it.
            Dim excelMailFolder As String = GetMailFolderPath() & "\" & GetUserName(False, True)
            Dim d As New IO.DirectoryInfo(excelMailFolder)
            If d.Exists Then d.Delete(True)
            d.Create()

            ' The file is named from the window's Text. Because the folder was just recreated, the
            ' File.Exists test normally passes; if the file exists anyway, the method returns an
            ' empty string.
            Dim excelMailFile = excelMailFolder & "\" & Text & ".xls"
            If Not System.IO.File.Exists(excelMailFile) Then
                If MySources.Count > 0 Then
                    Dim cvReport As New CVExcel
                    With cvReport
                        For Each source As SheetSource In MySources
                            If Not source.DataGrids Is Nothing AndAlso source.DataGrids.Count > 0 Then
                                For Each p As Cydalio.Win.Controls.SmartPanelViewer In source.DataGrids
                                    If Not p.Strips Is Nothing AndAlso p.Strips.Count > 0 Then
                                        For Each c As SmartPanel In p.Strips
                                            If c.Panels.Count > 0 Then
                                                ' Only the first panel of each strip is considered,
                                                ' and only if its type implements IQuery, which is
                                                ' looked up by the interface's full name.
                                                Dim interfaces = c.Panels(0).GetType.GetInterface(GetType(IQuery).ToString())
                                                If Not interfaces Is Nothing AndAlso interfaces.IsInterface Then
                                                    ' A panel whose direct base type is PivotTable is
                                                    ' saved as a pivot sheet; a deeper subclass or any
                                                    ' other type goes to the grid branch.
                                                    If c.Panels(0).GetType.BaseType Is GetType(PivotTable) Then
                                                        Try
                                                            cvReport.SaveSheet(CType(c.Panels(0), PivotTable))

                                                            ' For the strip that is active in its source, open
                                                            ' explorer panes add their own sheets after the
                                                            ' pivot. For example, a visible search explorer with
                                                            ' a selection adds four sheets: Default, Expected,
                                                            ' Found and Selected.
                                                            If c Is source.ActiveStrip Then
                                                                If SearchExplorer IsNot Nothing AndAlso SearchExplorer.Visible Then
                                                                    cvReport.SaveSheet(SearchExplorer.DefaultGrid, "Default")
                                                                    cvReport.SaveSheet(SearchExplorer.ExpectedGrid, "Expected")
                                                                    cvReport.SaveSheet(SearchExplorer.FoundGrid, "Found")
                                                                    If SearchExplorer.HasSelection Then
                                                                        cvReport.SaveSheet(SearchExplorer.SelectedGrid, "Selected")
                                                                    End If
                                                                End If
                                                                If DistributionExplorer IsNot Nothing AndAlso DistributionExplorer.Visible Then
                                                                    cvReport.SaveSheet(DistributionExplorer.RangesGrid, "Ranges")
                                                                    cvReport.SaveSheet(DistributionExplorer.RangeDataGrid, "Range data")
                                                                End If
                                                            End If
                                                        Catch ex As Exception
                                                            ' A failure here is shown to the user but does not
                                                            ' stop the loop, so later strips are still exported.
                                                            MessageBox.Show(ex.ToString, ApplicationName,
                                                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        End Try
                                                    Else
                                                        ' Other IQuery panels are saved only when they are a
                                                        ' C1FlexGrid, each under the name "Sheet ", and any
                                                        ' failure is ignored without a message.
                                                        Try
                                                            Dim grid As C1FlexGrid = TryCast(c.Panels(0), C1FlexGrid)
                                                            If grid IsNot Nothing Then
                                                                cvReport.SaveSheet(grid, "Sheet ")
                                                            End If
                                                        Catch ex As Exception
                                                        End Try
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                        ' The file is saved only when at least one sheet was added; otherwise the
                        ' user is warned and an empty string is returned.
                        If cvReport.Sheets.Count > 0 Then
                            cvReport.Save(excelMailFile)
                            Return excelMailFile
                        Else
                            MessageBox.Show("The Excel book does not have any sheets to save.", ApplicationName,
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return String.Empty
                        End If
                    End With
                End If
            End If
            Return String.Empty
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

End Class
