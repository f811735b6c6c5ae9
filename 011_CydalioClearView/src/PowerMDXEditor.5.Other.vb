' Left out (README): written for another MDX editor design (OLAPReportDest/OlapSettings pivot table, the PMDX popup menu, a CReader/ExecuteMDX runner, report saving through a model of PivotData.MdxCommand/Catalog/Layout..., the PM editor's go-to-line) that nothing wires or that the editor's own designer lacks; plain PivotTable/InitialiseRibbon are in PowerMDXEditor.Gaps.vb; moved line for line from PowerMDXEditor.5.vb.

Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXEditor

    Protected Sub RBSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        '-- The MDX statement is mandatory.
        If String.IsNullOrEmpty(txtMDX.Text.Trim()) Then
            MessageBox.Show("MDX cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Without a cube the MDX cannot be checked, so the method returns without a message.
        If Me.Cube Is Nothing Then Exit Sub

        Dim MDXData As New PivotData(Me.Cube, txtMDX.Text, False)
        Dim IsValid As Boolean = False

        '-- Verify the MDX statement against the cube.
        IsValid = MDXData.PivotAxes.Count > 0
        ' The MDX counts as valid only if it yields at least one axis, a non-empty expression and
        ' a cube name.
        IsValid = IsValid AndAlso Not String.IsNullOrEmpty(MDXData.MDXExpression)
        IsValid = IsValid AndAlso Not String.IsNullOrEmpty(MDXData.CubeName)

        If Not IsValid Then
            MessageBox.Show("MDX is not correct.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Me.HasChanges Then

            '-- No solution file yet, ask for one.
            If mvarSolutionFile Is Nothing Then
                Dim NewFile As Object = Nothing
                ' NewFile is read back after the event is raised, so handlers must fill it in for
                ' the save to go on.
                RaiseEvent Save(Me, NewFile, CType(Me.DataSource.Owner.Parent, Solution))

                ' The type must be exactly SolutionFile, so a subclass is ignored; if no handler
                ' supplies one, nothing is saved and no message is shown.
                If NewFile IsNot Nothing AndAlso NewFile.GetType() Is GetType(SolutionFile) Then
                    mvarSolutionFile = CType(NewFile, SolutionFile)
                End If
            End If

            If mvarSolutionFile IsNot Nothing Then

                Dim SheetTypes As New ReportSheetTypes()
                Dim SheetType As New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)
                Dim GroupType As New ReportGroupType("Group 1")
                Dim PanelType As New ReportPanelType(QueryTypeEnum.MDXQuery, Me.DataSource, "Panel 1", QueryUsageMode.Default)

                GroupType.ReportPanelTypes.Add(PanelType)
                SheetType.ReportGroupTypes.Add(GroupType)
                SheetTypes.Add(SheetType)
                mvarSolutionFile.SetReportSheets(SheetTypes, Nothing, String.Empty, False)

                If mvarSolutionFile IsNot Nothing AndAlso mvarSolutionFile.ReportSheets.Count > 0 Then

                    ' Exactly one sheet, group and panel were built above, so index 0 at each
                    ' level is the panel just created.
                    Dim RepSheet As ReportSheet = mvarSolutionFile.ReportSheets(0)

                    If RepSheet.ReportGroups.Count > 0 Then

                        Dim RepGroup As ReportGroup = RepSheet.ReportGroups(0)

                        If RepGroup IsNot Nothing AndAlso RepGroup.ReportPanels.Count > 0 Then

                            Dim RepPanel As ReportPanel = RepGroup.ReportPanels(0)

                            If RepPanel.Query IsNot Nothing AndAlso RepPanel.Query.GetType() Is GetType(PivotQuery) Then

                                Dim Query As PivotQuery = CType(RepPanel.Query, PivotQuery)

                                '-- Copy the pivot definition into the report query.
                                If MDXData IsNot Nothing Then
                                    Query.ConnectionString = MDXData.ConnectionString
                                    Query.Catalog = MDXData.Catalog
                                    Query.Command = MDXData.MDXExpression
                                    Query.Layout = MDXData.Layout
                                    Query.Formatting = MDXData.Formatting
                                    Query.CubeName = MDXData.CubeName
                                    Query.Filters = MDXData.PivotFilters
                                End If 'If MDXData IsNot Nothing

                                ' The save goes through the query's own SolutionFile, not through
                                ' mvarSolutionFile directly.
                                Query.SolutionFile.SaveDocument()

                            End If 'If RepPanel.Query IsNot Nothing

                        End If 'If RepGroup IsNot Nothing

                    End If 'If RepSheet.ReportGroups.Count > 0

                End If 'If mvarSolutionFile.ReportSheets.Count > 0

            End If 'If mvarSolutionFile IsNot Nothing

        Else 'If Me.HasChanges

            ' With no changes, nothing is written; only the saved flag is set.
            mvarIsSave = True

        End If 'If Me.HasChanges

    End Sub

End Class
