' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports System.IO
Imports System.Reflection
Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.Editors

Imports PowerPanels.Repositories

Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents, ISuperToolTip, IStatusBar, IColorSchema, IImageList

#Region "Declare Variables"

#End Region

    ''' <summary>
    ''' Two ribbon save handlers and a control setup routine for a DAX report editor form. Each save
    ''' handler first rejects a blank command, obtains a SolutionFile through the Save event when
    ''' none is held yet, then builds a one-sheet, one-group, one-panel DAX report in that file and
    ''' writes the editor's command into the panel's query. OnRBSave does this only when
    ''' IsStandAlone is set; otherwise it just raises mvarIsSave. InitialiseControls loads the form
    ''' icon, places the designer, pivot and source controls on their tabs and fills the
    ''' measure-group ribbon list from the query builder's measure dimension.
    ''' </summary>
    Private Sub OnRBSaveAs(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim obj As Object
        Dim reportGroupType As ReportGroupType
        Dim reportPanelType As ReportPanelType
        Dim reportSheetType As ReportSheetType
        Dim reportSheetTypes As ReportSheetTypes
        Dim reportSheet As ReportSheet
        Dim reportGroup As ReportGroup
        Dim reportPanel As ReportPanel
        Dim query As DAXQuery

        ' Trim only serves the emptiness test; a command made only of whitespace is rejected here,
        ' but the untrimmed text is what gets stored later.
        If String.IsNullOrEmpty(Me.commandEditor.Text.Trim()) Then
            MessageBox.Show("DAX command cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' A SolutionFile is asked for only once; after the first successful save, later calls
        ' reuse mvarSolutionFile without raising Save.
        If mvarSolutionFile Is Nothing Then
            obj = Nothing

            RaiseEvent Save(Me, obj, CType(Me.Connection.Solution.Clone(), Solution))

            ' obj is inspected after the event, so a handler supplies the file through it. If it
            ' stays Nothing or holds any other type, mvarSolutionFile stays Nothing and the whole
            ' build below is skipped.
            If Not obj Is Nothing Then
                If obj.GetType() Is GetType(SolutionFile) Then
                    mvarSolutionFile = CType(obj, SolutionFile)
                End If
            End If
        End If

        If Not mvarSolutionFile Is Nothing Then

            ' The report layout is described first as type objects, Sheet 1 holding Group 1
            ' holding one DAX Panel 1, and only then turned into real report sheets by
            ' CreateReportSheets.
            reportSheetTypes = New ReportSheetTypes

            reportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)

            reportGroupType = New ReportGroupType("Group 1")

            reportPanelType = New ReportPanelType(QueryTypeEnum.DAX, Me.Connection, "Panel 1", QueryUsageMode.Query)
            reportGroupType.ReportPanelTypes.Add(reportPanelType)

            reportSheetType.ReportGroupTypes.Add(reportGroupType)

            reportSheetTypes.Add(reportSheetType)

            mvarSolutionFile.CreateReportSheets(reportSheetTypes, Nothing, String.Empty, False)

            ' The created structure is walked down to the first sheet, first group and first
            ' panel; any empty level stops the walk silently, leaving the report without a
            ' command.
            If Not mvarSolutionFile Is Nothing Then
                If mvarSolutionFile.ReportSheets.Count > 0 Then
                    reportSheet = mvarSolutionFile.ReportSheets(0)

                    If reportSheet.ReportGroups.Count > 0 Then
                        reportGroup = reportSheet.ReportGroups(0)

                        If Not reportGroup Is Nothing Then
                            If reportGroup.ReportPanels.Count > 0 Then
                                reportPanel = reportGroup.ReportPanels(0)

                                If Not reportPanel.Query Is Nothing Then
                                    ' This is an exact type match, so a query whose runtime type
                                    ' derives from DAXQuery would not be filled in.
                                    If reportPanel.Query.GetType() Is GetType(DAXQuery) Then
                                        query = CType(reportPanel.Query, DAXQuery)
                                        query.Command = Me.commandEditor.Text
                                        ' Parameters are cleared so the new panel's query carries
                                        ' only the command text taken from the editor.
                                        query.Parameters.Clear()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub OnRBSave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim obj As Object
        Dim reportGroupType As ReportGroupType
        Dim reportPanelType As ReportPanelType
        Dim reportSheetType As ReportSheetType
        Dim reportSheetTypes As ReportSheetTypes
        Dim reportSheet As ReportSheet
        Dim reportGroup As ReportGroup
        Dim reportPanel As ReportPanel
        Dim query As DAXQuery

        If String.IsNullOrEmpty(Me.commandEditor.Text.Trim()) Then
            MessageBox.Show("MDX cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Saving also needs the query builder; without it nothing is saved and no message is
        ' shown.
        If Me.ctlMDXQueryBuilder Is Nothing Then
            Exit Sub
        End If

        ' Only a standalone editor builds the report itself; otherwise the request is just
        ' recorded in mvarIsSave.
        If Me.IsStandAlone Then

            If mvarSolutionFile Is Nothing Then
                obj = Nothing

                RaiseEvent Save(Me, obj, CType(Me.Connection.Solution.Clone(), Solution))

                If Not obj Is Nothing Then
                    If obj.GetType() Is GetType(SolutionFile) Then
                        mvarSolutionFile = CType(obj, SolutionFile)
                    End If
                End If
            End If

            If Not mvarSolutionFile Is Nothing Then

                reportSheetTypes = New ReportSheetTypes

                reportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.Solution)

                reportGroupType = New ReportGroupType("Group 1")

                reportPanelType = New ReportPanelType(QueryTypeEnum.DAX, Me.Connection, "Panel 1", QueryUsageMode.Query)
                reportGroupType.ReportPanelTypes.Add(reportPanelType)

                reportSheetType.ReportGroupTypes.Add(reportGroupType)

                reportSheetTypes.Add(reportSheetType)

                mvarSolutionFile.CreateReportSheets(reportSheetTypes, Nothing, String.Empty, False)

                If Not mvarSolutionFile Is Nothing Then
                    If mvarSolutionFile.ReportSheets.Count > 0 Then
                        reportSheet = mvarSolutionFile.ReportSheets(0)

                        If reportSheet.ReportGroups.Count > 0 Then
                            reportGroup = reportSheet.ReportGroups(0)

                            If Not reportGroup Is Nothing Then
                                If reportGroup.ReportPanels.Count > 0 Then
                                    reportPanel = reportGroup.ReportPanels(0)

                                    If Not reportPanel.Query Is Nothing Then
                                        If reportPanel.Query.GetType() Is GetType(DAXQuery) Then
                                            query = CType(reportPanel.Query, DAXQuery)
                                            query.Command = Me.commandEditor.Text
                                            query.Parameters.Clear()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Else
            mvarIsSave = True
        End If

    End Sub

    ''' <summary>
    ''' May be called more than once; the measure-group list is cleared before it is rebuilt, so its
    ''' items are not duplicated.
    ''' </summary>
    Public Sub InitialiseControls()

        Dim lvlMeasures As Level
        Dim button As RibbonButton
        Dim mgps As MeasureGroups
        Dim mg As MeasureGroup

        ' Any failure while loading the embedded icon is swallowed by the empty Catch, so the form
        ' keeps its default icon.
        Try
            Dim executingAssembly As System.Reflection.Assembly
            Dim iconStream As Stream
            Dim formIcon As System.Drawing.Icon

            executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            iconStream = executingAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Using iconStream
                formIcon = New System.Drawing.Icon(iconStream)
            End Using

            If Not formIcon Is Nothing Then
                Me.Icon = formIcon
            End If

        Catch exp As Exception
        End Try

        Me.ctlDockingTab.VisualStyle = Me.VisualStyle
        Me.ctlDockingTab.ImageList = Me.imgList

        Me.tabDesigner.Controls.Add(Me.ctlDesigner)
        Me.tabPivotTable.Controls.Add(Me.ctlDAXPivotTable)
        Me.tabSource.Controls.Add(Me.ctlDAXSource)

        ' These image indexes point into imgList, which was assigned to the docking tab just
        ' above.
        Me.tabDesigner.ImageIndex = 48
        Me.tabPivotTable.ImageIndex = 44
        Me.tabSource.ImageIndex = 90

        Me.commandEditor.ContainerPage = Me.tabCommand

        ' The pivot function source is added only if present and is docked to fill
        ' pnlFunctionSource.
        If Not Me.PivotFunctionSource Is Nothing Then
            mvarPivotFunctionSource.Dock = DockStyle.Fill
            Me.pnlFunctionSource.Controls.Add(mvarPivotFunctionSource)
        End If

        ' Without DAX functions, setup stops here, so the function editor, tab styles, ribbon and
        ' measure-group list are all left uninitialised.
        If Me.DAXFunctions Is Nothing Then
            Exit Sub
        End If

        Me.ctlFunctionEditor.ContainerPage = Me.tabFunctions
        Me.tabFunctions.Controls.Add(Me.ctlFunctionEditor)

        Me.tabFunctions.VisualStyle = Me.VisualStyle
        Me.tabCommand.VisualStyle = Me.VisualStyle

        Me.InitialiseRibbon()

        Me.cboMeasureGroup.Items.Clear()

        Try
            ' The measure list is built only when the query builder exists and has at least one
            ' dimension.
            If Not Me.ctlMDXQueryBuilder Is Nothing AndAlso Me.ctlMDXQueryBuilder.Dimensions.Count > 0 Then
                lvlMeasures = Me.ctlMDXQueryBuilder.MeasureDimension
                If lvlMeasures IsNot Nothing Then

                    mgps = lvlMeasures.MeasureGroups

                    If Not mgps Is Nothing AndAlso mgps.Count > 0 Then
                        For Each mg In mgps
                            ' Groups whose visible measures are Nothing or empty get no button, so
                            ' only groups that can offer measures appear.
                            If mg.GetVisibleMeasures(False) Is Nothing Then
                                Continue For
                            End If

                            If mg.GetVisibleMeasures(False).Count <= 0 Then
                                Continue For
                            End If

                            button = New RibbonButton(mg.Name)
                            AddHandler button.Click, AddressOf OnMeasureGroupSelected

                            Me.cboMeasureGroup.Items.Add(button)

                            ' Each group button carries its MeasureGroup in Tag, while the All
                            ' button carries the whole MeasureGroups collection, so the shared
                            ' click handler receives either type.
                            button.Tag = mg
                        Next

                        ' All is added only if at least one group qualified. For example, with
                        ' three groups of which one has no visible measures, the list ends as All
                        ' plus two group buttons, with All at index 0 and selected.
                        If Me.cboMeasureGroup.Items.Count > 0 Then
                            button = New RibbonButton("All")
                            AddHandler button.Click, AddressOf OnMeasureGroupSelected
                            button.Tag = mgps

                            Me.cboMeasureGroup.Items.Insert(0, button)

                            Me.cboMeasureGroup.SelectedItem = button
                        End If
                    End If
                End If
            End If
        Catch exp As Exception

        End Try

    End Sub

End Class
