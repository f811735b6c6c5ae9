' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Imports System.Data.OleDb
Imports System.Environment

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1Input

Partial Public Class SQLReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, IColorSchema, ISQLTableEvents, IImageList, IStatusBar

#Region "Event Handlers"

    ''' <summary>
    ''' Saves the SQL typed in the editor, either into a report panel of a solution file or, outside
    ''' solution mode, only by setting the form's save flag. Empty editor text stops the save with a
    ''' warning. When no solution file is held yet, the Save event is raised with a clone of the
    ''' named solution, and a SolutionFile returned in the object argument is kept for later saves.
    ''' A one-sheet, one-group, one-panel SQL layout is then added to that file. The editor text is
    ''' written into the first panel's query.
    ''' </summary>
    Protected Sub OnRBSave(ByVal sender As Object, ByVal e As EventArgs)

        Dim oBusObject As Object
        Dim rgType As ReportGroupType
        Dim rpType As ReportPanelType
        Dim sType As ReportSheetType
        Dim SheetTypes As ReportSheetTypes
        Dim sheet As ReportSheet
        Dim rg As ReportGroup
        Dim rp As ReportPanel
        Dim sql As SqlQuery

        ' Trim makes whitespace-only text count as empty too.
        If String.IsNullOrEmpty(MdxEditor.Text.Trim()) Then
            MessageBox.Show("SQL Command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If SaveToSolution Then
            If mvarSolutionFile Is Nothing Then
                ' The reset means a non-Nothing value after the event can only come from a
                ' handler.
                oBusObject = Nothing
                RaiseEvent Save(Me, oBusObject, CType(SolutionManager.GetSolution(SolutionName).Clone(), Solution))
                If Not oBusObject Is Nothing Then
                    ' The exact type comparison rejects subclasses of SolutionFile as well as
                    ' other types.
                    If oBusObject.GetType() Is GetType(SolutionFile) Then
                        mvarSolutionFile = CType(oBusObject, SolutionFile)
                    End If
                End If
            End If

            ' If no handler supplied a file, nothing is written and mvarIsSave is left unchanged.
            If Not mvarSolutionFile Is Nothing Then
                SheetTypes = New ReportSheetTypes
                sType = New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)
                rgType = New ReportGroupType("Group 1")
                rpType = New ReportPanelType(QueryTypeEnum.SQL, SolutionName, "Panel 1", QueryUsageMode.NotSet)
                rgType.ReportTypes.Add(rpType)
                sType.ReportTypes.Add(rgType)
                SheetTypes.Add(sType)
                mvarSolutionFile.AddSheetTypes(SheetTypes, Nothing, String.Empty, False)

                If Not mvarSolutionFile Is Nothing Then
                    ' Only the first sheet, group and panel are updated, and the text is written
                    ' only when the panel's Database is exactly a SqlQuery.
                    If mvarSolutionFile.Sheets.Count > 0 Then
                        sheet = mvarSolutionFile.Sheets(0)
                        If sheet.ReportGroups.Count > 0 Then
                            rg = sheet.ReportGroups(0)
                            If Not rg Is Nothing Then
                                If rg.ReportPanels.Count > 0 Then
                                    rp = rg.ReportPanels(0)
                                    If Not rp.Database Is Nothing Then
                                        If rp.Database.GetType() Is GetType(SqlQuery) Then
                                            sql = CType(rp.Database, SqlQuery)
                                            ' An empty connection string keeps whatever connection
                                            ' the query already has.
                                            If Not String.IsNullOrEmpty(ConnectionString) Then
                                                sql.ConnectionString = ConnectionString
                                            End If
                                            sql.CommandText = MdxEditor.Text
                                            ' Clearing the columns leaves none from an earlier
                                            ' command attached to the new text.
                                            sql.Columns.Clear()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Outside solution mode no query is written here; only the flag is set.
            mvarIsSave = True
        End If
    End Sub

#End Region

End Class
