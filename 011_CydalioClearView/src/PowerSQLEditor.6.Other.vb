' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSQLEditor.6.vb.

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports PowerPanels.DBServers

Partial Public Class PowerSQLEditor

    ''' <summary>
    ''' Saves the SQL as a one-panel report. Empty SQL is refused. When there is no solution file,
    ''' one is chosen through DialogSave. A sheet, group and panel skeleton is then added to the
    ''' file, and the first panel's query receives the connection string and SQL before the document
    ''' is saved.
    ''' </summary>
    Private Sub OnRBSaveAs(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Trim makes whitespace-only text count as empty, so "   " is refused like "".
        If String.IsNullOrEmpty(Trim(TextBoxSQL.Text)) Then
            MessageBox.Show("SQL Command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If mvarSolutionFile Is Nothing Then
            Dim reportPanel As IPowerPanel = CType(Me.PowerPanels, IPowerPanel)

            Dim dialog As New DialogSave(reportPanel, mvarSolutionFile.Solution)

            Try
                dialog.ShowDialog(Me)

                ' The dialog's SolutionFile replaces the field. It is stored through
                ' UpdateSolutionFile only when it is not Nothing.
                mvarSolutionFile = dialog.SolutionFile

                If Not mvarSolutionFile Is Nothing Then
                    ' save query
                    DirectCast(Me.PowerPanels, Global.PowerPanels.Repositories.PowerPanels).UpdateSolutionFile(mvarSolutionFile)
                End If

            Finally
                ' The dialog is disposed in Finally, so it is released even if ShowDialog or the
                ' update throws.
                If Not dialog Is Nothing Then
                    dialog.Dispose()
                End If
            End Try
        End If

        ' A dialog that gave no solution file ends the save before any sheet is built.
        If mvarSolutionFile Is Nothing Then
            Exit Sub
        End If

        ' Create initial properties for new report sheet
        Dim sheetTypes As New ReportSheetTypes()
        Dim sheetType As New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)
        Dim reportGroupType As New ReportGroupType("Group 1")
        ' The panel is a PowerGrid query titled with the editor's caption. Together with the two
        ' lines above, this gives one sheet holding one group holding one panel.
        Dim reportPanelType As New ReportPanelType(QueryTypeEnum.PowerGrid, Me.Text, "Panel 1", QueryUsageMode.Default)

        reportGroupType.ReportPanelTypes.Add(reportPanelType)
        sheetType.ReportGroupTypes.Add(reportGroupType)
        sheetTypes.Add(sheetType)

        ' The new sheet types are added to the solution file, which is then searched for its first
        ' sheet, group and panel.
        mvarSolutionFile.AddNewReportSheetTypes(sheetTypes, Nothing, String.Empty, False)

        If mvarSolutionFile IsNot Nothing AndAlso mvarSolutionFile.ReportSheets.Count > 0 Then
            Dim sheet As ReportSheet = mvarSolutionFile.ReportSheets(0)

            If sheet.ReportGroups.Count > 0 Then
                Dim group As ReportGroup = sheet.ReportGroups(0)

                If group IsNot Nothing AndAlso group.ReportPanels.Count > 0 Then
                    Dim panel As ReportPanel = group.ReportPanels(0)

                    ' Only a query whose exact type is SqlQuery is filled in; a derived type is
                    ' skipped.
                    If panel.Query IsNot Nothing AndAlso panel.Query.GetType() Is GetType(SqlQuery) Then
                        Dim query As SqlQuery = CType(panel.Query, SqlQuery)

                        ' An empty connection string keeps whatever connection the query already
                        ' has.
                        If Not String.IsNullOrEmpty(Me.ConnectionString) Then
                            query.ConnectionString = Me.ConnectionString
                        End If

                        query.SqlCommand = TextBoxSQL.Text
                        ' The save goes through the query's own SolutionFile. The SQL is taken
                        ' untrimmed from the text box.
                        query.SolutionFile.SaveDocument()
                    End If
                End If
            End If
        End If

    End Sub

End Class
