' Left out (README): written for another document model (SheetController, TabMain pages as SheetSource, SaveMultiReport, PanelGrouper...: names no part holds); the plain version of the member is in DockMultiReport.Gaps.vb.
Imports C1.Report
Imports Cydalio.Win.Connection
Imports System.Net.Mail
Imports Cydalio.ReportingServices.Report
Imports Cydalio.DBServer.DAL
Imports System.Drawing.Printing
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer
Imports Lormetro.Client
Imports Lormetro.Core

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport

#Region " Methods "

    ''' <summary>
    ''' Gets the native file.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNativeMailFile() As String
        ' Any exception thrown in this block is passed on to the caller, so a failure
        ' while building or saving the sheets is not returned as an empty string.
        Try
            ' The name to look up is the local absolute file name of mvarSolutionFile when that
            ' exists and is not empty; otherwise the window text is used, so an unsaved report is
            ' still found by its caption.
            Dim solutionFilename As String = String.Empty
            If mvarSolutionFile IsNot Nothing Then
                solutionFilename = mvarSolutionFile.LocalAbsoluteFileName
            End If
            If String.IsNullOrEmpty(solutionFilename) Then
                solutionFilename = Me.Text
            End If
            Dim solutionFile As Cydalio.Solutions.SolutionFile = Nothing
            Dim solution As Cydalio.Solutions.Solution = Me.Solution
            ' Without a solution there is nothing to look the file up in, so an empty string is
            ' returned before any sheet is built.
            If solution Is Nothing Then Return String.Empty
            ' When no solution file matches the name, the whole save is skipped and control falls
            ' through to the empty-string return at the end.
            solutionFile = solution.GetSolutionByName(solutionFilename)
            If solutionFile IsNot Nothing Then
                Dim changesOccured As Boolean = False
                If Me.TabMain.TabPages.Count > 0 Then
                    Dim newSheets As Cydalio.Solutions.ReportSheetTypes = New Cydalio.Solutions.ReportSheetTypes()
                    ' Every tab page is cast to SheetSource by the For Each, so a page of any
                    ' other type would raise an invalid cast here.
                    For Each sheetSource As SheetSource In Me.TabMain.TabPages
                        'POST: Save the sheet back 
                        Dim newSheet As Cydalio.Solutions.ReportSheetType = New Cydalio.Solutions.ReportSheetType(sheetSource.Text, Me.GetNext)
                        ' The page Tag is stored as the sheet's PanelSheet key; the same Tag is
                        ' compared again after the save to pair each returned sheet with its tab
                        ' page.
                        newSheet.SortOrder = sheetSource.ColumnOrder
                        newSheet.PanelSheet = CStr(sheetSource.Tag)
                        ' Vertical grouping is saved as Rows and Horizontal as Columns; any other
                        ' direction leaves the new sheet's PanelDirection as constructed.
                        Select Case sheetSource.PanelGrouper.PanelDirection
                            Case Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Vertical
                                newSheet.PanelDirection = Cydalio.Solutions.PanelDirection.Rows
                            Case Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Horizontal
                                newSheet.PanelDirection = Cydalio.Solutions.PanelDirection.Columns
                        End Select

                        If sheetSource.PanelGrouper.Panels IsNot Nothing AndAlso sheetSource.PanelGrouper.Panels.Count > 0 Then
                            For Each smartPanelGrouping As Cydalio.Win.Controls.SmartPanelViewer In sheetSource.PanelGrouper.Panels
                                ' Groupers with no smart panels add no ReportGroupType, so the
                                ' saved sheet holds only groups that have panels.
                                If smartPanelGrouping.SmartPanels IsNot Nothing AndAlso smartPanelGrouping.SmartPanels.Count > 0 Then
                                    Dim newGroup As Cydalio.Solutions.ReportGroupType = New Cydalio.Solutions.ReportGroupType(smartPanelGrouping.Name)
                                    newGroup.SortOrder = CInt(smartPanelGrouping.ColumnOrder)

                                    For Each panel As Cydalio.Win.Controls.SmartPanel In smartPanelGrouping.SmartPanels
                                        ' Each panel starts as a WebBrowser query in ReportGroup
                                        ' usage mode, with no query; its type is replaced below by
                                        ' the grid's own QueryType when the first grid implements
                                        ' IQuery.
                                        Dim panelType As Cydalio.Solutions.ReportPanelType = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.WebBrowser, Nothing, panel.Name, Cydalio.Solutions.QueryUsageMode.ReportGroup)
                                        'Set the properties of panel and assign the query of grid to panel
                                        panelType.ValueChoice = panel.Layouts(0).ValueChoice
                                        panelType.Text = panel.PanelName
                                        ' Text is set twice in a row, so the saved text is
                                        ' DisplayCaption.
                                        panelType.Text = panel.DisplayCaption
                                        panelType.SortOrder = CInt(panel.ColumnOrder)
                                        If panel.Grids.Count > 0 Then
                                            ' The IQuery interface is looked up by name on the
                                            ' first grid only; any further grids on the panel are
                                            ' not read.
                                            Dim queryInterface As System.Type = panel.Grids(0).GetType().GetInterface(GetType(Cydalio.Solutions.IQuery).Name)
                                            If queryInterface IsNot Nothing AndAlso queryInterface.IsInterface Then
                                                panelType.Query = CType(panel.Grids(0), Cydalio.Solutions.IQuery).CopyQuery()
                                                'Save Panel Groupings
                                                panelType.PanelGrouping = CType(panel.Grids(0), Cydalio.Solutions.IQuery).CopyGrouping()
                                                panelType.Type = CType(panel.Grids(0), Cydalio.Solutions.IQuery).QueryType
                                            End If
                                        End If
                                        ' A panel with no name takes the saved text as its name,
                                        ' which changes the live control as a side effect of
                                        ' building the save data.
                                        If String.IsNullOrEmpty(panel.Name) Then
                                            panel.Name = panelType.Text
                                        End If

                                        newGroup.ReportPanelTypes.Add(panelType)
                                    Next

                                    newSheet.ReportGroupTypes.Add(newGroup)
                                    ' An unnamed grouper is given the new group's ID so that the
                                    ' name match after the save has a non-empty name to compare.
                                    If String.IsNullOrEmpty(smartPanelGrouping.Name) Then
                                        smartPanelGrouping.Name = newGroup.ID
                                    End If
                                End If
                            Next
                        End If
                        newSheets.Add(newSheet)
                    Next

                    If newSheets.Count > 0 Then
                        ' All sheets are saved together as one multi-report with the current user
                        ' name, user state and load source; a Nothing result or one with no report
                        ' sheets leads to the empty-string return.
                        Dim srf As Cydalio.Solutions.SolutionFile = solutionFile.SaveMultiReport(newSheets, Me.GetUserName, Me.GetUserState(), Me.GetCurrentLoadSource())
                        If srf IsNot Nothing AndAlso srf.ReportSheets.Count > 0 Then
                            For Each reportSheet As Cydalio.Solutions.ReportSheet In srf.ReportSheets
                                If reportSheet.ReportGroups.Count > 0 Then
                                    ' Saved sheets are paired with tab pages by PanelSheet against
                                    ' the page Tag, groups with groupers by name, and panels with
                                    ' live panels by PanelName, all by ordinal string comparison.
                                    For Each sheetSource As SheetSource In Me.TabMain.TabPages
                                        If String.Equals(reportSheet.PanelSheet, CStr(sheetSource.Tag)) Then
                                            For Each reportGroup As Cydalio.Solutions.ReportGroup In reportSheet.ReportGroups
                                                For Each smartPanelGrouping As Cydalio.Win.Controls.SmartPanelViewer In sheetSource.PanelGrouper.Panels
                                                    ' Groupers with an empty name are never matched, so
                                                    ' their panels keep the query signatures they had
                                                    ' before the save.
                                                    If Not String.IsNullOrEmpty(smartPanelGrouping.Name) AndAlso String.Equals(reportGroup.Name, smartPanelGrouping.Name) Then
                                                        For Each reportPanel As Cydalio.Solutions.ReportPanel In reportGroup.ReportPanels
                                                            For Each panel As Cydalio.Win.Controls.SmartPanel In smartPanelGrouping.SmartPanels
                                                                ' A panel with an empty PanelName never matches, so
                                                                ' its grid is not updated with a signature from the
                                                                ' save.
                                                                Dim panelMatches As Boolean = Not String.IsNullOrEmpty(panel.PanelName) AndAlso String.Equals(reportPanel.PanelName, panel.PanelName)
                                                                If panelMatches Then
                                                                    If panel.Grids.Count > 0 AndAlso reportPanel.Query IsNot Nothing Then
                                                                        Dim typeCheck As System.Type = panel.Grids(0).GetType().GetInterface(GetType(Cydalio.Solutions.IQuery).Name)
                                                                        If typeCheck IsNot Nothing AndAlso typeCheck.IsInterface Then
                                                                            ' The live grid takes the signature of the query as
                                                                            ' saved, so later comparisons see it as matching the
                                                                            ' stored report; True is passed as the second
                                                                            ' argument.
                                                                            CType(panel.Grids(0), Cydalio.Solutions.IQuery).SetQuerySignature(reportPanel.Query.QuerySignature, True)
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next
                                                        Next
                                                        ' Once a grouper matches the group, the remaining
                                                        ' groupers are not checked for that group, so only
                                                        ' the first grouper with that name is updated.
                                                        Exit For
                                                    End If
                                                Next

                                            Next
                                        End If
                                    Next

                                End If
                            Next

                            ' The native file of the saved solution file is returned even when
                            ' none of its sheets had groups to pair with the tab pages.
                            Return srf.GetNativeFile()
                        End If
                    End If
                End If


            End If
        Catch ex As Exception
            ' Throw with no argument passes on the exception with its original stack trace.
            Throw
        End Try
        ' Reached when the solution file is not found, there are no tab pages, or the save returns
        ' Nothing or a file with no report sheets.
        Return String.Empty
    End Function

#End Region


End Class
