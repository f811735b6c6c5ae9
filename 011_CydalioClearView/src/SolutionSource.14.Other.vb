' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.14.vb.

Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Constants
Imports Cydalio.OleDB
Imports Cydalio.ClearView.Designers
Imports Cydalio.ClearView.Designers.Grid
Imports Cydalio.ClearView.Designers.Chart
Imports Cydalio.ClearView.Designers.Report
Imports Cydalio.ClearView.Editors
Imports Cydalio.Solutions
Imports Cydalio.OleDB.Repositories
Imports Cydalio.Win.MSDAX.Source
Imports SolutionDS
Imports Cydalio.Common
Imports Cydalio.Win.MSSQL.Source
Imports Cydalio.SqlParser
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Designer.DataDesigner
Imports Cydalio.DbParser
Imports Cydalio.Solutions.Repositories

Partial Public Class SolutionSource

    ''' <summary>
    ''' Opens the editor that matches the query behind a report panel, working for the calling power
    ''' panel. Exact runtime type checks choose the path: a pivot query goes to the MDX designer, a
    ''' SQL query to the SQL editor and a DAX query to the DAX editor. Any other query type is left
    ''' alone. Each path first checks its preconditions and returns silently if one fails. It then
    ''' creates the dialog, shows it modally over this form and disposes it in Finally. The dialogs'
    ''' results are not read here.
    ''' </summary>
    Private Sub OnEditSelectedObject(ByVal MyReportPanelType As Cydalio.Solutions.ReportPanelType, ByVal MySolutionFile As Cydalio.Solutions.SolutionFile)
        Dim CurrentPowerPanel As IPowerPanel
        Dim ReportPanel As Cydalio.Solutions.ReportPanel
        Dim PivotQuery As Cydalio.Solutions.PivotQuery
        Dim DataSourceObject As Cydalio.Solutions.DataSource
        Dim OlapCube As Cydalio.Connectors.Olap.Cube
        Dim PowerMDXDesigner As PowerMDXDesigner
        Dim SqlDataSource As Cydalio.Solutions.DataSource
        Dim SqlQuery As Cydalio.Solutions.SqlQuery
        Dim PowerSQLEditor As PowerSQLEditor
        Dim DAXDataSource As Cydalio.Solutions.DataSource
        Dim DAXQuery As Cydalio.Solutions.DAXQuery
        Dim PowerDAXEditor As PowerDAXEditor
        Dim TypeComparison As Boolean

        ' With no calling power panel there is no owner for the editors, so nothing opens.
        CurrentPowerPanel = CType(Me.Caller, IPowerPanel)

        If CurrentPowerPanel Is Nothing Then
            Exit Sub
        End If

        If MyReportPanelType.Panel Is Nothing Then
            Exit Sub
        End If

        ' The "Is" comparison of types matches only an exact ReportPanel; an instance of a derived
        ' class skips every branch.
        If MyReportPanelType.Panel.GetType Is GetType(Cydalio.Solutions.ReportPanel) Then

            ReportPanel = CType(MyReportPanelType.Panel, Cydalio.Solutions.ReportPanel)

            If ReportPanel.Query Is Nothing Then
                Exit Sub
            End If

            ' Because TypeComparison is True, each branch below simply tests whether the query's
            ' exact runtime type equals that class. The first match wins.
            TypeComparison = True

            If TypeComparison = (ReportPanel.Query.GetType Is GetType(Cydalio.Solutions.PivotQuery)) Then

                PivotQuery = CType(ReportPanel.Query, Cydalio.Solutions.PivotQuery)

                ' Linked pivot queries are never opened in the designer.
                If PivotQuery.UsageMode <> Cydalio.Solutions.QueryUsageMode.Linked Then

                    DataSourceObject = CType(PivotQuery.DataSource, Cydalio.Solutions.DataSource)

                    If DataSourceObject IsNot Nothing Then

                        OlapCube = CType(DataSourceObject.Cube, Cydalio.Connectors.Olap.Cube)

                        ' The designer opens only when the data source has a cube with at least
                        ' one member; for example, Members.Count = 0 exits here.
                        If OlapCube Is Nothing Then
                            Exit Sub
                        End If

                        If OlapCube.Members Is Nothing Then
                            Exit Sub
                        End If

                        If OlapCube.Members.Count <= 0 Then
                            Exit Sub
                        End If

                        PowerMDXDesigner = New PowerMDXDesigner(CurrentPowerPanel, PivotQuery)

                        Try
                            ' The designer is initialised before its pivot table is loaded from
                            ' the query, and both happen before the dialog is shown.
                            PowerMDXDesigner.Initialise()
                            PowerMDXDesigner.InitialisePivotTable(PivotQuery)
                            PowerMDXDesigner.ShowDialog(Me)
                        Finally
                            ' Disposal sits in Finally so the designer is released even if
                            ' initialisation or the dialog throws.
                            If PowerMDXDesigner IsNot Nothing Then
                                PowerMDXDesigner.Dispose()
                            End If
                        End Try

                    End If

                End If

            ElseIf TypeComparison = (ReportPanel.Query.GetType Is GetType(Cydalio.Solutions.SqlQuery)) Then

                SqlQuery = CType(ReportPanel.Query, Cydalio.Solutions.SqlQuery)

                ' Unlike the pivot path, the SQL path needs only a data source and no cube or
                ' members.
                SqlDataSource = CType(SqlQuery.DataSource, Cydalio.Solutions.DataSource)

                If SqlDataSource Is Nothing Then
                    Exit Sub
                End If

                PowerSQLEditor = New PowerSQLEditor(CurrentPowerPanel, SqlQuery)
                Try
                    PowerSQLEditor.Initialise()
                    PowerSQLEditor.ShowDialog(Me)
                Finally
                    If Not (PowerSQLEditor Is Nothing) Then
                        PowerSQLEditor.Dispose()
                    End If
                End Try

            ElseIf TypeComparison = (ReportPanel.Query.GetType Is GetType(Cydalio.Solutions.DAXQuery)) Then

                ' The DAX path follows the SQL path: a data source is required, then the editor is
                ' initialised, shown and disposed.
                DAXQuery = CType(ReportPanel.Query, Cydalio.Solutions.DAXQuery)

                DAXDataSource = CType(DAXQuery.DataSource, Cydalio.Solutions.DataSource)

                If DAXDataSource Is Nothing Then
                    Exit Sub
                End If

                PowerDAXEditor = New PowerDAXEditor(CurrentPowerPanel, DAXQuery)
                Try
                    PowerDAXEditor.Initialise()
                    PowerDAXEditor.ShowDialog(Me)
                Finally
                    If Not (PowerDAXEditor Is Nothing) Then
                        PowerDAXEditor.Dispose()
                    End If
                End Try

            End If

        End If

    End Sub

End Class
