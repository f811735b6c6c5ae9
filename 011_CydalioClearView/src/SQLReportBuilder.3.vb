' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports System.Windows.Forms.DrawItemEventArgs
Imports System.Windows.Forms.ItemCheckEventArgs
Imports Cydalio.DBServer
Imports Cydalio.RS
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports C1.Win.C1Report
Imports PowerPanels.Olap
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports PowerPanels.DBServers
Imports System.Xml.Xsl
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports PowerPanels.LinkExcel
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Win.C1.Report

Partial Public Class SQLReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ISQLTableEvents
    Implements IImageList
    Implements IStatusBar

    ''' <summary>
    ''' Ribbon handler that selects a database. It accepts only a CVRibbonButton whose Tag passes
    ''' the base-type test. It stores that database object in DatabaseButton.Tag, where Execute,
    ''' OnRBExecute, DatabaseName, DBDatabase and OnRBSaveAs read it back.
    ''' </summary>
    Private Sub OnRBSelectedDB(MySender As System.Object, e As System.EventArgs)
        Dim obj As CVRibbonButton
        Dim db As Global.PowerPanels.DBServers.DBDatabase
        Dim val As String
        If MySender Is Nothing Then
            Return
        End If
        If MySender.GetType Is GetType(CVRibbonButton) Then
            obj = CType(MySender, CVRibbonButton)
            If obj.Tag Is Nothing = False Then
                ' BaseType is compared, so the Tag must be an instance of a class derived directly
                ' from DBDatabase; a plain DBDatabase instance or a more deeply derived type fails
                ' the test and the click is ignored.
                If obj.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
                    db = CType(obj.Tag, Global.PowerPanels.DBServers.DBDatabase)
                    val = db.DatabaseName
                    ' Long names are cut only for display. For example, a 25-character name shows
                    ' its first 20 characters followed by "...", while the full name stays
                    ' reachable through the Tag.
                    If val.Length > 20 Then
                        Me.DatabaseButton.Text = val.Substring(0, Math.Min(20, val.Length)) & "..."
                    Else
                        Me.DatabaseButton.Text = db.DatabaseName
                    End If
                    Me.DatabaseButton.Tag = db
                    ' Called after the Tag is set, so anything it reads from DatabaseButton
                    ' already reflects the new selection.
                    Me.UpdateRibbonButtons()
                End If
            End If
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Runs the editor text straight against the selected database through RunSQL without showing
    ''' results; any exception from RunSQL is caught and discarded here, so the caller is not told
    ''' whether it worked.
    ''' </summary>
    Private Sub Execute()
        Dim cmd As String
        Dim db As Global.PowerPanels.DBServers.DBDatabase
        If Me.DatabaseButton.Tag Is Nothing = False Then
            If Me.DatabaseButton.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
                ' DirectCast needs the editor Value to be a String or Nothing; Nothing counts as
                ' blank, so no command is run.
                cmd = DirectCast(Me.SQLEditor.Value, String)
                If Not String.IsNullOrWhiteSpace(cmd) Then
                    db = CType(Me.DatabaseButton.Tag, Global.PowerPanels.DBServers.DBDatabase)
                    Try
                        db.RunSQL(cmd)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ribbon Execute handler with the same database and blank-text checks as Execute, but the
    ''' command goes to ResultsGrid.Execute instead of RunSQL, and exceptions are not caught in this
    ''' method.
    ''' </summary>
    Private Sub OnRBExecute(MySender As System.Object, e As System.EventArgs)
        Dim cmd As String
        Dim db As Global.PowerPanels.DBServers.DBDatabase
        ' With no database selected the click does nothing.
        If Me.DatabaseButton.Tag Is Nothing Then
        Else
            If Me.DatabaseButton.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
                cmd = DirectCast(Me.SQLEditor.Value, String)
                If Not String.IsNullOrWhiteSpace(cmd) Then
                    db = CType(Me.DatabaseButton.Tag, Global.PowerPanels.DBServers.DBDatabase)
                    If Me.ResultsGrid Is Nothing = False Then
                        Me.ResultsGrid.Execute(db, cmd)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the raw editor text, untrimmed and unchecked; DirectCast throws if Value holds
    ''' something other than a String.
    ''' </summary>
    Public ReadOnly Property SQLCommand As String
        Get
            Return DirectCast(Me.SQLEditor.Value, String)
        End Get
    End Property

    ''' <summary>
    ''' Yields an empty string when nothing is selected or the Tag fails the base-type test, which
    ''' is why OnRBSaveAs checks it with IsNullOrWhiteSpace before using it.
    ''' </summary>
    Public ReadOnly Property DatabaseName As String
        Get
            Dim db As Global.PowerPanels.DBServers.DBDatabase
            If Me.DatabaseButton.Tag Is Nothing = False Then
                If Me.DatabaseButton.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
                    db = CType(Me.DatabaseButton.Tag, Global.PowerPanels.DBServers.DBDatabase)
                    Return db.DatabaseName
                End If
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Set True only by the OK path after non-blank SQL is confirmed; Cancel and Escape set it
    ''' False, so callers read it after the form closes.
    ''' </summary>
    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Uses the same base-type test as the other members; Nothing means there is no usable
    ''' selection.
    ''' </summary>
    Public ReadOnly Property DBDatabase As Global.PowerPanels.DBServers.DBDatabase
        Get
            If Me.DatabaseButton.Tag Is Nothing = False AndAlso Me.DatabaseButton.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
                Return CType(Me.DatabaseButton.Tag, Global.PowerPanels.DBServers.DBDatabase)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Drag-over handler for the editor. It joins the offered format names into mvarDragItem and
    ''' allows Copy only when exactly one format is offered and that name equals the full type name
    ''' of one of the listed database object types.
    ''' </summary>
    Private Sub OnMdxEditorDragOver(sender As Object, e As System.Windows.Forms.DragEventArgs)
        Dim t As String
        Dim strarr As String()
        Dim i As Integer

        strarr = e.Data.GetFormats()
        ' Reset on every drag-over so a format from an earlier drag cannot linger; the effect
        ' starts at None until a match is found.
        mvarDragItem = String.Empty
        e.Effect = DragDropEffects.None

        If strarr Is Nothing = False Then
            ' Only single-format data passes, so the loop appends exactly one name. For example,
            ' data offered only as DBTable yields that type's full name and Copy, while data that
            ' also carries a text format is refused.
            If strarr.Length = 1 Then
                For i = strarr.GetLowerBound(0) To strarr.GetUpperBound(0)
                    mvarDragItem = mvarDragItem & strarr(i)
                Next

                t = Me.mvarDragItem
                Select Case t
                    Case GetType(Global.PowerPanels.DBServers.DBDatabase).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(DBDatabaseMSSqlServer).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(DBTable).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(DBView).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(DBProcedure).FullName
                        e.Effect = DragDropEffects.Copy
                    Case GetType(DBFunction).FullName
                        e.Effect = DragDropEffects.Copy
                    Case Else
                        e.Effect = DragDropEffects.None
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refuses to close while the editor is blank; otherwise it records DialogOk before Close so
    ''' the value is in place when the caller reads it.
    ''' </summary>
    Private Sub OnButtonOkClick(MySender As System.Object, e As System.EventArgs)
        If String.IsNullOrWhiteSpace(CStr(Me.SQLEditor.Value)) Then
            MessageBox.Show("SQL Command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        mvarDialogOk = True
        Me.Close()
    End Sub

    Private Sub OnButtonCancelClick(MySender As System.Object, e As System.EventArgs)
        mvarDialogOk = False
        Me.Close()
    End Sub

    Private Sub OnButtonHelpClick(MySender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Enter confirms only while ButtonOk has focus, so Enter typed elsewhere on the form is not
    ''' taken as OK. Escape cancels, and F1 goes to the help handler, whose body is empty.
    ''' </summary>
    Private Sub OnME_KeyDown(sender As Object, e As KeyEventArgs)
        Dim c As Keys
        c = e.KeyCode
        Select Case c
            Case Keys.Enter
                If Me.ButtonOk.Focused = True Then
                    Me.OnButtonOkClick(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case Keys.F1
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End Select
    End Sub

    ''' <summary>
    ''' Save-as first makes sure a solution file exists, asking handlers of the Save event if
    ''' needed. It then adds a sheet, group and panel layout for SQL to that file. Finally it writes
    ''' the selected database and the editor text into the first panel's SqlQuery and saves its
    ''' owner.
    ''' </summary>
    Private Sub OnRBSaveAs(sender As System.Object, e As System.EventArgs)
        Dim result As Object
        Dim sheet As ReportSheet
        Dim group As ReportGroup
        Dim panel As ReportPanel
        Dim query As SqlQuery
        Dim groupType As ReportGroupType
        Dim paneltype As ReportPanelType
        Dim sheetType As ReportSheetType
        Dim sheettypes As ReportSheetTypes

        If String.IsNullOrWhiteSpace(CStr(Me.SQLEditor.Value)) Then
            MessageBox.Show("SQL Command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' With no file yet, result starts as Nothing and is passed to the Save event handlers.
        ' Afterwards it is kept only if its type is exactly SolutionFile, not a subclass.
        If Me.mvarSolutionFile Is Nothing Then
            result = Nothing

            RaiseEvent Save(Me, result, CType(Me.ReportDocument.Owner.Tag, Solution))

            If result Is Nothing = False Then
                If result.GetType Is GetType(SolutionFile) Then
                    mvarSolutionFile = CType(result, SolutionFile)
                End If
            End If
        End If

        ' When no handler supplied a file, the method stops without saving anything.
        If Me.mvarSolutionFile Is Nothing = True Then
            Exit Sub
        End If

        ' Builds the nesting bottom-up: "Panel 1" of query type Sql goes into "Group 1", which
        ' goes into "Sheet 1", and that sheet goes into the collection handed to Add.
        sheettypes = New ReportSheetTypes
        sheetType = New ReportSheetType("Sheet 1", Me.mvarSolutionFile.Solution)
        groupType = New ReportGroupType("Group 1")
        paneltype = New ReportPanelType(QueryTypeEnum.Sql, Me.ReportDocument, "Panel 1", QueryUsageMode.Undefined)
        groupType.Panels.Add(paneltype)
        sheetType.Groups.Add(groupType)
        sheettypes.Add(sheetType)

        Me.mvarSolutionFile.Add(sheettypes, Nothing, String.Empty, False)

        If Me.mvarSolutionFile Is Nothing = True Then
            Exit Sub
        End If
        ' The checks that follow walk Sheets(0), Groups(0) and Panels(0) and stop silently if any
        ' level is empty or the panel's query is not exactly an SqlQuery.
        If mvarSolutionFile.Sheets.Count <= 0 Then
            Exit Sub
        End If
        sheet = mvarSolutionFile.Sheets(0)
        If sheet.Groups.Count <= 0 Then
            Exit Sub
        End If
        group = sheet.Groups(0)
        If group Is Nothing Then
            Exit Sub
        End If
        If group.Panels.Count <= 0 Then
            Exit Sub
        End If
        panel = group.Panels(0)
        If panel.Query Is Nothing Then
            Exit Sub
        End If
        If panel.Query.GetType Is GetType(SqlQuery) = False Then
            Exit Sub
        End If

        query = CType(panel.Query, SqlQuery)
        ' The database name is written only when one is selected, so otherwise the query keeps
        ' whatever DatabaseName it already had.
        If Not String.IsNullOrWhiteSpace(Me.DatabaseName) Then
            query.DatabaseName = Me.DatabaseName
        End If
        ' The editor Value is assigned unchanged, and saving through query.Owner persists it
        ' together with the database name.
        query.Sql = Me.SQLEditor.Value
        query.Owner.Save()

    End Sub

End Class
