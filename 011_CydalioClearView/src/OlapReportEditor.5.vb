' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports System.Reflection
Imports System.IO
Imports System.Drawing.Imaging
Imports Cydalio.Common
Imports Cydalio.Common.Documents
Imports Cydalio.Common.SL
Imports Cydalio.DBServer.Dimensions
Imports Cydalio.OLAPServer
Imports Cydalio.DBServer
Imports Cydalio.OlapServer.Entities
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.DevControls
Imports Cydalio.Solutions.SL
Imports Cydalio.Win.Controls.Resources
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.OLAP.AnalyticsControlBar

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon Events"

    ''' <summary>
    ''' Checks the MDX in the editor and saves the report. The text is parsed against the current
    ''' cube, and it is valid only with at least one measure and non-empty cube and database names.
    ''' For a report that already exists, this method only raises the mvarIsSave flag. For a new
    ''' report, it gets a solution file, builds a default report structure in it, and copies the
    ''' parsed query into the first panel.
    ''' </summary>
    Protected Sub RBSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bValid As Boolean
        Dim mdxPivotData As PivotData
        Dim state As Object
        Dim groupType As ReportGroupType
        Dim panelType As ReportPanelType
        Dim sheetType As ReportSheetType
        Dim sheetTypes As ReportSheetTypes
        Dim sheet As ReportSheet
        Dim sheetGroup As ReportGroup
        Dim panel As ReportPanel
        Dim query As PivotQuery

        ' Text made only of spaces counts as empty after Trim, so it shows the warning and stops
        ' before any parsing.
        If String.IsNullOrEmpty(Trim(RBMDX.Text)) Then
            MessageBox.Show("MDX cannot be empty", "PowerPanels", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Without a cube there is nothing to parse against, so the method ends with no message.
        If Me.Cube Is Nothing Then Exit Sub

        mdxPivotData = New PivotData(Me.Cube, RBMDX.Text, False)
        bValid = False
        ' The checks chain with AndAlso, so a later check is skipped once one fails. For example,
        ' MDX that parses with zero measures is rejected whatever its cube and database names are.
        bValid = (mdxPivotData.Measures.Count > 0)
        bValid = bValid AndAlso Not String.IsNullOrEmpty(mdxPivotData.CubeName)
        bValid = bValid AndAlso Not String.IsNullOrEmpty(mdxPivotData.DatabaseName)

        If bValid Then
            If Not IsNew Then
                mvarIsSave = True
            Else
                ' The Save event is raised only while no solution file is held. After a first
                ' successful save, later saves reuse the same file.
                If mvarSolutionFile Is Nothing Then
                    state = Nothing
                    RaiseEvent Save(Me, state, _
                        CType(Me.Connection.SolutionNode.Tag, Solution))
                    If state IsNot Nothing Then
                        ' GetType Is compares exact types, so a subclass of SolutionFile returned
                        ' through state would be ignored.
                        If state.GetType() Is GetType(SolutionFile) Then
                            mvarSolutionFile = CType(state, SolutionFile)
                        End If
                    End If
                End If

                ' If the Save handlers supplied no SolutionFile, nothing is written and no message
                ' is shown.
                If mvarSolutionFile IsNot Nothing Then
                    ' Builds a fixed one-sheet, one-group, one-panel layout named "Sheet 1",
                    ' "Group 1" and "Panel 1". The sheet is tied to the solution file's Id, and
                    ' the panel uses an MDX query type on the current connection.
                    sheetTypes = New ReportSheetTypes
                    sheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.Id)
                    groupType = New ReportGroupType("Group 1")
                    panelType = New ReportPanelType(QueryTypeEnum.Mdx, Me.Connection, "Panel 1", QueryUsageMode.Standard)
                    groupType.PanelTypes.Add(panelType)
                    sheetType.GroupTypes.Add(groupType)
                    sheetTypes.Add(sheetType)
                    mvarSolutionFile.Save(sheetTypes, Nothing, String.Empty, False)

                    ' The saved structure is read back level by level: first sheet, first group,
                    ' first panel. Each level is guarded, so a missing item ends the save quietly
                    ' without copying the query.
                    If mvarSolutionFile IsNot Nothing Then
                        If mvarSolutionFile.Sheets.Count > 0 Then
                            sheet = mvarSolutionFile.Sheets(0)

                            If sheet.Groups.Count > 0 Then
                                sheetGroup = sheet.Groups(0)

                                If sheetGroup IsNot Nothing Then
                                    If sheetGroup.Panels.Count > 0 Then
                                        panel = sheetGroup.Panels(0)

                                        If panel.Query IsNot Nothing Then
                                            If panel.Query.GetType() Is GetType(PivotQuery) Then
                                                query = CType(panel.Query, PivotQuery)

                                                If mdxPivotData IsNot Nothing Then
                                                    ' Copies every parsed part of the MDX into the
                                                    ' panel's pivot query. The cached results are then
                                                    ' cleared, so old results are not kept with the new
                                                    ' query definition.
                                                    query.Rows = mdxPivotData.Rows
                                                    query.Columns = mdxPivotData.Columns
                                                    query.CubeName = mdxPivotData.CubeName
                                                    query.Filters = mdxPivotData.Filters
                                                    query.Slicers = mdxPivotData.Slicers
                                                    query.DatabaseName = mdxPivotData.DatabaseName
                                                    query.Options = mdxPivotData.Options
                                                End If
                                                query.Results.Clear()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Shown when the MDX parsed but had no measures, or lacked a cube or database name.
            MessageBox.Show("MDX is not correct.", "PowerPanels", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If

    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Prepares the form. It sets the icon and the localized captions, places the selectors, and
    ''' fills the font and measure group lists. Each section has its own Try with an empty Catch, so
    ''' a failure in one section leaves the rest of the setup to run. If ResultViewer is Nothing,
    ''' the method returns early and skips the theme, fonts and measure groups.
    ''' </summary>
    Public Sub InitialiseControls()
        Dim fontSize As Cydalio.Common.Constants.FontSizeEnum
        Dim groupItem As MeasureGroup
        Dim groupButton As RibbonButton

        'set the icon for the ribbon form
        Try
            Dim currentAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            ' The resource name must match the embedded name exactly. If no resource is found,
            ' creating the Icon throws, the error is swallowed, and the form keeps its current
            ' icon.
            Dim iconStream As Stream = currentAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Dim formIcon As Icon
            formIcon = New Icon(iconStream)
            If Not formIcon Is Nothing Then
                Me.Icon = formIcon
            End If
        Catch ex As Exception
        End Try

        Try
            PivotTableGroup.Text = LanguageProperties.Pivot
            RBDataGroup.Text = LanguageProperties.Data
            ConnectionGroupBox.Text = LanguageProperties.Connection
            CubeGroupBox.Text = LanguageProperties.Cube
            MeasuresGroupBox.Text = LanguageProperties.Measures
            PresentationTab.Text = LanguageProperties.Presentation
            FunctionsTab.Text = LanguageProperties.Functions
            RBChartMenu.Text = LanguageProperties.Charts
            RBExportMenu.Text = LanguageProperties.Export
            RBFileGroup.Text = LanguageProperties.File
            RBHelpGroup.Text = LanguageProperties.Help
        Catch ex As Exception
        End Try

        StatusBar1.ImageList = Me.ImageCollection
        StatusBar1.ColorSchema = Me.ColorSchema
        ConnectionGroupBox.Controls.Add(Me.ConnectionSelector)
        CubeGroupBox.Controls.Add(Me.CubeSelector)
        MeasuresGroupBox.Controls.Add(Me.MeasureSelector)
        ' The group boxes get fixed heights here, after the selectors are added to them.
        ConnectionGroupBox.Height = 48
        CubeGroupBox.Height = 44
        MeasuresGroupBox.Height = 90
        RBMDX.HostPanel = MDXPanel

        ' The function list fills the whole Functions tab.
        If Me.PivotFunctionSource IsNot Nothing Then
            mvarPivotFunctionSource.Dock = DockStyle.Fill
            FunctionsTab.Controls.Add(mvarPivotFunctionSource)
        End If

        If Me.ResultViewer Is Nothing Then Exit Sub

        ResultGrid.HostPanel = ResultPanel
        ResultPanel.Controls.Add(ResultGrid)
        ResultPanel.ImageList = Me.ImageCollection
        MDXPanel.ImageList = Me.ImageCollection
        ApplyTheme()
        RBMeasureGroups.Items.Clear()

        Try
            RBFontSize.Items.Clear()
            ' Each FontSizeEnum name is listed with the "FontSize_" prefix removed, so a member
            ' named FontSize_12 appears as "12".
            For Each fontSize In [Enum].GetValues(GetType(Cydalio.Common.Constants.FontSizeEnum))
                RBFontSize.Items.Add(Replace(fontSize.ToString(), "FontSize_", ""))
            Next
            ' "8" is only a default. It is replaced below when an editor font is available.
            RBFontSize.Text = "8"

            ' A clone is applied to the editor, so later changes to the editor font are kept apart
            ' from the settings object. CInt rounds the size, so a 9.75 point font shows as "10".
            Dim editorFont As Font = CType(Me.EditorSettings.Font.Clone(), Font)
            If editorFont IsNot Nothing Then
                RBFontName.Text = editorFont.Name
                RBFontSize.Text = CStr(CInt(editorFont.Size))
                RBBold.Checked = editorFont.Bold
                RBItalic.Checked = editorFont.Italic
                RBUnderline.Checked = editorFont.Underline
                RBMDX.Font = editorFont
            End If
        Catch ex As Exception
        End Try

        Try
            ' Measure group buttons are built only when the cube has dimensions and a measure
            ' level.
            If Me.Cube IsNot Nothing AndAlso Me.Cube.Dimensions.Count > 0 Then
                Dim measureLevel As Level = Me.Cube.MeasureLevel
                ' Exit Sub here ends the whole method, so no measure group buttons are created.
                If measureLevel Is Nothing Then Exit Sub

                Dim groups As MeasureGroups = measureLevel.MeasureGroups
                If groups IsNot Nothing AndAlso groups.Count > 0 Then
                    For Each groupItem In groups
                        ' Only groups that return at least one measure get a button. Empty groups
                        ' stay out of the list.
                        If groupItem.GetMeasures(False) IsNot Nothing Then
                            If groupItem.GetMeasures(False).Count > 0 Then
                                groupButton = New RibbonButton(groupItem.Caption)
                                AddHandler groupButton.Click, AddressOf OnMeasureGroupSelected
                                RBMeasureGroups.Items.Add(groupButton)
                                ' The Tag carries the MeasureGroup, so the shared
                                ' OnMeasureGroupSelected handler can tell which button was
                                ' clicked.
                                groupButton.Tag = groupItem
                            End If
                        End If
                    Next

                    ' "All" is added only when at least one group button exists. It goes first in
                    ' the list and starts selected. Its Tag holds the whole MeasureGroups
                    ' collection instead of one group, so the shared handler receives either type.
                    If RBMeasureGroups.Items.Count > 0 Then
                        Dim allButton As New RibbonButton("All")
                        AddHandler allButton.Click, AddressOf OnMeasureGroupSelected
                        allButton.Tag = groups
                        RBMeasureGroups.Items.Insert(0, allButton)
                        RBMeasureGroups.SelectedItem = allButton
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Events"

#End Region

#Region "Member Variables"

#End Region


End Class
