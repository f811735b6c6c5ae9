' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them), resting on names of another design.
Partial Public Class PowerMDXEditor

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Prepares the editor's ribbon, menus and panels for display: it wires the pivot function
    ''' source into the command grid, loads the window icon, sets localized captions, fills the font
    ''' size list, and builds one ribbon button per measure group of the selected cube. Each stage
    ''' sits in its own Try with an empty Catch, so a failure in one stage is swallowed and the
    ''' later stages still run. The measure group buttons all route their clicks to
    ''' OnMeasureGroupSelected, which reads each button's Tag to decide whether to narrow the
    ''' Select, MDXInput and Filter panels to one group or clear that narrowing.
    ''' </summary>
    Public Sub InitialiseControls()

        Try

            ' Filling the host lets the pivot function source size with its container, and its
            ' ColumnsList becomes the drop-down choices of the function source column in the
            ' command grid.
            Me.mvarPivotFunctionSource.Dock = System.Windows.Forms.DockStyle.Fill
            Me.XLCMDGrid.Cols(Me.cnXLCMDFunctionSource).ComboList = Me.mvarPivotFunctionSource.ColumnsList

        Catch ex As System.Exception

        End Try

        Try
            Dim myCurrentAssembly As System.Reflection.Assembly = Me.GetType.Assembly
            ' Looks the icon up as an embedded manifest resource; when no resource of that name
            ' exists the stream is Nothing and the form keeps its current icon.
            Dim myIconStream As System.IO.Stream = myCurrentAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Dim myVBIcon As System.Drawing.Icon
            If Not myIconStream Is Nothing Then
                myVBIcon = New Drawing.Icon(myIconStream)
                Me.Icon = myVBIcon
            End If

        Catch ex As System.Exception

        End Try

        Try

            ' Context menu captions are the localized constant plus doubleDotsSuffix, while the
            ' ribbon buttons further down use the bare constant.
            Me.butACmsSelect.Text = PowerPanels.LanguageConstants.btnDimensionsCMS + doubleDotsSuffix
            Me.butACmsFilter.Text = PowerPanels.LanguageConstants.btnMeasureFiltersCMS + doubleDotsSuffix
            Me.butACmsMeasureFilters.Text = PowerPanels.LanguageConstants.btnMeasureFiltersCMS + doubleDotsSuffix
            Me.butACmsConditional.Text = PowerPanels.LanguageConstants.btnConditionalFormatCMS + doubleDotsSuffix
            Me.butACmsCalculation.Text = PowerPanels.LanguageConstants.btnCalculationCMS + doubleDotsSuffix
            Me.butACmsXLCommands.Text = PowerPanels.LanguageConstants.btnXLCommandsCMS + doubleDotsSuffix
            Me.butACmsPivotChart.Text = PowerPanels.LanguageConstants.btnLayoutCMS + doubleDotsSuffix
            Me.butACmsPivotFilters.Text = PowerPanels.LanguageConstants.btnPivotFiltersCMS + doubleDotsSuffix
            Me.butACmsNamed.Text = PowerPanels.LanguageConstants.btnNamedSetsCMS + doubleDotsSuffix
            Me.butACmsParameters.Text = PowerPanels.LanguageConstants.btnParametersCMS + doubleDotsSuffix
            Me.butACmsAnalysis.Text = PowerPanels.LanguageConstants.btnDrillDownCMS + doubleDotsSuffix

            Me.butACmsReportTemplate.Text = PowerPanels.LanguageConstants.btnTemplateCMS + doubleDotsSuffix
            Me.butACmsDisplayLabel.Text = PowerPanels.LanguageConstants.btnReportEditorCMS + doubleDotsSuffix
            Me.butACmsXLTemplate.Text = PowerPanels.LanguageConstants.btnXLTemplateCMS + doubleDotsSuffix
            ' This second assignment to butACmsDisplayLabel runs last, so its caption is the
            ' display text constant.
            Me.butACmsDisplayLabel.Text = PowerPanels.LanguageConstants.btnDisplayTextCMS + doubleDotsSuffix


        Catch ex As System.Exception

        End Try

        Try
            Me.lblHome.Visible = True
            ' Tab labels are made visible before their localized text is set; lblHelp below is
            ' only made visible.
            Me.lblHome.Text = PowerPanels.LanguageConstants.tabHomeKey + doubleDotsSuffix
            Me.lblMenu.Visible = True
            Me.lblMenu.Text = PowerPanels.LanguageConstants.ribACPMenuTPC + doubleDotsSuffix

            Me.butACSelect.Text = PowerPanels.LanguageConstants.btnDimensionsKey
            Me.butACMeasureFilters.Text = PowerPanels.LanguageConstants.btnMeasureFiltersKey
            Me.butACPivotFilters.Text = PowerPanels.LanguageConstants.btnPivotFiltersKey
            Me.butACLayout.Text = PowerPanels.LanguageConstants.btnLayoutKey
            Me.butACConditional.Text = PowerPanels.LanguageConstants.btnConditionalFormatKey
            Me.butACXLCommands.Text = PowerPanels.LanguageConstants.btnXLCommandsKey
            Me.butACVisible.Text = PowerPanels.LanguageConstants.btnVisibleKey
            Me.butACCalculation.Text = PowerPanels.LanguageConstants.btnCalculationKey
            Me.butACParameters.Text = PowerPanels.LanguageConstants.btnParametersKey
            Me.butACNamed.Text = PowerPanels.LanguageConstants.btnNamedSetsKey

            Me.lblDesign.Visible = True
            Me.lblDesign.Text = PowerPanels.LanguageConstants.tabLayoutKey + doubleDotsSuffix

            Me.butAZoomIn.Text = PowerPanels.LanguageConstants.btnZoomInKey
            Me.butAZoomOut.Text = PowerPanels.LanguageConstants.btnZoomOutKey
            Me.butARTL.Text = PowerPanels.LanguageConstants.btnRTLKey

            Me.lblHelp.Visible = True

            Me.butViewGalleryAll.Text = PowerPanels.LanguageConstants.btnGalleryAllKey

        Catch ex As System.Exception

        End Try

        Try
            Me.lblPower.Visible = True
            Me.lblPower.Text = PowerPanels.LanguageConstants.tabAnalysisKey + doubleDotsSuffix

            Me.butAFFilters.Text = PowerPanels.LanguageConstants.btnMeasureFiltersKey
            Me.butAFGoToChart.Text = PowerPanels.LanguageConstants.btnGoToPivotChart
            Me.butAFGoToPivot.Text = PowerPanels.LanguageConstants.btnGoToPivotTable
            Me.butAFChart3D.Text = PowerPanels.LanguageConstants.btnChart3D
            Me.butAFChartLegend.Text = PowerPanels.LanguageConstants.btnLegend

        Catch ex As System.Exception

        End Try

        Try

            Me.lblView.Visible = True
            Me.lblView.Text = PowerPanels.LanguageConstants.tabReportKey + doubleDotsSuffix
            Me.butAVBrowser.Text = PowerPanels.LanguageConstants.btnReportEditorKey
            Me.butAVRangeB.Text = PowerPanels.LanguageConstants.btnInputRangeKey
            Me.butAVReportTemplate.Text = PowerPanels.LanguageConstants.btnReportTemplateKey
            Me.butAVTemplate.Text = PowerPanels.LanguageConstants.btnTemplateKey
            Me.butAVXLTemplate.Text = PowerPanels.LanguageConstants.btnXLTemplateKey
            Me.butAVDisplayLabel.Text = PowerPanels.LanguageConstants.btnDisplayTextKey

        Catch ex As System.Exception

        End Try

        ' This Clear sits outside any Try, so an exception here reaches the caller; clearing first
        ' means each call rebuilds the measure group list from scratch without duplicates.
        Me.rcbMeasureGroups.Items.Clear()

        Try
            Me.tbnFontSize.Items.Clear()

            Dim myFont As System.Drawing.Font
            Dim myFontSize As Cydalio.Common.Constants.FontSizeEnum
            ' Each font size enum member becomes an entry with its "FontSize_" prefix removed, so
            ' a member named FontSize_12 would appear as "12".
            For Each myFontSize In [Enum].GetValues(GetType(Cydalio.Common.Constants.FontSizeEnum))
                Me.tbnFontSize.Items.Add(myFontSize.ToString.Replace("FontSize_", ""))
            Next

            ' "8" is the fallback selection and stays in place only when the application font is
            ' Nothing.
            Me.tbnFontSize.SelectedText = "8"
            myFont = Me.rinApplication.Font
            If Not myFont Is Nothing Then
                Me.lblDesignFont.Text = myFont.Name
                ' CInt rounds the point size to the nearest whole number, with halves going to the
                ' even value, so 8.25 shows as 8 and 10.5 as 10.
                Me.tbnFontSize.SelectedText = CInt(myFont.Size)
                Me.butAHBold.Pressed = myFont.Bold
                Me.butAHItalic.Pressed = myFont.Italic
                Me.butAHUnderline.Pressed = myFont.Underline
                Me.rbnFFRename.Text = myFont.Name
            End If

        Catch ex As System.Exception

        End Try

        Try
            If Not Me.OLAPConnection Is Nothing Then
                If Not Me.OLAPConnection.Cubes Is Nothing AndAlso Me.OLAPConnection.Cubes.Count > 0 Then
                    Dim myCube As Cydalio.Connectors.Olap.Cube
                    ' Only the cube named by SelectedCubeName is used; if the collection returns
                    ' Nothing for that name, Exit Try skips building any measure group buttons.
                    myCube = Me.OLAPConnection.Cubes.Item(Me.OLAPConnection.Cubes.SelectedCubeName)
                    If myCube Is Nothing Then Exit Try

                    Dim myMeasureGroups As Connectors.Olap.MeasureGroups
                    myMeasureGroups = myCube.MeasureGroups
                    If Not myMeasureGroups Is Nothing AndAlso myMeasureGroups.Count > 0 Then
                        Dim myMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
                        Dim myRibbonButton As C1.Win.C1Ribbon.RibbonButton
                        For Each myMeasureGroup In myMeasureGroups
                            ' Groups whose ValueMembers(False) is Nothing or empty get no button,
                            ' so every listed group has at least one value member to filter on.
                            If myMeasureGroup.ValueMembers(False) Is Nothing Then
                                Continue For
                            End If

                            If myMeasureGroup.ValueMembers(False).Count <= 0 Then
                                Continue For
                            End If

                            myRibbonButton = New C1.Win.C1Ribbon.RibbonButton(myMeasureGroup.Name)
                            AddHandler myRibbonButton.Click, AddressOf OnMeasureGroupSelected
                            Me.rcbMeasureGroups.Items.Add(myRibbonButton)
                            ' The Tag holds the MeasureGroup object itself, which
                            ' OnMeasureGroupSelected later uses to tell a single group apart from
                            ' the "All" entry.
                            myRibbonButton.Tag = myMeasureGroup
                        Next

                        ' "All" is added only when at least one group button was created, so a
                        ' cube with no usable groups leaves the list empty.
                        If Me.rcbMeasureGroups.Items.Count > 0 Then
                            Dim myRibbonButtonAll As New C1.Win.C1Ribbon.RibbonButton("All")

                            AddHandler myRibbonButtonAll.Click, AddressOf OnMeasureGroupSelected
                            ' Tagging with the whole MeasureGroups collection rather than a single
                            ' group marks this button as the one that clears the narrowing.
                            myRibbonButtonAll.Tag = myMeasureGroups

                            ' Inserted at index 0 so it heads the list, and selected so the combo
                            ' starts with no group narrowing shown.
                            Me.rcbMeasureGroups.Items.Insert(0, myRibbonButtonAll)
                            Me.rcbMeasureGroups.SelectedItem = myRibbonButtonAll
                        End If

                    End If
                End If
            End If

        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shared click handler for every measure group button; it exits quietly when the sender is not
    ''' a RibbonButton or carries no Tag.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim rbnButton As C1.Win.C1Ribbon.RibbonButton

        If MySender Is Nothing Then Exit Sub

        rbnButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If rbnButton Is Nothing Then Exit Sub

        If rbnButton.Tag Is Nothing Then Exit Sub

        ' The comparison uses the exact runtime type, so a Tag whose type derives from
        ' MeasureGroup or MeasureGroups matches neither branch and nothing happens.
        If rbnButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup) Then
            Try
                ' Select
                Me.Select.SelectedMeasureGroup = rbnButton.Tag
                ' The same group goes to all three panels so Select, MDXInput and Filter narrow
                ' their content consistently; if one throws, the panels after it in this Try are
                ' skipped.
                Me.MDXInput.SelectedMeasureGroup = rbnButton.Tag
                Me.Filter.SelectedMeasureGroup = rbnButton.Tag
            Catch ex As System.Exception
            End Try

            ' The selection is set outside the Try, so the combo shows the clicked button even
            ' when updating a panel failed.
            Me.rcbMeasureGroups.SelectedItem = rbnButton

        ElseIf rbnButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroups) Then
            Try
                ' The "All" button removes the group narrowing from all three panels instead of
                ' passing the collection on.
                Me.Select.ClearSelectedMeasureGroup()
                Me.MDXInput.ClearSelectedMeasureGroup()
                Me.Filter.ClearSelectedMeasureGroup()
            Catch ex As System.Exception
            End Try

            Me.rcbMeasureGroups.SelectedItem = rbnButton

        End If


    End Sub

End Class
