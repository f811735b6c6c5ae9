' Left out (README): written for another document model (SheetController, ResultsPanel, GetNext, SaveMultiReport, PanelGrouper...: names no part holds); the plain version of the member is in DockMultiReport.Gaps.vb. Moved line for line from DockMultiReport.12.vb.

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.EditorModule
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Report
Imports C1.C1Excel

Partial Public Class DockMultiReport

    ''' <summary>
    ''' Exports preview content to an Excel workbook. With MyShowDialog False it passes
    ''' MySelectedPanel to ExportToExcelDirect and shows no dialog. Otherwise it asks for a file
    ''' name and then exports either only the current panel of CurrentSource (MySelectedPanel True)
    ''' or every panel of every sheet source (False). In both cases the chosen extension sets the
    ''' workbook format, and the saved file is then opened with the shell.
    ''' </summary>
    Public Overrides Sub ExportToExcel(Optional ByVal MySelectedPanel As Boolean = False, Optional ByVal MyShowDialog As Boolean = True)
        If MyShowDialog = False Then
            ExportToExcelDirect(MySelectedPanel)
        Else
            If MySelectedPanel = True Then
                Using mySheet As New Windows.Forms.SaveFileDialog
                    With mySheet
                        .DefaultExt = ".xls"
                        ' Because .xls is listed first it is the preselected type, and DefaultExt
                        ' supplies ".xls" when the typed name has no extension.
                        .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"
                        ' The dialog result is not read; a cancel leaves FileName empty on this
                        ' fresh dialog, so the test below is what stops the export.
                        .ShowDialog(Me)
                        If String.IsNullOrEmpty(.FileName) = False Then
                            ' These checks run only after a name was chosen, so with no source or
                            ' no current panel the user picks a file and nothing is written.
                            If Me.CurrentSource Is Nothing Then Exit Sub
                            Dim myPanels As SmartPanel = CType(Me.CurrentSource.CurrentPanel, SmartPanel)
                            If myPanels Is Nothing Then Exit Sub
                            ' Only the first entry of the panel's PreviewViewList is exported; a
                            ' panel with an empty list writes nothing.
                            If myPanels.PreviewViewList.Count > 0 Then
                                Dim myBook As New CVExcel
                                ' EndsWith here is case-sensitive, so "Book.XLSX" takes the .xls
                                ' path both for CompatibilityMode and for the save format further
                                ' down.
                                If .FileName.EndsWith(".xlsx") Then
                                    myBook.CompatibilityMode = CompatibilityMode.NoLimits
                                End If
                                ' GetInterface looks the interface up by its full name and returns
                                ' Nothing when the view does not implement IQuery, so views
                                ' without IQuery are skipped without a message.
                                Dim myQueryInterface As Type = myPanels.PreviewViewList(0).GetType.GetInterface(GetType(IQuery).ToString)
                                If Not myQueryInterface Is Nothing AndAlso myQueryInterface.IsInterface Then
                                    ' Only types whose immediate base is PivotTable take the pivot
                                    ' path; a plain PivotTable or a deeper subclass falls to the
                                    ' grid branch.
                                    If myPanels.PreviewViewList(0).GetType.BaseType Is GetType(PivotTable) Then
                                        Try

                                            Dim myTable As PivotTable = CType(myPanels.PreviewViewList(0), PivotTable)

                                            ' The pivot goes in through the workbook's own
                                            ' ExportToExcel; the explorer grids below add extra
                                            ' named sheets only while those explorers are visible.
                                            myBook.ExportToExcel(myTable)
                                            If Not Me.ExpectedExplorer Is Nothing AndAlso Me.ExpectedExplorer.Visible Then
                                                ' Each panel is cast with CType, so a panel that is
                                                ' not a C1FlexGrid throws, and the Catch below shows
                                                ' the message and skips both the save and the open.
                                                myBook.SaveSheet(CType(Me.ExpectedExplorer.DefaultPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Default")
                                                myBook.SaveSheet(CType(Me.ExpectedExplorer.ExpectedPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Expected")
                                                myBook.SaveSheet(CType(Me.ExpectedExplorer.FoundPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Found")
                                                ' The "Selected" sheet is written only when
                                                ' AllowEditExpected is set, so a visible
                                                ' ExpectedExplorer gives three or four extra sheets.
                                                If Me.ExpectedExplorer.AllowEditExpected Then
                                                    myBook.SaveSheet(CType(Me.ExpectedExplorer.SelectedPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Selected")
                                                End If
                                            End If
                                            If Not Me.DistributionExplorer Is Nothing AndAlso Me.DistributionExplorer.Visible Then
                                                myBook.SaveSheet(Me.DistributionExplorer.RangesGrid, "Ranges")
                                                myBook.SaveSheet(Me.DistributionExplorer.RangeDataGrid, "Range data")
                                            End If
                                            ' ".xlsx" names are saved as OpenXml to match the
                                            ' NoLimits mode set above; every other name uses the
                                            ' default SaveBook overload.
                                            If .FileName.EndsWith(".xlsx") Then
                                                myBook.SaveBook(.FileName, FileFormat.OpenXml)
                                            Else
                                                myBook.SaveBook(.FileName)
                                            End If
                                            ' Process.Start on a document path opens it in the
                                            ' application the shell associates with its extension;
                                            ' a failure here is reported by the same Catch as a
                                            ' failed save.
                                            System.Diagnostics.Process.Start(.FileName)
                                        Catch myEx As Exception
                                            MessageBox.Show(myEx.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End Try
                                    Else
                                        Try
                                            ' TryCast gives Nothing for a view that is not a grid,
                                            ' so no sheet is added but the book is still saved and
                                            ' opened.
                                            Dim myGrid As C1.Win.C1FlexGrid.C1FlexGrid = TryCast(myPanels.PreviewViewList(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                            If Not myGrid Is Nothing Then
                                                myBook.SaveSheet(myGrid, "Sheet ")
                                            End If
                                            If .FileName.EndsWith(".xlsx") Then
                                                myBook.SaveBook(.FileName, FileFormat.OpenXml)
                                            Else
                                                myBook.SaveBook(.FileName)
                                            End If
                                            ' Unlike the pivot branch, an exception in this Try,
                                            ' including a failed save or open, ends the export
                                            ' without any message.
                                            System.Diagnostics.Process.Start(.FileName)
                                        Catch myEx As Exception
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                    End With
                End Using
            Else
                Using mySheet As New Windows.Forms.SaveFileDialog
                    With mySheet
                        .DefaultExt = ".xls"
                        .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"
                        .ShowDialog(Me)
                        If String.IsNullOrEmpty(.FileName) = False Then
                            ' One workbook collects the sheets of every exported panel across all
                            ' sources, so everything lands in a single file.
                            Dim myBook As New CVExcel
                            If .FileName.EndsWith(".xlsx") Then
                                myBook.CompatibilityMode = CompatibilityMode.NoLimits
                            End If
                            If Me.SheetManager.Sources.Count > 0 Then
                                ' The walk goes sheet source, then each SmartPanelViewer in its
                                ' container's PanelList, then each SmartPanel in that viewer's
                                ' PreviewViewList, then the first view of that SmartPanel.
                                For Each mySource As SheetSource In Me.SheetManager.Sources
                                    If mySource.Container.PanelList Is Nothing = False AndAlso mySource.Container.PanelList.Count > 0 Then
                                        For Each myFP As SmartPanelViewer In mySource.Container.PanelList
                                            If myFP.PreviewViewList Is Nothing = False AndAlso myFP.PreviewViewList.Count > 0 Then
                                                For Each myPanels As SmartPanel In myFP.PreviewViewList
                                                    If myPanels.PreviewViewList.Count > 0 Then
                                                        Dim myQueryInterface As Type = myPanels.PreviewViewList(0).GetType.GetInterface(GetType(IQuery).ToString)
                                                        If Not myQueryInterface Is Nothing AndAlso myQueryInterface.IsInterface Then
                                                            ' The same selection as the single-panel path
                                                            ' applies: IQuery views whose immediate base is
                                                            ' PivotTable are exported as pivots, and the rest
                                                            ' are tried as grids.
                                                            If myPanels.PreviewViewList(0).GetType.BaseType Is GetType(PivotTable) Then
                                                                Try

                                                                    Dim myTable As PivotTable = CType(myPanels.PreviewViewList(0), PivotTable)

                                                                    myBook.ExportToExcel(myTable)
                                                                    ' Explorer sheets are added only next to the panel
                                                                    ' that is its source's current panel, not for every
                                                                    ' pivot in the loop.
                                                                    If myPanels Is mySource.CurrentPanel Then
                                                                        If Not Me.ExpectedExplorer Is Nothing AndAlso Me.ExpectedExplorer.Visible Then
                                                                            myBook.SaveSheet(CType(Me.ExpectedExplorer.DefaultPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Default")
                                                                            myBook.SaveSheet(CType(Me.ExpectedExplorer.ExpectedPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Expected")
                                                                            myBook.SaveSheet(CType(Me.ExpectedExplorer.FoundPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Found")
                                                                            If Me.ExpectedExplorer.AllowEditExpected Then
                                                                                myBook.SaveSheet(CType(Me.ExpectedExplorer.SelectedPanel, C1.Win.C1FlexGrid.C1FlexGrid), "Selected")
                                                                            End If
                                                                        End If
                                                                        If Not Me.DistributionExplorer Is Nothing AndAlso Me.DistributionExplorer.Visible Then
                                                                            myBook.SaveSheet(Me.DistributionExplorer.RangesGrid, "Ranges")
                                                                            myBook.SaveSheet(Me.DistributionExplorer.RangeDataGrid, "Range data")
                                                                        End If
                                                                    End If
                                                                Catch myEx As Exception
                                                                    ' The Try wraps one panel, so a failing pivot shows
                                                                    ' its message and the loop goes on; the panels that
                                                                    ' succeeded are still saved.
                                                                    MessageBox.Show(myEx.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                End Try
                                                            Else
                                                                Try
                                                                    Dim myGrid As C1.Win.C1FlexGrid.C1FlexGrid = TryCast(myPanels.PreviewViewList(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                                                    If Not myGrid Is Nothing Then
                                                                        ' Every exported grid is given the same "Sheet "
                                                                        ' name.
                                                                        myBook.SaveSheet(myGrid, "Sheet ")
                                                                    End If
                                                                Catch myEx As Exception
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

                            ' Example: a document with no sources, or only views that are neither
                            ' pivots nor grids, leaves Sheets.Count at 0, so the user gets a
                            ' message and no file is written.
                            If myBook.Sheets.Count > 0 Then
                                If .FileName.EndsWith(".xlsx") Then
                                    myBook.SaveBook(.FileName, FileFormat.OpenXml)
                                Else
                                    myBook.SaveBook(.FileName)
                                End If
                                ' Here the save and the shell open sit outside any Try, so their
                                ' exceptions reach the caller.
                                System.Diagnostics.Process.Start(.FileName)
                            Else
                                MessageBox.Show("The book does not have any sheets to save.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End With
                End Using
            End If
        End If
    End Sub

End Class
