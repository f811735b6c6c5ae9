' Left out (README): written for another MDX editor design (OLAPReportDest/OlapSettings pivot table, the PMDX popup menu, a CReader/ExecuteMDX runner, report saving through a model of PivotData.MdxCommand/Catalog/Layout..., the PM editor's go-to-line) that nothing wires or that the editor's own designer lacks; plain PivotTable/InitialiseRibbon are in PowerMDXEditor.Gaps.vb; moved line for line from PowerMDXEditor.4.vb.

Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Partial Public Class PowerMDXEditor

    ''' <summary>
    ''' The table is built once and cached in mvarPivotTable; later reads return the cached object.
    ''' When both PivotData and PivotLayout are set, OLAPReportDest builds the table from them;
    ''' otherwise it builds a default one.
    ''' </summary>
    Public Overridable ReadOnly Property PivotTable() As PivotTable Implements IPivotTableEvents.PivotTable
        Get
            If mvarPivotTable Is Nothing Then
                If Me.PivotData IsNot Nothing AndAlso Me.PivotLayout IsNot Nothing Then
                    mvarPivotTable = OLAPReportDest.GetPivotTable(Me.PivotData, Me.PivotLayout)
                Else
                    mvarPivotTable = OLAPReportDest.GetPivotTable()
                End If

                ' The color schema, connection and total flags from OlapSettings are applied only
                ' when OLAPReportDest actually returned a table.
                If mvarPivotTable IsNot Nothing Then
                    mvarPivotTable.ColorSchema = Me.ColorSchema
                    mvarPivotTable.Connection = Me.Connection
                    mvarPivotTable.ShowGrandTotals = Me.OlapSettings.ShowGrandTotals
                    mvarPivotTable.ShowSubTotals = Me.OlapSettings.ShowSubTotals
                End If

                ' When styles are stored, the table's own styles are cleared and replaced with the
                ' result of Clone on each stored style, in stored order.
                If mvarPivotStyles IsNot Nothing AndAlso mvarPivotStyles.Count > 0 Then
                    mvarPivotTable.PivotStyles.Clear()
                    For Each lPivotStyle As PivotStyle In mvarPivotStyles
                        mvarPivotTable.PivotStyles.Add(lPivotStyle.Clone())
                    Next
                End If
            End If

            ' This can return Nothing. The cache then stays empty, so the next read tries to build
            ' the table again.
            Return mvarPivotTable
        End Get
    End Property

    ''' <summary>
    ''' Saves the current MDX as a report with one sheet, one group and one panel. It validates the
    ''' MDX by parsing it into a PivotData, obtains a SolutionFile through the Save event if none is
    ''' held yet, and has the solution file create the sheets. It then copies the parsed query
    ''' settings into the first panel's PivotQuery. Each failed check ends the method; only the
    ''' first two show a message.
    ''' </summary>
    Private Sub RBSaveAS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lIsValid As Boolean
        Dim lPivotData As PivotData
        Dim lSaveObject As Object
        Dim lReportGroupType As ReportGroupType
        Dim lReportPanelType As ReportPanelType
        Dim lReportSheetType As ReportSheetType
        Dim lReportSheetTypes As ReportSheetTypes
        Dim lReportSheet As ReportSheet
        Dim lReportGroup As ReportGroup
        Dim lReportPanel As ReportPanel
        Dim lPivotQuery As PivotQuery

        ' Trim makes MDX that is only whitespace count as empty, so it is rejected with the same
        ' message.
        If String.IsNullOrEmpty(Trim(Me.CubeDataTable.MdxCommand)) Then
            MessageBox.Show("MDX cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Without a cube the save stops silently, because the MDX cannot be parsed against
        ' anything.
        If Me.Cube Is Nothing Then
            Exit Sub
        End If

        lPivotData = New PivotData(Me.Cube, Me.CubeDataTable.MdxCommand, False)

        lIsValid = False
        ' The MDX counts as correct only when parsing produced at least one row label and a
        ' non-empty MdxCommand and XMLDataSource; the False assigned on the line above is always
        ' overwritten.
        lIsValid = lPivotData.RowLabels.Count > 0 AndAlso Not String.IsNullOrEmpty(lPivotData.MdxCommand) AndAlso Not String.IsNullOrEmpty(lPivotData.XMLDataSource)

        If Not lIsValid Then
            MessageBox.Show("MDX is not correct.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The solution file is requested only once; after a successful request, later saves reuse
        ' mvarSolutionFile.
        If mvarSolutionFile Is Nothing Then
            lSaveObject = Nothing

            RaiseEvent Save(Me, lSaveObject, Me.OLAPReportDest.PivotTable.Solution)

            ' GetType Is checks the exact type, so an object of a type derived from SolutionFile
            ' is not accepted and nothing is saved.
            If lSaveObject IsNot Nothing AndAlso lSaveObject.GetType() Is GetType(SolutionFile) Then
                mvarSolutionFile = CType(lSaveObject, SolutionFile)
            End If
        End If

        ' If the Save event supplied no SolutionFile, the method ends here without a message.
        If mvarSolutionFile IsNot Nothing Then
            lReportSheetTypes = New ReportSheetTypes

            ' The sheet, group and panel names are fixed; every save builds the same single-panel
            ' structure.
            lReportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.AllReportFields)

            lReportGroupType = New ReportGroupType("Group 1")

            lReportPanelType = New ReportPanelType(QueryTypeEnum.Pivot, Me.OLAPReportDest, "Panel 1", QueryUsageMode.Standard)
            lReportGroupType.ReportPanelTypes.Add(lReportPanelType)

            lReportSheetType.ReportGroupTypes.Add(lReportGroupType)

            lReportSheetTypes.Add(lReportSheetType)

            ' After CreateReportSheets, the code walks to the first sheet, its first group and
            ' that group's first panel. Each level is checked for at least one item before it is
            ' indexed.
            mvarSolutionFile.CreateReportSheets(lReportSheetTypes, Nothing, String.Empty, False)

            If mvarSolutionFile IsNot Nothing AndAlso mvarSolutionFile.ReportSheets.Count > 0 Then
                lReportSheet = mvarSolutionFile.ReportSheets(0)
                If lReportSheet.ReportGroups.Count > 0 Then
                    lReportGroup = lReportSheet.ReportGroups(0)
                    If lReportGroup IsNot Nothing AndAlso lReportGroup.ReportPanels.Count > 0 Then
                        lReportPanel = lReportGroup.ReportPanels(0)
                        ' Only a query whose exact type is PivotQuery receives the copied
                        ' settings; any other query type leaves the new panel unchanged.
                        If lReportPanel.PivotQuery IsNot Nothing AndAlso lReportPanel.PivotQuery.GetType() Is GetType(PivotQuery) Then
                            lPivotQuery = CType(lReportPanel.PivotQuery, PivotQuery)

                            If Not lPivotData Is Nothing Then
                                lPivotQuery.CubeName = lPivotData.CubeName
                                lPivotQuery.CatalogName = lPivotData.CatalogName
                                lPivotQuery.MdxCommand = lPivotData.MdxCommand
                                lPivotQuery.SortSetName = lPivotData.SortSetName
                                lPivotQuery.SortSetValue = lPivotData.SortSetValue
                                lPivotQuery.XMLDataSource = lPivotData.XMLDataSource
                                lPivotQuery.NamedSets = lPivotData.NamedSets
                            End If

                            ' The query fields are cleared after the copy, so the saved query
                            ' carries only the settings copied above.
                            lPivotQuery.QueryFields.Clear()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
