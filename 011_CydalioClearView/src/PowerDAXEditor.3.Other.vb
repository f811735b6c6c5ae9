' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerDAXEditor.3.vb.

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports Cydalio.Common.Licensing
Imports Cydalio.Common.ColorSchema
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerDAXEditor

    ''' <summary>
    ''' Saves the editor's DAX text into a solution file. DialogSave asks for a file only when none
    ''' is held yet. A one-sheet, one-group, one-panel DAX layout is then added to the file, and the
    ''' command is written into the first panel's query and saved. Unlike OnRBSave, it checks
    ''' neither IsModified nor Panel.
    ''' </summary>
    Private Sub OnRBSaveAs(ByVal sender As Object, ByVal e As EventArgs)

        Dim ReportSheet As ReportSheet
        Dim ReportGroup As ReportGroup
        Dim ReportPanel As ReportPanel
        Dim DAXQuery As DAXQuery

        Dim ReportGroupType As ReportGroupType
        Dim ReportPanelType As ReportPanelType
        Dim ReportSheetType As ReportSheetType
        Dim ReportSheetTypes As ReportSheetTypes

        Dim Panel As IPowerPanel
        Dim DialogSave As DialogSave

        ' Trim makes text that holds only spaces count as empty, so nothing is saved and no dialog
        ' is shown.
        If String.IsNullOrEmpty(Trim(Me.DAXEditor.Text)) Then
            MessageBox.Show("DAX command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' mvarSolutionFile persists across calls, so the dialog appears only until a file has been
        ' chosen, and later calls reuse that file.
        If mvarSolutionFile Is Nothing Then

            Panel = CType(Me.MainPanel, IPowerPanel)
            DialogSave = New DialogSave(Panel, Me.PowerPanel.SolutionExplorer.Solution)

            Try

                DialogSave.ShowDialog(Me)

                ' A cancelled dialog leaves SolutionFile as Nothing, which skips the whole save
                ' below.
                mvarSolutionFile = DialogSave.SolutionFile

                If Not mvarSolutionFile Is Nothing Then Me.MainPanel.SolutionExplorer.Solution = mvarSolutionFile

            Finally

                ' Finally disposes of the dialog even when ShowDialog or the solution assignment
                ' throws.
                If Not DialogSave Is Nothing Then DialogSave.Dispose()

            End Try

        End If

        If Not mvarSolutionFile Is Nothing Then

            ReportSheetTypes = New ReportSheetTypes
            ' The layout matches the single-group, single-panel case of
            ' PPCommonRoutines.GetReportSheetTypes. Here, though, the panel's query type is
            ' DAXQuery and the panel is tied to Me.PowerPanel, which is the query type the check
            ' further down looks for.
            ReportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)
            ReportGroupType = New ReportGroupType("Group 1")
            ReportPanelType = New ReportPanelType(QueryTypeEnum.DAXQuery, Me.PowerPanel, "Panel 1", QueryUsageMode.Normal)
            ReportGroupType.ReportPanelTypes.Add(ReportPanelType)
            ReportSheetType.ReportGroupTypes.Add(ReportGroupType)
            ReportSheetTypes.Add(ReportSheetType)
            mvarSolutionFile.AddReportSheets(ReportSheetTypes, Nothing, String.Empty, False)

            ' The walk goes to sheet 0, group 0 and panel 0 of the file. Each level is checked for
            ' content, so an empty collection ends the save without an error.
            If mvarSolutionFile IsNot Nothing AndAlso mvarSolutionFile.ReportSheets.Count > 0 Then
                ReportSheet = mvarSolutionFile.ReportSheets(0)
                If ReportSheet.ReportGroups.Count > 0 Then
                    ReportGroup = ReportSheet.ReportGroups(0)
                    If ReportGroup IsNot Nothing AndAlso ReportGroup.ReportPanels.Count > 0 Then
                        ReportPanel = ReportGroup.ReportPanels(0)
                        ' GetType Is compares the exact type, so a query whose class derives from
                        ' DAXQuery is not written.
                        If ReportPanel.Query IsNot Nothing AndAlso ReportPanel.Query.GetType Is GetType(DAXQuery) Then
                            DAXQuery = CType(ReportPanel.Query, DAXQuery)
                            DAXQuery.DAXCommand = Me.DAXEditor.Text
                            ' The document is saved through the query's own SolutionFile
                            ' reference, not through mvarSolutionFile.
                            DAXQuery.SolutionFile.SaveDocument()
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Save differs from Save As in two ways: it needs Panel, and it writes only when IsModified is
    ''' set. An unmodified editor only sets mvarIsSave.
    ''' </summary>
    Private Sub OnRBSave(ByVal sender As Object, ByVal e As EventArgs)

        Dim ReportSheet As ReportSheet
        Dim ReportGroup As ReportGroup
        Dim ReportPanel As ReportPanel
        Dim DAXQuery As DAXQuery

        Dim ReportGroupType As ReportGroupType
        Dim ReportPanelType As ReportPanelType
        Dim ReportSheetType As ReportSheetType
        Dim ReportSheetTypes As ReportSheetTypes

        Dim Panel As IPowerPanel
        Dim DialogSave As DialogSave

        If String.IsNullOrEmpty(Trim(Me.DAXEditor.Text)) Then
            MessageBox.Show("DAX command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' With no panel attached, the command is left unsaved even after the emptiness check has
        ' passed.
        If Me.Panel Is Nothing Then Exit Sub

        If Me.IsModified Then

            If mvarSolutionFile Is Nothing Then

                Panel = CType(Me.MainPanel, IPowerPanel)
                DialogSave = New DialogSave(Panel, Me.PowerPanel.SolutionExplorer.Solution)

                Try

                    DialogSave.ShowDialog(Me)

                    mvarSolutionFile = DialogSave.SolutionFile

                    If Not mvarSolutionFile Is Nothing Then Me.MainPanel.SolutionExplorer.Solution = mvarSolutionFile

                Finally

                    If Not DialogSave Is Nothing Then DialogSave.Dispose()

                End Try

            End If

            If Not mvarSolutionFile Is Nothing Then

                ReportSheetTypes = New ReportSheetTypes
                ReportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)
                ReportGroupType = New ReportGroupType("Group 1")
                ReportPanelType = New ReportPanelType(QueryTypeEnum.DAXQuery, Me.PowerPanel, "Panel 1", QueryUsageMode.Normal)
                ReportGroupType.ReportPanelTypes.Add(ReportPanelType)
                ReportSheetType.ReportGroupTypes.Add(ReportGroupType)
                ReportSheetTypes.Add(ReportSheetType)
                mvarSolutionFile.AddReportSheets(ReportSheetTypes, Nothing, String.Empty, False)

                If mvarSolutionFile IsNot Nothing AndAlso mvarSolutionFile.ReportSheets.Count > 0 Then
                    ReportSheet = mvarSolutionFile.ReportSheets(0)
                    If ReportSheet.ReportGroups.Count > 0 Then
                        ReportGroup = ReportSheet.ReportGroups(0)
                        If ReportGroup IsNot Nothing AndAlso ReportGroup.ReportPanels.Count > 0 Then
                            ReportPanel = ReportGroup.ReportPanels(0)
                            If ReportPanel.Query IsNot Nothing AndAlso ReportPanel.Query.GetType Is GetType(DAXQuery) Then
                                DAXQuery = CType(ReportPanel.Query, DAXQuery)
                                DAXQuery.DAXCommand = Me.DAXEditor.Text
                                DAXQuery.SolutionFile.SaveDocument()
                            End If
                        End If
                    End If
                End If

            End If

        Else

            ' Only the flag is set when the text is unmodified, and no file is touched.
            mvarIsSave = True

        End If

    End Sub

End Class
