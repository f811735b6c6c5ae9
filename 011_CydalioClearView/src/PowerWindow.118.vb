' Left out (README): a handler of another window's Home tab that nothing wires (no AddHandler, Handles or building caller reaches it), resting on names of another design.
Imports C1.Win.C1Command

Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Events"

    ''' <summary>
    ''' Runs the Home-tab ribbon commands by testing which ribbon item raised the click; a Nothing
    ''' sender does nothing. Several cases accept two or three items, such as a button and its
    ''' "_New" or menu twin, so they all run the same action. Most cases fetch CurrentDocument,
    ''' CurrentSheet or CurrentPanel again on each click and return quietly when it is Nothing, so a
    ''' click with no open document, sheet or panel has no effect.
    ''' </summary>
    Private Sub TabHomeRibbonItemsEvent(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Return
        End If

        ' Select Case True runs only the first Case whose expression is True. Each Case is a
        ' reference comparison (Is) against a ribbon item field, so a sender that matches no item
        ' falls through and nothing happens.
        Select Case True
            Case MySender Is RibbonItem_Home_New_Dashboard OrElse MySender Is RibbonItem_Home_New_Dashboard_New
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim myDashboardResults As Cydalio.Solutions.ReportSheetTypes

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                ' Asks for the report sheet types of the current solution under the default
                ' dashboard layout. Only the first entry is added, and an empty result adds no
                ' sheet.
                myDashboardResults = PPCommonRoutines.GetReportSheetTypes(Cydalio.Win.OLAP.Source.CVDashboardLayoutEnum.Default, myDocument.CurrentSolution)

                If myDashboardResults.Count > 0 Then
                    myDocument.AddReportSheet(myDashboardResults(0), True)
                End If

            Case MySender Is RibbonItem_Home_New_OLAP_Grid OrElse MySender Is RibbonItem_Home_New_OLAP_Grid_New
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                ' The OLAP grid, chart and SQL cases all follow the same pattern: with a current
                ' document, the matching Add call creates the new sheet, and without one the click
                ' ends.
                If myDocument Is Nothing Then
                    Return
                End If

                myDocument.AddOlapSheet()

            Case MySender Is RibbonItem_Home_New_Chart
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                myDocument.AddChartSheet()

            Case MySender Is RibbonItem_Home_New_SQL
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                myDocument.AddSQLSheet()

            Case MySender Is RibbonItem_Home_Sheet_Refresh
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                ' Refresh, clear, print, preview and export act only on CurrentSheet and are
                ' skipped when no sheet is current; Nothing is passed as the first argument of
                ' each of these calls.
                If mySheet IsNot Nothing Then
                    mySheet.Refresh()
                End If

            Case MySender Is RibbonItem_Home_Sheet_Clear
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                If mySheet IsNot Nothing Then
                    mySheet.ClearSheet()
                End If

            Case MySender Is RibbonItem_Home_Sheet_Print
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                If mySheet IsNot Nothing Then
                    mySheet.Print(Nothing)
                End If

            Case MySender Is RibbonItem_Home_Sheet_PrintPreview
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                If mySheet IsNot Nothing Then
                    mySheet.PrintPreview(Nothing, True)
                End If

            Case MySender Is RibbonItem_Home_Sheet_Export
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                If mySheet IsNot Nothing Then
                    mySheet.ExportToExcel(Nothing)
                End If

            Case MySender Is RibbonItem_Home_Delete_Sheet OrElse MySender Is RibbonItem_Home_Delete_Sheet_New
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                myDocument.DeleteSheet()

            Case MySender Is RibbonItem_Home_Panel_Properties
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim myPanel As Cydalio.Win.Controls.SmartPanel

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                myPanel = CurrentPanel

                If myPanel Is Nothing Then
                    Return
                End If

                ' Properties are raised for the panel's first child control, so a panel with no
                ' child controls returns here and Controls(0) is never read from an empty
                ' collection.
                If myPanel.Controls.Count = 0 Then
                    Return
                End If

                ' Raising ShowPanelProperties through the document leaves showing the properties
                ' to whatever handles that document event.
                myDocument.OnRaiseCurrentEvent(Cydalio.Win.OLAP.Source.CVDocumentEvents.ShowPanelProperties, myPanel.Controls(0))

            Case MySender Is RibbonItem_Home_New_Report
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                ' Any exception while building the new report tab is caught and dropped, so the
                ' click just ends without a new tab.
                Try
                    Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet
                    Dim myReportSheetType As Cydalio.Solutions.ReportSheetType
                    Dim myReportSheetTypes As Cydalio.Solutions.ReportSheetTypes
                    Dim myDockMultiReport As DockMultiReport

                    ' DirectCast throws unless the document's current sheet is a CVReportSheet or
                    ' Nothing, and that exception ends in the empty Catch below. A Nothing sheet
                    ' skips the rest.
                    mySheet = DirectCast(myDocument.CurrentSheet, Cydalio.Win.OLAP.Source.CVReportSheet)

                    If mySheet IsNot Nothing Then
                        myReportSheetType = mySheet.ReportSheetType

                        If myReportSheetType IsNot Nothing Then
                            ' The current sheet's single report type is wrapped in a new one-item
                            ' collection, so the DockMultiReport starts from that type. A sheet
                            ' with no report type adds no tab.
                            myReportSheetTypes = New Cydalio.Solutions.ReportSheetTypes()
                            myReportSheetTypes.Add(myReportSheetType)

                            ' IsDocumentChanged is True only while the tab is added to
                            ' DockingTabFill and selected. It goes back to False before Initialize
                            ' runs, so code reached during those two steps reads True and code
                            ' reached from Initialize reads False.
                            IsDocumentChanged = True

                            myDockMultiReport = New DockMultiReport(Me, myReportSheetTypes)
                            myDockMultiReport.Text = "New Report"

                            DockingTabFill.Controls.Add(myDockMultiReport)
                            DockingTabFill.SelectedTab = myDockMultiReport

                            IsDocumentChanged = False

                            myDockMultiReport.Initialize()
                        End If
                    End If
                Catch ex As Exception
                End Try

            Case MySender Is RibbonItem_Home_Show_Filters
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                ' The toggle's Pressed state after the click is passed straight through, so a
                ' pressed button and a released one send opposite values.
                myDocument.ShowFilters(RibbonItem_Home_Show_Filters.Pressed)

            Case MySender Is RibbonItem_Home_Sheet_Duplicate OrElse MySender Is RibbonItem_Home_Sheet_Duplicate_New
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                myDocument.DuplicateSheet()

            Case MySender Is RibbonItem_Home_Sheet_Reset
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                mySheet = CurrentSheet

                ' Reset needs only a current sheet. Refresh All below needs both a current sheet
                ' and a current panel and passes False as its second argument.
                If mySheet Is Nothing Then
                    Return
                End If

                mySheet.ResetLayout()

            Case MySender Is RibbonItem_Home_Refresh_All
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet
                Dim myPanel As Cydalio.Win.Controls.SmartPanel

                mySheet = CurrentSheet

                If mySheet Is Nothing Then
                    Return
                End If

                myPanel = CurrentPanel

                If myPanel Is Nothing Then
                    Return
                End If

                mySheet.RefreshAll(myPanel, False)

            Case MySender Is RibbonItem_Home_Document
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument

                myDocument = CurrentDocument

            Case MySender Is RibbonItem_Home_Rename_Title OrElse MySender Is RibbonItem_Home_Rename_Sheet OrElse MySender Is RibbonItem_Home_Rename_Title_Menu
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim myOldName As String
                Dim myNewName As String

                ' mvarFirstPass is tested before anything else, so while it is True all three
                ' rename items return without opening the dialog.
                If mvarFirstPass Then
                    Return
                End If

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                ' Both names start empty, so when the dialog is not confirmed myNewName stays
                ' empty and the check after the dialog writes nothing.
                myOldName = String.Empty
                myNewName = String.Empty

                ' A title rename reads the caption of the first title in the current sheet's
                ' layout, and a sheet rename reads the sheet's Text. The same sender test picks
                ' the target again when the new name is written.
                If MySender Is RibbonItem_Home_Rename_Title OrElse MySender Is RibbonItem_Home_Rename_Title_Menu Then
                    myOldName = myDocument.CurrentSheet.Layout.Titles(0).Caption
                ElseIf MySender Is RibbonItem_Home_Rename_Sheet Then
                    myOldName = myDocument.CurrentSheet.Text
                End If

                ' Using disposes the dialog once it closes. NewName is read only when DialogOk is
                ' True.
                Using myDialog As New DialogRename(LocalizationResources, myOldName, Nothing)
                    myDialog.ShowDialog(Me)

                    If myDialog.DialogOk Then
                        myNewName = myDialog.NewName
                    End If
                End Using

                ' Errors while writing the new caption or sheet text are caught and dropped.
                Try
                    ' A change is written only when the new name is not empty and differs from the
                    ' old one. String.Equals compares ordinally and case-sensitively, so "Sales"
                    ' to "sales" counts as a change, while an unchanged name writes nothing.
                    If Not String.IsNullOrEmpty(myNewName) AndAlso Not String.Equals(myNewName, myOldName) Then
                        If MySender Is RibbonItem_Home_Rename_Title OrElse MySender Is RibbonItem_Home_Rename_Title_Menu Then
                            myDocument.CurrentSheet.Layout.Titles(0).Caption = myNewName
                        ElseIf MySender Is RibbonItem_Home_Rename_Sheet Then
                            myDocument.CurrentSheet.Text = myNewName
                        End If
                    End If
                Catch ex As Exception
                End Try

            Case MySender Is RibbonItem_Home_Save_As
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim mySolutionFile As Cydalio.Solutions.SolutionFile

                myDocument = CurrentDocument

                If myDocument Is Nothing Then
                    Return
                End If

                Using myDialog As New DialogSave(PowerPanel, myDocument.CurrentSolution)
                    ' The save dialog starts at the document's existing file name when the
                    ' document already has a solution file.
                    If myDocument.SolutionFile IsNot Nothing Then
                        myDialog.SaveFileDialog.FileName = myDocument.SolutionFile.FileName
                    End If

                    myDialog.ShowDialog(Me)

                    ' The dialog's SolutionFile drives the rest: when it is Nothing nothing is
                    ' saved. Otherwise the document saves first, then OnRenameSolutionFile
                    ' receives the file, and last the file is added to PowerPanel's recent files.
                    mySolutionFile = myDialog.SolutionFile

                    If mySolutionFile IsNot Nothing Then
                        myDocument.Save(mySolutionFile)

                        OnRenameSolutionFile(mySolutionFile)

                        PowerPanel.RecentFiles.Add(mySolutionFile)
                    End If
                End Using

            Case MySender Is RibbonItem_Home_Close
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim mySaveChanges As Boolean

                ' The second argument to Close is True only while PowerPanel is not already
                ' closing. The first argument is always False.
                mySaveChanges = Not PowerPanel.IsClosing

                myDocument = CurrentDocument

                If myDocument IsNot Nothing Then
                    myDocument.Close(False, mySaveChanges)
                End If

            Case MySender Is RibbonItem_Home_Copy_Panel
                Dim myPanel As Cydalio.Win.Controls.SmartPanel

                myPanel = CurrentPanel

                If myPanel Is Nothing Then
                    Return
                End If

                ' Copy stores only the panel's ID in a PPCopyPanel on the Copy Panel item's Tag,
                ' with Nothing as its second argument. At paste time the panel is found again by
                ' that ID.
                RibbonItem_Home_Copy_Panel.Tag = New PPCopyPanel(myPanel.PanelID, Nothing)

                ' The paste items are enabled again after every copy. Each paste item is enabled
                ' when its copy Tag is set and its presence check passes, and Paste is enabled if
                ' either one is. For example, after only a panel copy, Paste Panel Members stays
                ' disabled, and Paste follows Paste Panel.
                RibbonItem_Home_Paste_Panel.Enabled = RibbonItem_Home_Copy_Panel.Tag IsNot Nothing AndAlso IsCopyPanelPresent()
                RibbonItem_Home_Paste_Panel_Members.Enabled = RibbonItem_Home_Copy_Panel_Members.Tag IsNot Nothing AndAlso IsCopyPanelMembersPresent()
                RibbonItem_Home_Paste.Enabled = RibbonItem_Home_Paste_Panel.Enabled OrElse RibbonItem_Home_Paste_Panel_Members.Enabled

            Case MySender Is RibbonItem_Home_Copy_Panel_Members
                Dim myPanel As Cydalio.Win.Controls.SmartPanel
                Dim myPivotTable As Cydalio.Win.OLAP.PivotTable
                Dim myParserBuilder As Cydalio.OlapParser.ParserBuilder

                myPanel = CurrentPanel

                If myPanel Is Nothing Then
                    Return
                End If

                myPivotTable = Me.PivotTable

                If myPivotTable Is Nothing Then
                    Return
                End If

                ' Copying members needs a current panel, a PivotTable and its ParserBuilder, and
                ' returns at the first one that is Nothing.
                myParserBuilder = myPivotTable.ParserBuilder

                If myParserBuilder Is Nothing Then
                    Return
                End If

                ' The builder is built from the pivot table's current query before it is stored in
                ' the PPCopyPanel on the Copy Panel Members Tag.
                myParserBuilder.Build(myPivotTable.Query)

                RibbonItem_Home_Copy_Panel_Members.Tag = New PPCopyPanel(myPanel.PanelID, myParserBuilder)

                RibbonItem_Home_Paste_Panel.Enabled = RibbonItem_Home_Copy_Panel.Tag IsNot Nothing AndAlso IsCopyPanelPresent()
                RibbonItem_Home_Paste_Panel_Members.Enabled = RibbonItem_Home_Copy_Panel_Members.Tag IsNot Nothing AndAlso IsCopyPanelMembersPresent()
                RibbonItem_Home_Paste.Enabled = RibbonItem_Home_Paste_Panel.Enabled OrElse RibbonItem_Home_Paste_Panel_Members.Enabled

            Case MySender Is RibbonItem_Home_Paste_Panel
                Dim myInterfaceType As System.Type
                Dim myTabDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                If RibbonItem_Home_Copy_Panel.Tag Is Nothing Then
                    Return
                End If

                ' The exact-type test rejects a Tag of any other type, including a class derived
                ' from PPCopyPanel, so the DirectCast below only ever sees a PPCopyPanel.
                If Not RibbonItem_Home_Copy_Panel.Tag.GetType() Is GetType(PPCopyPanel) Then
                    Return
                End If

                Dim myCopyPanel As PPCopyPanel = Nothing

                myCopyPanel = DirectCast(RibbonItem_Home_Copy_Panel.Tag, PPCopyPanel)

                If myCopyPanel Is Nothing Then
                    Return
                End If

                If String.IsNullOrEmpty(myCopyPanel.PanelID) Then
                    Return
                End If

                Dim mySourcePanel As Cydalio.Win.Controls.SmartPanel = Nothing

                ' Every docking tab page that implements IBaseDocument is searched, with the
                ' interface found by its full name through reflection, for a panel with the copied
                ' ID. The first tab that returns the panel ends the search, so the source may be
                ' in a document other than the current one.
                If DockingTabFill.TabPages.Count > 0 Then
                    For Each myTabPage As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                        myInterfaceType = myTabPage.GetType().GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)

                        If myInterfaceType IsNot Nothing AndAlso myInterfaceType.IsInterface Then
                            myTabDocument = CType(myTabPage, Cydalio.Win.OLAP.Source.IBaseDocument)

                            If myTabDocument.IsPanelPresent(myCopyPanel.PanelID) Then
                                mySourcePanel = myTabDocument.GetPanelByID(myCopyPanel.PanelID)

                                If mySourcePanel IsNot Nothing Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If

                If mySourcePanel Is Nothing Then
                    Return
                End If

                ' A source panel with no child controls is not pasted, even when it is found.
                If mySourcePanel.Controls.Count <= 0 Then
                    Return
                End If

                mySheet = CurrentSheet

                If mySheet Is Nothing Then
                    Return
                End If

                ' The source panel found in the search is passed to the current sheet's
                ' PastePanel.
                mySheet.PastePanel(mySourcePanel)

            Case MySender Is RibbonItem_Home_Paste_Panel_Members
                Dim myInterfaceType As System.Type
                Dim myTabDocument As Cydalio.Win.OLAP.Source.IBaseDocument
                Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet

                If RibbonItem_Home_Copy_Panel_Members.Tag Is Nothing Then
                    Return
                End If

                If Not RibbonItem_Home_Copy_Panel_Members.Tag.GetType() Is GetType(PPCopyPanel) Then
                    Return
                End If

                Dim myCopyPanel As PPCopyPanel = Nothing

                myCopyPanel = DirectCast(RibbonItem_Home_Copy_Panel_Members.Tag, PPCopyPanel)

                If myCopyPanel Is Nothing Then
                    Return
                End If

                If String.IsNullOrEmpty(myCopyPanel.PanelID) Then
                    Return
                End If

                ' A members paste also needs the copy's Tag to be exactly a ParserBuilder, which
                ' only the Copy Panel Members case stores there. A Tag of Nothing or of another
                ' type returns.
                If myCopyPanel.Tag Is Nothing Then
                    Return
                End If

                If Not myCopyPanel.Tag.GetType() Is GetType(Cydalio.OlapParser.ParserBuilder) Then
                    Return
                End If

                Dim mySourcePanel As Cydalio.Win.Controls.SmartPanel = Nothing

                ' This is the same search as Paste Panel. The source panel must still be open in
                ' some document and have child controls, even though the panel itself is not what
                ' gets pasted.
                If DockingTabFill.TabPages.Count > 0 Then
                    For Each myTabPage As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                        myInterfaceType = myTabPage.GetType().GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)

                        If myInterfaceType IsNot Nothing AndAlso myInterfaceType.IsInterface Then
                            myTabDocument = CType(myTabPage, Cydalio.Win.OLAP.Source.IBaseDocument)

                            If myTabDocument.IsPanelPresent(myCopyPanel.PanelID) Then
                                mySourcePanel = myTabDocument.GetPanelByID(myCopyPanel.PanelID)

                                If mySourcePanel IsNot Nothing Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If

                If mySourcePanel Is Nothing Then
                    Return
                End If

                If mySourcePanel.Controls.Count <= 0 Then
                    Return
                End If

                mySheet = CurrentSheet

                If mySheet Is Nothing Then
                    Return
                End If

                ' The stored ParserBuilder, not the source panel, is passed to PastePanel here, so
                ' the paste uses the members that were built at copy time.
                mySheet.PastePanel(myCopyPanel.Tag)
        End Select

    End Sub

#End Region

End Class
